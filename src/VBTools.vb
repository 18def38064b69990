' Shared helpers for a video capture and conferencing form: Win32 declarations and structures, a
' timestamped log, loading of CR LF text into lists, device and volume setup on the
' AxMasterVidConf and AxVideoGrabberNET1 controls, bit-flag state tests, a registry first-launch
' flag, and a low-level keyboard hook. Almost every routine reaches the form through
' frmMain.DefInstance, so that instance and its controls must exist before any of them is called.
' HookKeyboard installs KeyboardCallback, and each Print Screen release either opens the ID prompt
' or saves the clipboard image through SaveClipboardToFile, which plays an embedded sound through
' Sound.PlayWaveResource. The image is then named as a timestamp, a hyphen and the ID, and the
' hook is re-installed. GetVehiculeIDFromFileName reads the ID back from after the last hyphen,
' and IsFileNameValid rejects hyphens so that split stays unambiguous.
Option Strict Off
Option Explicit On

Imports System.Security.Permissions
Imports System.IO
Imports System.Runtime.InteropServices

Module VBTools


#Region "Api - Windows"

    Public Declare Function SetFocus Lib "user32" (ByVal hwnd As IntPtr) As IntPtr

#End Region

#Region "Api - GDI32"

    ''' <summary>
    ''' GDI handles and device contexts are declared as Integer here, while BitBlt and SetFocus take
    ''' IntPtr, so callers must convert between the two forms.
    ''' </summary>
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Public Declare Function GetObject Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As DIBSECTION) As Integer
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As Integer) As Integer

    Public Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Public Declare Function StretchBlt Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer

    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Integer) As Integer

    Public Declare Function SetPixel Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
    Public Declare Function LineTo Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Public Declare Function MoveToEx Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef lpPoint As POINTAPI) As Integer

    Public Declare Function GdiFlush Lib "gdi32" () As Integer
    ''' <summary>
    ''' ppBits receives the address of the pixel memory that GDI allocates for the section;
    ''' pBitmapInfo.biSize must hold 40, the size of BITMAPINFOHEADER.
    ''' </summary>
    Public Declare Function CreateDIBSection Lib "gdi32" (ByVal hdc As Integer, ByRef pBitmapInfo As BITMAPINFOHEADER, ByVal un As Integer, ByRef ppBits As Integer, ByVal hdl As Integer, ByVal dw As Integer) As Integer

    Public Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
    Public Declare Function CreateFont Lib "gdi32" Alias "CreateFontA" (ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Boolean, ByVal fdwUnderline As Boolean, ByVal fdwStrikeOut As Boolean, ByVal fdwCharSet As Integer, ByVal fdwOutputPrecision As Integer, ByVal fdwClipPrecision As Integer, ByVal fdwQuality As Integer, ByVal fdwPitchAndFamily As Integer, ByVal lpszFace As String) As Integer

#End Region

    Public Const MAX_PATH As Short = 260
    Public Const MAXDWORD As Short = &HFFFFS

    Public Const FILE_ATTRIBUTE_ARCHIVE As Short = &H20
    Public Const FILE_ATTRIBUTE_DIRECTORY As Short = &H10
    Public Const FILE_ATTRIBUTE_HIDDEN As Short = &H2
    Public Const FILE_ATTRIBUTE_NORMAL As Short = &H80
    Public Const FILE_ATTRIBUTE_READONLY As Short = &H1

    Public Const FILE_ATTRIBUTE_SYSTEM As Short = &H4
    Public Const FILE_ATTRIBUTE_TEMPORARY As Short = &H100

    Public Const ERROR_NO_MORE_FILES As Short = 18
    Public Const INVALID_HANDLE_VALUE As Short = -1

    ''' <summary>
    ''' Groups the state of one directory enumeration: the find handle, whether it is open, the
    ''' searched path and the last WIN32_FIND_DATA returned.
    ''' </summary>
    Public Structure TFileSearch
        Dim Handle As Integer
        Dim Opened As Boolean
        Dim Path As String
        Dim Data As WIN32_FIND_DATA
    End Structure

    Public Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' ByValTStr with SizeConst makes the marshaler copy a fixed 260-character buffer inline,
        ''' matching the native layout, rather than passing a string pointer.
        ''' </summary>
        <VBFixedString(MAX_PATH), _
         System.Runtime.InteropServices.MarshalAs( _
          System.Runtime.InteropServices.UnmanagedType.ByValTStr, _
          SizeConst:=MAX_PATH)> _
        Public cFileName As String
        <VBFixedString(14), _
         System.Runtime.InteropServices.MarshalAs( _
          System.Runtime.InteropServices.UnmanagedType.ByValTStr, _
          SizeConst:=14)> _
        Public cAlternate As String
    End Structure

    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    Public Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure

    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    Public Structure PictDesc
        Dim cbSizeofStruct As Integer
        Dim picType As Integer
        Dim hImage As Integer
        Dim xExt As Integer
        Dim yExt As Integer
    End Structure

    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer

    ''' <summary>
    ''' Appends one line of the form "HHmmss - text". At 14:03:07, "Hello" becomes "140307 - Hello".
    ''' Carriage returns inside Line are turned into spaces so each entry stays on a single line.
    ''' </summary>
    Public Function AddLog(ByRef Line As String)
        Dim CurrentDate As DateTime = System.DateTime.Now
        frmMain.DefInstance.stLog.Text = frmMain.DefInstance.stLog.Text & vbCrLf & String.Format("{0:HHmmss}", CurrentDate) & " - " & Line.Replace(vbCr, " ")
        ' Moving the caret to the end makes the text box scroll to the newest entry.
        frmMain.DefInstance.stLog.SelectionStart = Len(frmMain.DefInstance.stLog.Text)
    End Function

    ''' <summary>
    ''' Returns the total free space on the volume in whole megabytes, not the amount available to
    ''' the caller. For example, 5,368,709,120 free bytes / 1024 / 1024 gives 5120. A zero result
    ''' from the API means failure and raises an exception instead.
    ''' </summary>
    Public Function FreeDiskSpace(ByVal Drive As String) As Integer
        Dim lResult As Integer
        Dim BytesAvailableToCaller As Long, nTotalNumberOfBytes As Long, TotalNumberOfFreeBytes As Long

        lResult = GetDiskFreeSpaceEx(Drive, BytesAvailableToCaller, nTotalNumberOfBytes, TotalNumberOfFreeBytes)

        If lResult > 0 Then
            FreeDiskSpace = Math.Round(TotalNumberOfFreeBytes / 1024 / 1024)
        Else
            Throw New Exception("Invalid or unreadable drive")
        End If


    End Function

    ''' <summary>
    ''' Flips the high bit of each character: codes below 128 gain 128 and codes above 128 lose 128.
    ''' "A" (65) becomes code 193, and running the function again on that result restores "A".
    ''' </summary>
    Public Function SimpleCrypt(ByVal Text As String) As String
        Dim ind As Integer, Tempasc As String

        For ind = 1 To Len(Text)

            If Asc(Mid(Text, ind, 1)) < 128 Then
                Tempasc = Asc(Mid(Text, ind, 1)) + 128
            Else
                If Asc(Mid(Text, ind, 1)) > 128 Then
                    Tempasc = Asc(Mid(Text, ind, 1)) - 128
                End If
            End If

            Mid(Text, ind, 1) = Chr(Tempasc)

        Next

        SimpleCrypt = Text
    End Function

    'Used to link "Colors" included in a GroupBox
    Public Sub SetOptionButtonByIndex(ByRef FrameName As System.Windows.Forms.Control, ByRef Indx As Short)
        Dim Ctrl As System.Windows.Forms.Control
        For Each Ctrl In FrameName.Controls
            If TypeOf Ctrl Is System.Windows.Forms.RadioButton Then
                If Ctrl.Tag = Indx Then
                    CType(Ctrl, System.Windows.Forms.RadioButton).Checked = True
                End If
            End If
        Next Ctrl

    End Sub

    ''' <summary>
    ''' Splits Source on CR and skips two characters after each one, so lines must end in CR LF.
    ''' Text after the last CR is not added: "a" CR LF "b" CR LF gives two items, while "a" CR LF
    ''' "b" gives only "a".
    ''' </summary>
    Public Sub LoadTextBox(ByRef Dest As System.Windows.Forms.ListBox, ByRef Source As String)
        Dim TempLoc As Integer, TempPos As Integer
        Dest.Items.Clear()
        TempPos = 1

        TempLoc = InStr(TempPos, Source, Chr(13))
        Do While TempLoc <> 0
            Dest.Items.Add(Mid(Source, TempPos, TempLoc - TempPos))
            TempPos = TempLoc + 2
            TempLoc = InStr(TempPos, Source, Chr(13))
        Loop
    End Sub

    ''' <summary>
    ''' Uses the same CR LF splitting as LoadTextBox but stops after MaxIndxLimit items. A limit of
    ''' zero or less means 99999. Indx is selected only when it falls inside the loaded count.
    ''' </summary>
    Public Sub AssignListToComboBox(ByRef Dest As System.Windows.Forms.ComboBox, ByRef Source As String, ByRef Indx As Integer, Optional ByRef MaxIndxLimit As Integer = 0)
        Dim TempLoc As Integer, TempPos As Integer, ComboIndex As Integer

        If MaxIndxLimit > 0 Then
            ComboIndex = MaxIndxLimit
        Else
            ComboIndex = 99999
        End If

        TempPos = 1
        Dest.Items.Clear()
        TempLoc = InStr(TempPos, Source, Chr(13))
        Do While TempLoc <> 0 And ComboIndex > 0
            Dest.Items.Add(Mid(Source, TempPos, TempLoc - TempPos))
            TempPos = TempLoc + 2
            TempLoc = InStr(TempPos, Source, Chr(13))

            ComboIndex = ComboIndex - 1
        Loop
        If Indx < Dest.Items.Count Then Dest.SelectedIndex = Indx
    End Sub


    ''' <summary>
    ''' DeviceName has its last six characters dropped before a case-insensitive comparison with
    ''' each capture device name. For a 12-character name, only the first 6 are compared. Names
    ''' shorter than six characters make Substring throw.
    ''' </summary>
    Public Sub SetVidConfVideoDevice(ByVal DeviceName As String)
        Dim DColl As Integer, LastDeviceName As String, Found As Boolean
        DColl = 0

        LastDeviceName = ""
        Found = False

        ' The loop does not stop at a match, so when several devices match, the last one stays
        ' selected.
        While DColl < frmMain.DefInstance.AxMasterVidConf.VideoCaptureDeviceCount
            LastDeviceName = frmMain.DefInstance.AxMasterVidConf.GetDeviceName(3, DColl)

            If DeviceName.Substring(0, DeviceName.Length - 6).ToUpper = LastDeviceName.ToUpper Then
                frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(3, DColl)
                AddLog("[VIDCONF] Video device selected : " & DeviceName)
                Found = True
            End If
            DColl = DColl + 1
        End While

        If Not Found Then
            ' With no match, the first capture device is chosen and its name is logged.
            frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(3, 0)
            LastDeviceName = frmMain.DefInstance.AxMasterVidConf.GetDeviceName(3, 0)
            AddLog("[VIDCONF] Videodevice " & DeviceName & " not found. Default video device selected : " & LastDeviceName)
        End If

    End Sub

    ''' <summary>
    ''' Each recording device and then each playback device is reset to index 0 and compared with
    ''' DeviceName on the device name's length minus five characters. For a 15-character device
    ''' name, the first 10 characters must match ordinally, and the last match wins.
    ''' </summary>
    Public Sub SetAudioDevice(ByVal DeviceName As String)
        Dim DColl As Integer, LastDeviceName As String
        DColl = 0

        LastDeviceName = ""

        frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(1, 0)

        While DColl < frmMain.DefInstance.AxMasterVidConf.AudioRecordingDeviceCount
            LastDeviceName = frmMain.DefInstance.AxMasterVidConf.GetDeviceName(1, DColl)

            If String.CompareOrdinal(LastDeviceName, 0, DeviceName, 0, LastDeviceName.Length - 5) = 0 Then
                frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(1, DColl)
                AddLog("[VIDCONF] Audio Input : " & LastDeviceName)
            End If
            DColl = DColl + 1
        End While

        DColl = 0

        LastDeviceName = ""

        frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(2, 0)

        While DColl < frmMain.DefInstance.AxMasterVidConf.AudioPlaybackDeviceCount
            LastDeviceName = frmMain.DefInstance.AxMasterVidConf.GetDeviceName(2, DColl)

            If String.CompareOrdinal(LastDeviceName, 0, DeviceName, 0, LastDeviceName.Length - 5) = 0 Then
                frmMain.DefInstance.AxMasterVidConf.SetDeviceIndex(2, DColl)
                AddLog("[VIDCONF] Audio Output : " & LastDeviceName)
            End If
            DColl = DColl + 1
        End While

        ' Independent of DeviceName: any entry in comboAudioInputs containing "Microphone" becomes
        ' the grabber's audio input, and the last such entry wins.
        Dim i As Integer
        For i = 0 To frmMain.DefInstance.comboAudioInputs.Items.Count - 1
            Dim AudioName As String
            AudioName = CType(frmMain.DefInstance.comboAudioInputs.Items.Item(i), String)
            If AudioName.IndexOf("Microphone") > -1 Then
                frmMain.DefInstance.cfgAudioInput = i
                frmMain.DefInstance.AxVideoGrabberNET1.AudioInput = frmMain.DefInstance.cfgAudioInput
            End If
        Next

    End Sub

    Public Sub SetAudioInput()
    End Sub

#Region "FileSearch"
    ''' <summary>
    ''' Mirrors the record that Windows passes to a low-level keyboard hook. IsHooked and
    ''' KeyboardCallback read only vkCode and flags.
    ''' </summary>
    Public Structure KBDLLHOOKSTRUCT
        Public vkCode As Integer
        Public scanCode As Integer
        Public flags As Integer
        Public time As Integer
        Public dwExtraInfo As Integer
    End Structure

#End Region

    ''' <summary>
    ''' NomExeSansExt is a process name without its extension. Every process of that name is killed,
    ''' including the current process if it matches, and an empty match list does nothing.
    ''' </summary>
    Public Sub KillProcess(ByVal NomExeSansExt As String)
        Dim ListeTask() As System.Diagnostics.Process
        Dim I As Integer

        'Retrouve la liste des processus
        ListeTask = System.Diagnostics.Process.GetProcessesByName(NomExeSansExt)

        'boucle à travers la liste
        For I = 0 To ListeTask.Length() - 1
            'tue le processus
            ListeTask(I).Kill()
        Next I
    End Sub

    ''' <summary>
    ''' The current process appears in its own list, so a count above one means another process with
    ''' the same name is running. The check is by name only.
    ''' </summary>
    Public Function PrevInstance() As Boolean

        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            PrevInstance = True
        Else
            PrevInstance = False
        End If

    End Function

    ''' <summary>
    ''' ArrayList.Sort uses the default comparer, so the items must be mutually comparable, for
    ''' example all strings. Adding them back from the end gives descending order: "b","a","c"
    ''' becomes "c","b","a".
    ''' </summary>
    Public Sub SortListDescend(ByRef box As System.Windows.Forms.ListBox)
        Dim arrAux As New ArrayList
        Dim i As Integer
        For i = 0 To box.Items.Count - 1
            arrAux.Add(box.Items(i))
        Next
        arrAux.Sort()
        box.Items.Clear()

        For i = arrAux.Count - 1 To 0 Step -1
            box.Items.Add(arrAux.Item(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the application's key under HKEY_CURRENT_USER is missing or its FirstTime
    ''' value is empty. A missing value comes back as Nothing, which VB treats as equal to "". Any
    ''' other value falls through to the default False.
    ''' </summary>
    Public Function GetFirstTimeLaunch() As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey

        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", False) ' open my key in readonly mode

        If Not regKey Is Nothing Then
            Dim FirstTime As Object = regKey.GetValue("FirstTime")
            regKey.Close()
            If FirstTime = "" Then
                Return True
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' CreateSubKey makes the key if needed so that the writable OpenSubKey that follows cannot
    ''' return Nothing. Passing True stores "", which makes GetFirstTimeLaunch report True again.
    ''' </summary>
    Public Sub SetFirstTimeLaunch(ByVal FT As Boolean)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Jalberex\VideoAssistance").Close() ' make sure that the key exists
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Jalberex\VideoAssistance", True)
        If FT Then
            regKey.SetValue("FirstTime", "")
        Else
            regKey.SetValue("FirstTime", "1")
        End If
        regKey.Close()
    End Sub

    Public Function GetLocalizedString(ByVal Label As String) As String
        ' ResourceManager.GetString returns Nothing when Label has no entry.
        Return frmMain.DefInstance.RMStrings.GetString(Label)
    End Function

    ''' <summary>
    ''' Each test value above zero is ANDed bitwise with StateVar, and any nonzero result makes the
    ''' answer True. With StateVar 5 (binary 101), a test of 4 gives True and a test of 2 gives
    ''' False. Zero or negative tests are skipped.
    ''' </summary>
    Public Function IsState(ByVal StateVar As Integer, ByVal StateToTest1 As Integer, Optional ByVal StateToTest2 As Integer = 0, Optional ByVal StateToTest3 As Integer = 0, Optional ByVal StateToTest4 As Integer = 0, Optional ByVal StateToTest5 As Integer = 0)
        Dim bV As Boolean = False
        If StateToTest1 > 0 Then bV = bV Or StateVar And StateToTest1
        If StateToTest2 > 0 Then bV = bV Or StateVar And StateToTest2
        If StateToTest3 > 0 Then bV = bV Or StateVar And StateToTest3
        If StateToTest4 > 0 Then bV = bV Or StateVar And StateToTest4
        If StateToTest5 > 0 Then bV = bV Or StateVar And StateToTest5
        Return bV
    End Function

    ''' <summary>
    ''' Adds the flag by arithmetic only when none of its bits are already present. StateVar 1 with
    ''' flag 4 becomes 5, and setting 4 again leaves 5.
    ''' </summary>
    Public Function SetState(ByRef StateVar As Integer, ByVal StateToSet As Integer)
        If Not IsState(StateVar, StateToSet) Then
            StateVar = StateVar + StateToSet
        End If
    End Function

    ''' <summary>
    ''' Subtracts the flag when any of its bits overlap StateVar. For a single-bit flag this clears
    ''' it: 5 with flag 4 becomes 1.
    ''' </summary>
    Public Function UnSetState(ByRef StateVar As Integer, ByVal StateToUnSet As Integer)
        If StateVar And StateToUnSet Then
            StateVar = StateVar - StateToUnSet
        End If
    End Function

    ''' <summary>
    ''' Returns the first disallowed character found, or a space when there is none, so callers test
    ''' the result against " ". Empty names also return a space.
    ''' </summary>
    Public Function IsFileNameValid(ByVal fileName As String) As Char
        ' VB array bounds are inclusive, so this array has four slots beyond the system's invalid
        ' path characters, for the extra characters added below.
        Dim invalidChars(Path.InvalidPathChars.Length + 3) As Char
        For i As Integer = 0 To Path.InvalidPathChars.Length - 1
            invalidChars(i) = Path.InvalidPathChars(i)
        Next i

        ' Comma, hyphen, slash and backslash are also refused. A hyphen in the ID would move the
        ' split point that GetVehiculeIDFromFileName uses.
        invalidChars(invalidChars.Length - 4) = Chr(44)
        invalidChars(invalidChars.Length - 3) = Chr(45)
        invalidChars(invalidChars.Length - 2) = Chr(47)
        invalidChars(invalidChars.Length - 1) = Chr(92)

        If fileName <> "" And fileName.IndexOfAny(invalidChars) > -1 Then
            Return fileName.Chars(fileName.IndexOfAny(invalidChars))
        Else
            Return " "
        End If
    End Function

    Function GetVehiculeIDFromFileName(ByVal fileName As String) As String
        ' Break the filename down to extract the last part which contains the vehiculeid
        fileName = Path.GetFileNameWithoutExtension(fileName)
        ' Takes the text after the last hyphen, so "yyyyMMdd-HHmmss-XYZ.jpg" yields "XYZ". With no
        ' hyphen, LastIndexOf gives -1, and the whole name without its extension is returned.
        fileName = fileName.Substring(fileName.LastIndexOf("-") + 1)
        Return fileName
    End Function

#Region "Keyboard Hook"

    Private Const HC_ACTION As Integer = 0
    Private Const LLKHF_EXTENDED As Integer = &H1
    Private Const LLKHF_INJECTED As Integer = &H10
    Private Const LLKHF_ALTDOWN As Integer = &H20
    Private Const LLKHF_UP As Integer = &H80


    Public Const VK_TAB As Integer = &H9
    Public Const VK_CONTROL As Integer = &H11
    Public Const VK_ESCAPE As Integer = &H1B
    Public Const VK_DELETE As Integer = 46

    Private Const WH_KEYBOARD_LL As Integer = 13
    ''' <summary>
    ''' Holds the handle returned by SetWindowsHookEx; it is also passed to CallNextHookEx and
    ''' tested by Hooked.
    ''' </summary>
    Public KeyboardHandle As Integer

    ''' <summary>
    ''' Recognises Ctrl+Esc, where bit &amp;H8000 of GetAsyncKeyState means Ctrl is down now, and
    ''' Alt+Tab and Alt+Esc, where the hook record's ALTDOWN flag is set. It reports these through
    ''' HookedState and returns True. The And operators do not short-circuit, so GetAsyncKeyState is
    ''' queried for every key.
    ''' </summary>
    Public Function IsHooked(ByRef Hookstruct As KBDLLHOOKSTRUCT) As Boolean
        If Hookstruct.vkCode = VK_ESCAPE And (GetAsyncKeyState(VK_CONTROL) And &H8000) Then
            HookedState("Ctrl + Esc blocked")
            Return True
        ElseIf (Hookstruct.vkCode = VK_TAB And (Hookstruct.flags And LLKHF_ALTDOWN)) Then
            HookedState("Alt + Tab blockd")
            Return True
        ElseIf (Hookstruct.vkCode = VK_ESCAPE And (Hookstruct.flags And LLKHF_ALTDOWN)) Then
            HookedState("Alt + Escape blocked")
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub HookedState(ByVal Text As String)
        ' General sub to block key combination and let the developer insert custom
        ' actions for such blocked key combos.
    End Sub

    ''' <summary>
    ''' Low-level keyboard hook. Only HC_ACTION codes are acted on, Print Screen on its release.
    ''' Every call, handled or not, is passed on through CallNextHookEx, so no key is swallowed here.
    ''' </summary>
    Public Function KeyboardCallback(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer
        Dim CurrentDate As DateTime
        Dim CameraPicPath As String, Result As Integer
        Const PRINTSCREEN As Integer = &H2C
        If Code = HC_ACTION Then
            ' Key-down events for Print Screen are ignored, so one press and release produces a
            ' single capture.
            If lParam.vkCode = PRINTSCREEN AndAlso (lParam.flags And LLKHF_UP) <> 0 Then

                If Not frmMain.DefInstance.ShowEnterVehiculeID Then
                    ' The hook is removed while the prompt or the save runs and is installed again
                    ' at the end of this branch, so this callback does not see key events in
                    ' between.
                    UnhookKeyboard()

                    CurrentDate = System.DateTime.Now

                    ' With no ID entered, nothing is saved. Toggling TopMost brings the form to
                    ' the front without leaving it always on top, and the ID prompt is then
                    ' opened.
                    If frmMain.DefInstance.comboIdCar.Text = "" Then
                        frmMain.DefInstance.cfgIdCar = ""
                        frmMain.DefInstance.TopMost = True
                        frmMain.DefInstance.TopMost = False
                        frmMain.DefInstance.Activate()

                        frmMain.DefInstance.EnterVehiculeID()
                    Else

                        If frmMain.DefInstance.comboIdCar.Items.Contains(frmMain.DefInstance.comboIdCar.Text) = False And frmMain.DefInstance.comboIdCar.Text <> "" Then
                            frmMain.DefInstance.comboIdCar.Items.Insert(0, frmMain.DefInstance.comboIdCar.Text)
                        End If
                        ' StoragePath is joined directly, so it must end with a separator. For
                        ' example, "C:\Pics\" and ID "AB12" give
                        ' "C:\Pics\yyyyMMdd-HHmmss-AB12.jpg".
                        CameraPicPath = frmMain.DefInstance.AxVideoGrabberNET1.StoragePath & String.Format("{0:yyyyMMdd-HHmmss}", CurrentDate) & "-" & frmMain.DefInstance.comboIdCar.Text & ".jpg"
                        ' SaveClipboardToFile returns a Boolean that is stored in an Integer, so
                        ' the log shows -1 for True and 0 for False.
                        Result = VBTools.SaveClipboardToFile(CameraPicPath)

                        AddLog("[VIDCONF] Screenshot : " & CameraPicPath & " / Result : " & Result)
                        frmMain.DefInstance.tmrRefreshFileList.Enabled = True
                    End If

                    ' Re-hooking replaces KeyboardHandle, so the CallNextHookEx call below
                    ' receives the new handle.
                    HookKeyboard()
                End If

                Try
                    ' Replacing the clipboard contents with a boxed integer removes the screen
                    ' image. This runs on every Print Screen release, even while the ID prompt is
                    ' open, and clipboard errors are ignored.
                    Clipboard.SetDataObject(0)
                Catch
                End Try

            End If

            ' Runs on both the press and the release of Escape. Setting the property False and
            ' then True leaves it True whatever it was before.
            If lParam.vkCode = VK_ESCAPE Then
                frmMain.DefInstance.RemoteVideo.DetachVideoWindowAllowed = False
                frmMain.DefInstance.RemoteVideo.DetachVideoWindowAllowed = True
            End If

        End If
        KeyboardCallback = CallNextHookEx(KeyboardHandle, Code, wParam, lParam)
    End Function

    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As Integer) As Integer
    ''' <summary>
    ''' The delegate is marshaled as a native function pointer, and Windows calls it for key events
    ''' in every thread because the thread id is 0.
    ''' </summary>
    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As KeyboardHookDelegate, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer
    Private Declare Function CallNextHookEx Lib "user32" (ByVal hHook As Integer, ByVal nCode As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer

    Public Delegate Function KeyboardHookDelegate(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer

    ''' <summary>
    ''' Keeps the delegate reachable from a module field. A delegate held only for the duration of
    ''' the call could be garbage-collected while Windows still calls through its pointer.
    ''' </summary>
    <MarshalAsAttribute(UnmanagedType.FunctionPtr)> _
    Private callback As KeyboardHookDelegate

    ''' <summary>
    ''' The module handle comes from this assembly's first module. Windows calls a low-level hook on
    ''' the thread that installed it, so that thread must keep pumping messages.
    ''' </summary>
    Public Sub HookKeyboard()
        callback = AddressOf KeyboardCallback
        KeyboardHandle = SetWindowsHookEx(WH_KEYBOARD_LL, callback, System.Runtime.InteropServices.Marshal.GetHINSTANCE( _
            System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)).ToInt32(), 0)
    End Sub

    Public Sub CheckHooked()
    End Sub

    Private Function Hooked()
        Return KeyboardHandle <> 0
    End Function

    ''' <summary>
    ''' KeyboardHandle keeps its old value after unhooking, so Hooked stays True until the next
    ''' HookKeyboard overwrites it.
    ''' </summary>
    Public Sub UnhookKeyboard()
        If Hooked() Then
            UnhookWindowsHookEx(KeyboardHandle)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns False only when an exception is thrown. An empty clipboard, or one without a bitmap,
    ''' still returns True with no file written.
    ''' </summary>
    Public Function SaveClipboardToFile(ByVal theFile As String) As Boolean
        Try
            Dim iData As IDataObject = Clipboard.GetDataObject()
            If Not iData Is Nothing Then
                If iData.GetDataPresent(GetType(System.Drawing.Bitmap)) Then
                    Dim saveImage As System.Drawing.Bitmap = CType(iData.GetData( _
                          GetType(System.Drawing.Bitmap)), System.Drawing.Bitmap)
                    ' The Jpeg encoder sets the format whatever the extension. On Windows the
                    ' separator replacement leaves the path unchanged.
                    saveImage.Save(theFile.Replace("\", Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
                    saveImage.Dispose()
                    ' The sound is played synchronously, so this call returns only after
                    ' snapshot.wav finishes.
                    VBTools.Sound.PlayWaveResource("snapshot.wav", True)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The grabber control gets the values multiplied by 655, while AxMasterVidConf gets them
    ''' unscaled. An input of 50 sends 32750 to the grabber and 50 to AxMasterVidConf, and an input
    ''' of 100 sends 65500.
    ''' </summary>
    Public Sub SetAudioVolume(ByVal Speaker As Integer, ByVal Microphone As Integer)
        frmMain.DefInstance.cfgVolumePlay = Speaker
        frmMain.DefInstance.cfgVolumeRecord = Microphone

        frmMain.DefInstance.AxVideoGrabberNET1.SpeakerVolume = frmMain.DefInstance.cfgVolumePlay * 655
        frmMain.DefInstance.AxVideoGrabberNET1.AudioInputLevel = frmMain.DefInstance.cfgVolumeRecord * 655

        frmMain.DefInstance.AxMasterVidConf.Volume = frmMain.DefInstance.cfgVolumePlay
        frmMain.DefInstance.AxMasterVidConf.MicLevel = frmMain.DefInstance.cfgVolumeRecord
    End Sub

    ''' <summary>
    ''' TrackBar.Value throws when the stored value lies outside the trackbar's Minimum to Maximum
    ''' range.
    ''' </summary>
    Public Sub UpdateAudioTrackbars()
        frmMain.DefInstance.tbrSpeaker.Value = frmMain.DefInstance.cfgVolumePlay
        frmMain.DefInstance.tbrMicrophone.Value = frmMain.DefInstance.cfgVolumeRecord
    End Sub

#Region "OS Version"

    Private Const VER_PLATFORM_WIN32s As Integer = 0
    Private Const VER_PLATFORM_WIN32_WINDOWS As Integer = 1
    Private Const VER_PLATFORM_WIN32_NT As Integer = 2

    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128), _
         System.Runtime.InteropServices.MarshalAs( _
          System.Runtime.InteropServices.UnmanagedType.ByValTStr, _
          SizeConst:=128)> _
         Dim szCSDVersion As String
    End Structure
    Private Declare Function GetVersionExA Lib "kernel32" _
       (ByRef lpVersionInformation As OSVERSIONINFO) As Short


    ''' <summary>
    ''' The size field must match what GetVersionExA expects: five 4-byte fields plus the 128-byte
    ''' ANSI service-pack text gives 148. Combinations not covered by a Case return Nothing.
    ''' </summary>
    Public Function VBWinVer() As String
        Dim OSInfo As OSVERSIONINFO
        OSInfo.dwOSVersionInfoSize = 148

        GetVersionExA(OSInfo)

        Select Case OSInfo.dwPlatformId

            Case VER_PLATFORM_WIN32s
                VBWinVer = "Windows 3.1"

            Case VER_PLATFORM_WIN32_WINDOWS ' Win95 / Win98 / WinMe

                Select Case OSInfo.dwMinorVersion
                    Case 0
                        VBWinVer = "Windows 95"

                    Case 10
                        ' Only the low 16 bits of the build number are compared, so a build of
                        ' 2222 selects "Windows 98SE".
                        If (OSInfo.dwBuildNumber And 65535) = 2222 Then
                            VBWinVer = "Windows 98SE"
                        Else
                            VBWinVer = "Windows 98"
                        End If

                    Case 90 ' kind of a hack but...
                        VBWinVer = "Windows Me"

                End Select

            Case VER_PLATFORM_WIN32_NT

                Select Case OSInfo.dwMajorVersion
                    Case 3
                        VBWinVer = "Windows NT 3.51"
                    Case 4
                        VBWinVer = "Windows NT 4.0" & OSInfo.szCSDVersion

                    Case 5
                        Select Case OSInfo.dwMinorVersion
                            Case 0
                                VBWinVer = "Windows 2000" & OSInfo.szCSDVersion

                            Case 1
                                VBWinVer = "Windows XP " & OSInfo.szCSDVersion

                            Case 2
                                VBWinVer = "Windows Server 2003" & OSInfo.szCSDVersion

                        End Select

                    Case Else
                        ' Major versions above 5 are reported numerically, for example "Windows NT
                        ' 6.1 " followed by the service-pack text.
                        VBWinVer = "Windows NT " & OSInfo.dwMajorVersion & "." & OSInfo.dwMinorVersion & " " & OSInfo.szCSDVersion

                End Select

            Case Else
                VBWinVer = "Failed"

        End Select
    End Function
#End Region

    ''' <summary>
    ''' The message goes to AxMasterVidConf.SendData unchanged on the channel DataChannelID.
    ''' </summary>
    Public Sub VidConfSendData(ByVal DataChannelID As String, ByVal StMsg As String)
        ' Nothing is sent while VidConfState_InConference is set.
        If Not IsState(frmMain.DefInstance.VidConfState, frmMain.VidConfState_InConference) Then
            frmMain.DefInstance.AxMasterVidConf.SendData(DataChannelID, StMsg)
        End If
    End Sub

#Region "Sound"

    ''' <summary>
    ''' Wraps PlaySound for wave files, embedded resources and system sound aliases. The Auto
    ''' declarations pick the platform's ANSI or Unicode entry point.
    ''' </summary>
    Public Class Sound
        Public Const SND_SYNC As Integer = &H0 'play synchronously (default)
        Public Const SND_ASYNC As Integer = &H1 'play asynchronously
        Public Const SND_MEMORY As Integer = &H4 'lpszSoundName points to a memory file
        Public Const SND_ALIAS As Integer = &H10000 ' name is a WIN.INI [sounds] entry
        Public Const SND_NODEFAULT As Integer = &H2 'silence not default if sound not found
        Public Const SND_FILENAME As Integer = &H20000 'name is a file name 
        Public Const SND_RESOURCE As Integer = &H40004 'name is a resource name or atom 

        Declare Auto Function PlaySound Lib "winmm.dll" _
          Alias "PlaySound" (ByVal name As String, _
           ByVal hmod As Integer, ByVal flags As Integer) As Integer

        ''' <summary>
        ''' This overload passes an in-memory wave image, used together with SND_MEMORY.
        ''' </summary>
        Declare Auto Function PlaySound Lib "winmm.dll" _
          Alias "PlaySound" (ByVal name() As Byte, _
           ByVal hmod As Integer, ByVal flags As Integer) As Integer

        ''' <summary>
        ''' Plays asynchronously from a path; any exception, such as a missing winmm.dll, is
        ''' ignored.
        ''' </summary>
        Shared Sub PlayWaveFile(ByVal fileWaveFullPath As String)
            Try
                PlaySound(fileWaveFullPath, 0, SND_FILENAME Or SND_ASYNC)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Pins the byte buffer of the sound currently playing asynchronously so the garbage
        ''' collector cannot move or free it while playback reads it.
        ''' </summary>
        Private Shared PlayingBuffer As GCHandle

        ''' <summary>
        ''' Manifest resource names are the assembly name, a dot and the file name: in an assembly
        ''' named "App", "snapshot.wav" is looked up as "App.snapshot.wav". A missing resource
        ''' returns silently.
        ''' </summary>
        Shared Sub PlayWaveResource(ByVal WaveResourceName As String, Optional ByVal Sync As Boolean = False)
            Dim RootName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
            Dim WavStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(RootName & "." & WaveResourceName)

            If WavStream Is Nothing Then Exit Sub

            ' Dim takes an upper bound, so the buffer is one byte longer than the stream.
            Dim Buffer(WavStream.Length) As Byte

            WavStream.Read(Buffer, 0, WavStream.Length)
            WavStream.Close()
            If Sync Then
                ' Synchronous playback finishes before PlaySound returns, so the buffer needs no
                ' pinning.
                PlaySound(Buffer, 0, SND_MEMORY)
            Else
                ' Played on after the call returns: the sound stays pinned until the next one
                ' replaces it.
                Dim Previous As GCHandle = PlayingBuffer
                PlayingBuffer = GCHandle.Alloc(Buffer, GCHandleType.Pinned)
                PlaySound(Buffer, 0, SND_MEMORY Or SND_ASYNC)
                ' The old handle is freed only after the new PlaySound call, which replaces the
                ' sound that was playing, so the earlier buffer stays fixed as long as it can
                ' still be read.
                If Previous.IsAllocated Then Previous.Free()
            End If
            ' DoEvents processes pending window messages before returning to the caller.
            Application.DoEvents()
        End Sub

        Shared Sub PlayWaveSystem(ByVal SystemWaveName As String)
            ' Plays a named sound from the system sound scheme without blocking; SND_NODEFAULT
            ' keeps it silent when the alias is not found.
            PlaySound(SystemWaveName, 0, SND_ALIAS Or SND_ASYNC Or SND_NODEFAULT)
        End Sub
    End Class
#End Region

#Region "Cursor"
    ''' <summary>
    ''' ShowCursor adjusts a display counter rather than a flag, so hiding and showing calls must
    ''' balance.
    ''' </summary>
    Public Declare Function ShowCursor Lib "user32" (ByVal bShow As Integer) As Integer
#End Region

    Public Declare Sub mouse_event Lib "user32.dll" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)
    Public Const MOUSEEVENTF_MOVE As Integer = &H1

    ''' <summary>
    ''' Arrays in structures start as Nothing, so Initialize must run before Data4 is used; it
    ''' creates the 8 bytes, indices 0 to 7.
    ''' </summary>
    Structure Guid
        Public Data1 As Integer
        Public Data2 As Short
        Public Data3 As Short
        <VBFixedArray(7)> Public Data4() As Byte

        Public Sub Initialize()
            ReDim Data4(7)
        End Sub
    End Structure

    ''' <summary>
    ''' biSize must be set to 40, the size of this header, before it is passed to CreateDIBSection.
    ''' </summary>
    Structure BITMAPINFOHEADER '40 bytes
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    Structure RGBQUAD
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
        Dim rgbReserved As Byte
    End Structure

    Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        Dim bmiColors As RGBQUAD
    End Structure

    Structure TagBITMAP    '24 bytes
        Dim bmType As Integer
        Dim bmWidth As Integer
        Dim bmHeight As Integer
        Dim bmWidthBytes As Integer
        Dim bmPlanes As Short
        Dim bmBitsPixel As Short
        Dim bmBits As Integer
    End Structure
    Public Const PS_SOLID As Integer = 0

    ''' <summary>
    ''' The structure GetObject fills for a DIB section handle. Initialize must be called to give
    ''' dsBitfields its three elements, indices 0 to 2.
    ''' </summary>
    Structure DIBSECTION
        Dim dsBm As TagBITMAP '24 bytes
        Dim dsBmih As BITMAPINFOHEADER '40 bytes
        <VBFixedArray(2)> Dim dsBitfields() As Integer
        Dim dshSection As Integer
        Dim dsOffset As Short
        Dim dsOffset2 As Short

        Public Sub Initialize()
            ReDim dsBitfields(2)
        End Sub
    End Structure
    Public Const SRCCOPY As Integer = &HCC0020

End Module
