Option Strict Off
Option Explicit On
Imports TaltaRio.Prober
Imports TaltaRio.Prober.Defaults
Imports System.IO
Imports DorrovelCompress

Partial Module ModGlobal
    ' Module level variables

#Region "Application Members"
    ''' <summary>
    ''' Holds the option store for the session; Startup creates it, calls VerifyFixOptions on it,
    ''' and only then reads each option category from it.
    ''' </summary>
    Public g_Defaults As ClsDefaults

    Public g_Tracker As TrackerClass.DorrovelTracker
    Public g_Prober As TaltaRio.Prober
    Public g_Camera As DorrovelCamera.DorrovelCamera
    Public g_Camera2 As DorrovelCamera.DorrovelCamera
    Public g_External As DorrovelExternal.clsExternal

    ''' <summary>
    ''' Each option array comes from one tab-separated string split by position, so an entry's
    ''' meaning is fixed by its index and Startup reads entries by index directly. A string with too
    ''' few fields makes an index read throw, which Startup's Catch turns into a False result.
    ''' </summary>
    Public g_OptGeneral() As String
    Public g_OptHardware() As String
    Public g_OptSwitchCard() As String
    Public g_OptColor() As String
    Public g_OptScan() As String
    Public g_OptTree() As String
    Public g_OptSignature() As String
    Public g_OptProber() As String
    Public g_OptImage() As String
    Public g_OptSequence() As String
    Public g_OptComponent() As String
    Public g_OptNet() As String
    Public g_OptPin() As String
    Public g_OptRange() As String
    Public g_OptTest() As String
    Public g_OptExternal1() As String
    Public g_OptExternal2() As String
    Public g_OptExternal3() As String
    Public g_OptExternal4() As String

    Public g_LogFile As clsLogFile

    ''' <summary>
    ''' Startup sets this to False before any scan; it is not changed anywhere else in this module.
    ''' </summary>
    Public g_ScanInProcess As Boolean
    ''' <summary>
    ''' Set only by the "/Control" switch, which also clears g_RTCASS; "/ControlNM" and
    ''' "/ControlRTCASS" leave it False.
    ''' </summary>
    Public g_Minimize As Boolean

    ''' <summary>
    ''' Startup builds this as the Documents folder plus "Dorrovel\Boards", unless general option
    ''' entry 15 holds a path, in which case that path replaces it.
    ''' </summary>
    Public g_BoardFilePath As String
    ''' <summary>
    ''' Always Documents plus "Dorrovel\Hardware"; general option entry 15 does not change it.
    ''' </summary>
    Public g_HardwareFilePath As String
    Public g_HelpFile As String
    Public g_ManualFile As String


    ''' <summary>
    ''' Kept as text exactly as typed after "/P", with no check that it is numeric; "8000" when the
    ''' switch has nothing after it.
    ''' </summary>
    Public g_RemotePort As String
    Public g_RTCASS As Boolean
    Public g_DebugLevel As Integer

    ''' <summary>
    ''' These arrays are indexed by hardware option entries: Prober by entry 2, TrackerPort by entry
    ''' 4 and ProberSerialPort by entry 5. Startup resizes Tracker and Prober in place with ReDim
    ''' Preserve.
    ''' </summary>
    Public Tracker() As String
    Public Scanner() As String
    Public Prober() As String
    Public TrackerPort() As String
    Public ProberSerialPort() As String

    Public frmSplash As FormSplash
    Private frmActivation As FormActivation

    ''' <summary>
    ''' Four slots filled from external names 1 to 4; an empty slot means that external system is
    ''' not initialised.
    ''' </summary>
    Public g_ExternalSystemNames() As String

    Public g_PasteType As PasteType
    Public g_SoftwareMode As SoftwareMode
    Public g_SoftwareType As SoftwareType
    Public g_SoftwareTester As SoftwareTester

    ''' <summary>
    ''' True only on the run where the registry marker still reads "FALSE" or is absent, so the
    ''' first-time file copy happens once per user.
    ''' </summary>
    Public g_bFirstTime As Boolean

#End Region
#Region "Codes"
    ''' <summary>
    ''' Startup refuses to go on while this is False; Startup sets it when it creates mApp, True only
    ''' when no other instance holds the mutex.
    ''' </summary>
    Private Permitted As Boolean
#End Region

    ''' <summary>
    ''' Switches start with "/", and any other argument is positional: the first becomes the board,
    ''' the second the sequence and the third the component, and extra ones are ignored. For example
    ''' "/ControlNM /D3 a.brd s1" gives Control mode, not minimized, debug level 3, board "a.brd"
    ''' and sequence "s1".
    ''' </summary>
    Private Sub ParseCmdArgs(ByVal Args() As String)
        Try
            Dim Ndx, i As Integer

            'Clear Values
            g_ArgBoard = Nothing
            g_ArgSequence = Nothing
            g_ArgComponent = Nothing

            ' With no arguments the debug level and remote port keep their previous values; the
            ' resets below happen only when at least one argument exists.
            If Args Is Nothing OrElse Args.Length = 0 Then Exit Sub

            g_DebugLevel = 0
            g_RemotePort = "8000"

            Ndx = 0
            For i = 0 To Args.Length - 1
                ' An empty argument makes Substring throw; so does a lone "/" at the two-character
                ' checks. The Catch then reports it and skips all remaining arguments. A file that
                ' exists is the board even when its path starts with "/", as full paths do on Unix.
                If Args(i).Substring(0, 1) = "/" AndAlso Not File.Exists(Args(i)) Then
                    'Software Mode
                    If Args(i) = "/Tester" Then g_SoftwareMode = SoftwareMode.Tester
                    If Args(i) = "/Control" Then
                        g_SoftwareMode = SoftwareMode.Control
                        g_Minimize = True
                        g_RTCASS = False
                    End If
                    If Args(i) = "/ControlNM" Then
                        g_SoftwareMode = SoftwareMode.Control
                        g_Minimize = False
                        g_RTCASS = False
                    End If
                    If Args(i) = "/ControlRTCASS" Then
                        g_SoftwareMode = SoftwareMode.Control
                        g_Minimize = False
                        g_RTCASS = True
                    End If
                    'Windows Form Debug Number
                    If Args(i).Substring(0, 2) = "/D" Then
                        If Args(i).Length > 2 Then
                            g_DebugLevel = CInt(Val(Args(i).Substring(2)))
                        Else
                            g_DebugLevel = 0
                        End If
                    End If
                    'Remote Port Number
                    If Args(i).Substring(0, 2) = "/P" Then
                        If Args(i).Length > 2 Then
                            g_RemotePort = Args(i).Substring(2)
                        Else
                            g_RemotePort = "8000"
                        End If
                    End If
                Else
                    ' Ndx counts only positional arguments, so switches may appear anywhere among
                    ' them without shifting board, sequence and component.
                    Select Case Ndx
                        Case 0
                            g_ArgBoard = Args(i)
                            Ndx = Ndx + 1
                        Case 1
                            g_ArgSequence = Args(i)
                            Ndx = Ndx + 1
                        Case 2
                            g_ArgComponent = Args(i)
                            Ndx = Ndx + 1
                    End Select
                End If
            Next

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole start-up in order: folders, first-run files, options, log, activation,
    ''' hardware, serial checks and prober homing. It returns True only when every stage is passed,
    ''' and returns False on a refused stage, a user cancel or any exception.
    ''' </summary>
    Public Function Startup(ByVal Args() As String) As Boolean
        Try
            Dim TrackerError As Boolean = False
            Dim ProberInitStatus As Boolean = False
            Dim ProberSerialNumber As String = ""
            Dim ProberWarning As String = ""
            Dim ProberErrorMsg As String = ""
            Dim SwitchError As Boolean
            Dim udfError As Boolean
            Dim ProberError As TaltaRio.Prober.ProberError
            Dim Index As Integer
            Dim SplashMode As String
            Dim UserAppFolder As String
            Dim UserInstalled As String
            Dim ProberType As String

            ' Checked before any window is shown, so a refused start leaves no splash form behind.
            mApp = New System.Threading.Mutex(True, "ZenmeLia", Permitted)
            If Not Permitted Then
                DisplayMessage("Another instance of ZenmeLia 4.3 is running.", MsgBoxStyle.Information, "ZenmeLia 4.3", False)
                Return False
            End If

            frmSplash = New FormSplash
            SplashMode = GetRegKey("Mode", "", "Options", Nothing)
            frmSplash.Show()
            frmSplash.Refresh()

            'Prepare Load Screen
            ShowLoadStatus("Loading default settings...")

            'Get Board Path 
            UserAppFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If UserAppFolder = "" Then UserAppFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If UserAppFolder = "" Then
                UserAppFolder = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                If UserAppFolder <> "" Then
                    UserAppFolder = UserAppFolder & "\Documents"
                    If Not Directory.Exists(UserAppFolder & "\Dorrovel") Then
                        Directory.CreateDirectory(UserAppFolder & "\Dorrovel")
                        If Not Directory.Exists(UserAppFolder & "\Dorrovel\Boards") Then Directory.CreateDirectory(UserAppFolder & "\Dorrovel\Boards")
                        If Not Directory.Exists(UserAppFolder & "\Dorrovel\Hardware") Then Directory.CreateDirectory(UserAppFolder & "\Dorrovel\Hardware")
                    End If
                End If
            End If

            ' The resolved folder must exist, because the board, hardware and log paths below all
            ' derive from it.
            If UserAppFolder = "" Then
                DisplayMessage("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "ZenmeLia 4.3", False)
                Return False
            ElseIf Not Directory.Exists(UserAppFolder) Then
                DisplayMessage("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "ZenmeLia 4.3", False)
                Return False
            End If

            ' The registry default "FALSE" makes a missing key count as a first run. The marker is
            ' written as "TRUE" only after UserFirstTime returns, so a throw during the copy
            ' leaves it unset for the next start.
            UserInstalled = GetRegKey("UserInstalled", "FALSE", "UserInstalled", Nothing)
            If UserInstalled = "FALSE" Then
                g_bFirstTime = True
                ShowLoadStatus("Copying First Time User Files...")
                UserFirstTime(UserAppFolder)
                SetRegKey("UserInstalled", "TRUE", "UserInstalled", Nothing)
            Else
                g_bFirstTime = False
            End If

            ' Reset before parsing, so the mode stays None unless a mode switch is given.
            g_SoftwareMode = SoftwareMode.None

            g_BoardFilePath = UserAppFolder
            ' Adds a trailing backslash only when one is missing. For example
            ' "C:\Users\x\Documents" gives "C:\Users\x\Documents\Dorrovel\Boards" and
            ' "...\Dorrovel\Hardware".
            If g_BoardFilePath.Substring(g_BoardFilePath.Length - 1, 1) <> "\" Then g_BoardFilePath = g_BoardFilePath & "\"
            g_HardwareFilePath = g_BoardFilePath & "Dorrovel\Hardware"
            g_BoardFilePath = g_BoardFilePath & "Dorrovel\Boards"

            ParseCmdArgs(Args)
            UserAppFolder = Command()

            ' VerifyFixOptions runs before any getter, so the split arrays below are read only
            ' after that call.
            g_Defaults = New ClsDefaults
            g_Defaults.VerifyFixOptions()
            g_OptGeneral = Split(g_Defaults.GetGeneralDefaults, vbTab)
            g_OptHardware = Split(g_Defaults.GetHardwareDefaults, vbTab)
            g_OptSwitchCard = Split(g_Defaults.GetSwitchCardDefaults, vbTab)
            g_OptColor = Split(g_Defaults.GetColorDefaults, vbTab)
            g_OptScan = Split(g_Defaults.GetScanDefaults, vbTab)
            g_OptTree = Split(g_Defaults.GetTreeDefaults, vbTab)
            g_OptSignature = Split(g_Defaults.GetSignatureDefaults, vbTab)
            g_OptProber = Split(g_Defaults.GetProberDefaults, vbTab)
            g_OptImage = Split(g_Defaults.GetImageDefaults, vbTab)
            g_OptSequence = Split(g_Defaults.GetSequenceDefaults, vbTab)
            g_OptComponent = Split(g_Defaults.GetComponentDefaults, vbTab)
            g_OptNet = Split(g_Defaults.GetNetDefaults, vbTab)
            g_OptPin = Split(g_Defaults.GetPinDefaults, vbTab)
            g_OptRange = Split(g_Defaults.GetRangeDefaults, vbTab)
            g_OptTest = Split(g_Defaults.GetTestDefaults, vbTab)
            g_OptExternal1 = Split(g_Defaults.GetExternal1Defaults, vbTab)
            g_OptExternal2 = Split(g_Defaults.GetExternal2Defaults, vbTab)
            g_OptExternal3 = Split(g_Defaults.GetExternal3Defaults, vbTab)
            g_OptExternal4 = Split(g_Defaults.GetExternal4Defaults, vbTab)

            ReadCADStringsFromRegistry()

            g_PasteType = PasteType.ptNone
            g_ScanInProcess = False

            ' A non-empty general entry 15 overrides the board folder. If the folder does not
            ' exist, the entry is cleared, the joined general options are written back to the
            ' registry and startup stops, so the next launch falls back to the Documents path.
            If g_OptGeneral(15) <> "" Then g_BoardFilePath = g_OptGeneral(15)
            If Not Directory.Exists(g_BoardFilePath) Then
                DisplayMessage("Board File Path is invalid and will be reset. Make sure My Documents contains a Dorrovel\Boards folder.", MsgBoxStyle.Information, "ZenmeLia 4.3", False)
                g_OptGeneral(15) = ""
                ' UserAppFolder is reused here to hold the rejoined general option string.
                UserAppFolder = Join(g_OptGeneral, vbTab)
                SetRegKey("General", UserAppFolder, "Options", Nothing)
                Return False
            End If

            ' Created only after the board folder has been confirmed to exist, with general entry
            ' 22 as its second setting.
            g_LogFile = New clsLogFile
            g_LogFile.Init(g_BoardFilePath, g_OptGeneral(22))

            'Activate the software at start-up
            Call ActivateSoftware()
            ' A serial longer than two characters that begins with "28" selects the Tracker2800
            ' tester; a shorter or different one selects Normal. A Tracker2800 tester skips the
            ' prober and external hardware stages below.
            ProberSerialNumber = GetTrackerSerialNumber()
            If ProberSerialNumber.Length > 2 Then
                If GetTrackerSerialNumber().Substring(0, 2) = "28" Then
                    g_SoftwareTester = SoftwareTester.Tracker2800
                Else
                    g_SoftwareTester = SoftwareTester.Normal
                End If
            Else
                g_SoftwareTester = SoftwareTester.Normal
            End If

            Call SetResistanceVoltagesCombination()

            ' Reads the four external system names. If all are empty, g_External is dropped, which
            ' disables the whole external connection stage later.
            g_External = New DorrovelExternal.clsExternal
            If Not (g_External Is Nothing) Then
                g_ExternalSystemNames(0) = g_External.GetName(1)
                g_ExternalSystemNames(1) = g_External.GetName(2)
                g_ExternalSystemNames(2) = g_External.GetName(3)
                g_ExternalSystemNames(3) = g_External.GetName(4)
            End If
            If g_ExternalSystemNames(0) = "" And g_ExternalSystemNames(1) = "" And g_ExternalSystemNames(2) = "" And g_ExternalSystemNames(3) = "" Then
                g_External = Nothing
            End If

            g_HelpFile = "ZenmeLia_Help.chm"
            g_ManualFile = "Documents\Workstation Manual.PDF"

            ' The prober is started only for a Normal tester with hardware entry 2 above zero.
            ' Option sets with fewer than 35 entries default the prober type to "12mm"; otherwise
            ' entry 34 is used, unless entry 3 begins with the same eight-character text, which
            ' sets that text as the type.
            If g_SoftwareTester = SoftwareTester.Normal And ConvertToInteger(g_OptHardware(2)) > 0 Then
                ShowLoadStatus("Initializing Prober Hardware...")
                If g_OptHardware.Length < 35 Then
                    ProberType = "12mm"
                Else
                    ProberType = g_OptHardware(34)
                    If g_OptHardware(3).Length > 7 AndAlso g_OptHardware(3).Substring(0, 8) = "Pixelink" Then ProberType = "Pixelink"
                End If
                ' InitProber reports success as 0. ProberErrorMsg and ProberWarning are passed
                ' along here and reused later in the prober serial comparison and its message.
                If InitProber(g_OptHardware(2), g_OptHardware(5), g_OptHardware(7), g_OptHardware(22), ConvertToBoolean(g_OptHardware(17)), ConvertToBoolean(g_OptHardware(19)), ConvertToBoolean(g_OptHardware(20)), ConvertToBoolean(g_OptHardware(21)), g_OptHardware(23), g_OptHardware(24), g_OptHardware(25), g_OptHardware(26), ProberErrorMsg, g_OptHardware(0), ConvertToBoolean(g_OptHardware(29)), g_OptHardware(3), ConvertToInteger(g_OptHardware(32)), False, ConvertToBoolean(g_OptHardware(31)), ProberWarning, ProberType) = 0 Then
                    ProberInitStatus = True
                Else
                    ProberInitStatus = False
                End If
            Else
                ProberInitStatus = False
            End If

            ' Cameras start only after a successful prober start. The loop-calc file name then
            ' uses the real prober entry instead of "0", and the scanner switch card is started in
            ' both branches.
            If ProberInitStatus Then
                Call InitCamera(g_OptHardware(3), ConvertToBoolean(g_OptHardware(33)), Nothing, False)
                ShowLoadStatus("Initializing Tracker Hardware...")
                TrackerError = InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), ProberSerialNumber, udfError, ConvertToInteger(g_OptHardware(15)) + 1, True)
                SwitchError = InitSwitch(g_OptHardware(1), g_OptSwitchCard)
            Else
                ShowLoadStatus("Initializing Tracker Hardware...")
                TrackerError = InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), "0", True), ProberSerialNumber, udfError, ConvertToInteger(g_OptHardware(15)) + 1, True)
                SwitchError = InitSwitch(g_OptHardware(1), g_OptSwitchCard)
            End If

            'Verify the activation, this will set PrototypeFeature to true if a prototype tracker is found
            ShowLoadStatus("Verifying Software Activation...")
            VerifyActivation()

            ' Each external slot needs a name and a matching activation feature, and the prototype
            ' feature enables all four. For slot 2, the SDK feature is enough only when its name
            ' is neither "L3 Scope" nor "EME".
            If g_SoftwareTester = SoftwareTester.Normal Then
                If Not (g_External Is Nothing) Then
                    ShowLoadStatus("Connecting External Hardware...")
                    If g_ExternalSystemNames(0) <> "" Then
                        If (GetNFSAFeature() Or GetAccessRFFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then InitExternal(1, g_OptExternal1(0), g_OptExternal1(1), g_OptExternal1(3))
                    End If
                    If g_ExternalSystemNames(1) <> "" Then
                        If (GetL3ScopeFeature() Or GetEMEFeature() Or (GetWorkstationSDKFeature() And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") Or GetPrototypeFeature()) Then InitExternal(2, g_OptExternal2(0), g_OptExternal2(1), g_OptExternal2(3))
                    End If
                    If g_ExternalSystemNames(2) <> "" Then
                        If (GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then InitExternal(3, g_OptExternal3(0), g_OptExternal3(1), g_OptExternal3(3))
                    End If
                    If g_ExternalSystemNames(3) <> "" Then
                        If (GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then InitExternal(4, g_OptExternal4(0), g_OptExternal4(1), g_OptExternal4(3))
                    End If
                End If
            End If

            'Active Software Form
            If GetTrackerActivationMode() = ActivationMode.None And GetProberActivationMode() = ActivationMode.None Then
                frmSplash.Hide()
                frmSplash.Refresh()
                frmActivation = New FormActivation
                frmActivation.ShowDialog()
                Dim ExitCode As FormActivation.ExitCodes = frmActivation.ExitCode
                frmActivation.Dispose()
                frmSplash.Show()
                frmSplash.Refresh()
                Select Case frmActivation.ExitCode
                    Case FormActivation.ExitCodes.ActivateCode
                        ActivateSoftware()
                        VerifyActivation()
                    Case FormActivation.ExitCodes.ContinueCode
                        frmActivation.Dispose()
                        SetFullMode()
                    Case FormActivation.ExitCodes.ExitCode
                        frmActivation.Dispose()
                        Return False
                End Select
            End If

            ' Without the prototype feature, the Prober list is cut to indexes 0 to 7, so a
            ' selected prober index of 8 or more then fails the range test in the serial check.
            ' The cut follows the activation dialog, which may turn the feature on.
            If GetPrototypeFeature() = False Then
                ReDim Preserve Prober(7)
            End If

            ' Keeps the tracker name list at exactly ten entries, indexes 0 to 9, preserving the
            ' existing names.
            Index = 9
            ReDim Preserve Tracker(Index)

            frmSplash.Show()
            frmSplash.Refresh()

            'Set software mode
            ShowLoadStatus("Setting Software Mode...")
            ' Runs after any activation done in the dialog, so the mode reflects the final
            ' activation state.
            SetSoftwareMode()

            ' The demo fallback runs only when InitTracker returned False, the configured tracker
            ' equals Tracker(1), activation is Demo and udfError was raised. The last three
            ' characters of the expected file name are replaced with "hdf", so "loop.udf" is
            ' copied from "loop.hdf". File.Copy without overwrite throws if the target already
            ' exists, which ends startup through the Catch.
            If Not TrackerError Then
                If g_OptHardware(0) = ModGlobal.Tracker(1) AndAlso GetTrackerActivationMode() = ActivationMode.Demo Then
                    If udfError Then
                        If DisplayMessage("Use default LoopCalc file for demo purposes?", MsgBoxStyle.YesNo, "No LoopCalc File", False) = MsgBoxResult.Yes Then
                            ShowLoadStatus("Initializing Tracker Hardware...")
                            If ProberInitStatus Then
                                Dim str As String = getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True)
                                Dim copyStr As String = str
                                copyStr = copyStr.Substring(0, str.Length - 3) & "hdf"
                                File.Copy(copyStr, str)
                                TrackerError = InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), str, ProberSerialNumber, udfError, ConvertToInteger(g_OptHardware(15)) + 1, True)
                            Else
                                Dim str As String = getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), "0", True)
                                Dim copyStr As String = str
                                copyStr = copyStr.Substring(0, str.Length - 3) & "hdf"
                                File.Copy(copyStr, str)
                                TrackerError = InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), str, ProberSerialNumber, udfError, ConvertToInteger(g_OptHardware(15)) + 1, True)
                            End If
                        End If
                    End If
                End If
            End If

            ' The serial checks run only when InitTracker returned True; any failed check closes
            ' g_Tracker and leaves it Nothing, but startup still continues.
            If g_OptHardware(0) <> "" Then
                If TrackerError Then
                    ShowLoadStatus("Verifying Tracker Serial Number...")
                    ' With no tracker activation the tracker is closed here, before the serial
                    ' comparison.
                    If GetTrackerActivationMode() = ActivationMode.None Then
                        'See if this is selected tracker
                        'Disconnect If Not And Unload g_Tracker
                        If Not (g_Tracker Is Nothing) Then
                            g_Tracker.Close(True)
                            g_Tracker = Nothing
                        End If
                    End If
                    ' Gold-disk builds accept the tracker by pattern: activation "KJ3-" with a
                    ' 16-character connected serial, or activation "DA1-" with a connected serial
                    ' that starts with it. Other builds need an exact match, unless the activation
                    ' serial is "ALL".
                    If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                        Dim TrackerSerialNumberOkay As Boolean = False
                        If (GetTrackerSerialNumber() = "KJ3-" And ProberSerialNumber.Length = 16) _
                         Or (GetTrackerSerialNumber() = "DA1-" And ProberSerialNumber.Substring(0, 4) = GetTrackerSerialNumber()) Then
                            TrackerSerialNumberOkay = True
                        End If
                        If TrackerSerialNumberOkay = False Then
                            DisplayMessage("Tracker (" & g_OptHardware(0) & ") and Scanner (" & g_OptHardware(1) & ") Connected to Port (" & TrackerPort(ConvertToInteger(g_OptHardware(4))) & ") Not Connected. Use the Tracker that the software was activated for." & vbLf, MsgBoxStyle.OkOnly, "Incorrect Tracker serial number: " & "[" & ProberSerialNumber & "] activated for [" & GetTrackerSerialNumber() & "XXXXX]", False)
                            If Not g_Tracker Is Nothing Then
                                g_Tracker.Close(True)
                                g_Tracker = Nothing
                            End If
                        End If
                    Else
                        If (GetTrackerSerialNumber() <> ProberSerialNumber) And (GetTrackerSerialNumber() <> "ALL") Then
                            DisplayMessage("Tracker (" & g_OptHardware(0) & ") and Scanner (" & g_OptHardware(1) & ") Connected to Port (" & TrackerPort(ConvertToInteger(g_OptHardware(4))) & ") Not Connected. Use the Tracker that the software was activated for." & vbLf, MsgBoxStyle.OkOnly, "Incorrect Tracker serial number: " & "[" & ProberSerialNumber & "] activated for [" & GetTrackerSerialNumber() & "]", False)
                            If Not g_Tracker Is Nothing Then
                                g_Tracker.Close(True)
                                g_Tracker = Nothing
                            End If
                        End If
                    End If
                End If
            Else
                ' An empty tracker entry is always treated as invalid hardware, whatever
                ' InitTracker returned.
                DisplayMessage("Invalid Tracker and/or Invalid Scanner Connected to Port (" & TrackerPort(ConvertToInteger(g_OptHardware(4))) & ") Not Connected. Use the Tracker that the software was activated for." & vbLf, MsgBoxStyle.OkOnly, "Invalid Tracker or Scanner", False)
                If Not g_Tracker Is Nothing Then
                    g_Tracker.Close(True)
                    g_Tracker = Nothing
                End If
            End If

            ' With no prober activation, the prober and both cameras are closed, and the range and
            ' serial tests below then find g_Prober already Nothing.
            If ProberInitStatus Then
                ShowLoadStatus("Verifying Prober Serial Number...")
                If GetProberActivationMode() = ActivationMode.None Then
                    If Not (g_Prober Is Nothing) Then
                        g_Prober.Close()
                        g_Prober = Nothing
                    End If
                    If Not (g_Camera Is Nothing) Then
                        g_Camera.Deactivate()
                        g_Camera.Close()
                        g_Camera = Nothing
                    End If
                    If Not (g_Camera2 Is Nothing) Then
                        g_Camera2.Deactivate()
                        g_Camera2.Close()
                        g_Camera2 = Nothing
                    End If
                End If
                ' The selected prober index must fall inside the Prober list. Indexes 1 to 3 skip
                ' the serial comparison; above 3, the activated serial must equal the text
                ' InitProber left in ProberErrorMsg, or be "ALL".
                If ConvertToInteger(g_OptHardware(2)) < Prober.Length Then
                    If ConvertToInteger(g_OptHardware(2)) > 3 Then
                        If GetProberSerialNumber() <> ProberErrorMsg And GetProberSerialNumber() <> "ALL" Then
                            If Not (g_Prober Is Nothing) Then
                                DisplayMessage(ProberWarning & " Prober (" & Prober(ConvertToInteger(g_OptHardware(2))) & ") connected to port (" & ProberSerialPort(ConvertToInteger(g_OptHardware(5))) & ") " & vbLf & vbCr & "Use the Prober the software is activated for.", MsgBoxStyle.Critical, "Incorrect Prober Serial Number: " & "[" & ProberErrorMsg & "] Activated for [" & GetProberSerialNumber() & "]", False)
                                Call g_Prober.Close()
                                g_Prober = Nothing
                            End If
                            ' Cameras are deactivated before being closed, and they are released
                            ' together with the prober, so no camera stays open without one.
                            If Not (g_Camera Is Nothing) Then
                                g_Camera.Deactivate()
                                g_Camera.Close()
                                g_Camera = Nothing
                            End If
                            If Not (g_Camera2 Is Nothing) Then
                                g_Camera2.Deactivate()
                                g_Camera2.Close()
                                g_Camera2 = Nothing
                            End If
                        End If
                    End If
                Else
                    DisplayMessage("Invalid Prober connected to port (" & ProberSerialPort(ConvertToInteger(g_OptHardware(5))) & ") " & vbLf & vbCr & "Use the Prober the software is activated for.", MsgBoxStyle.Critical, "Incorrect Prober Serial Number: " & "[" & ProberErrorMsg & "] Activated for [" & GetProberSerialNumber() & "]", False)
                    If Not (g_Prober Is Nothing) Then
                        g_Prober.Close()
                        g_Prober = Nothing
                    End If
                    If Not (g_Camera Is Nothing) Then
                        g_Camera.Deactivate()
                        g_Camera.Close()
                        g_Camera = Nothing
                    End If
                    If Not (g_Camera2 Is Nothing) Then
                        g_Camera2.Deactivate()
                        g_Camera2.Close()
                        g_Camera2 = Nothing
                    End If
                End If

                ' Homing happens only for a prober that passed every check. The confirmation is
                ' skipped in Control mode, and choosing Cancel closes the splash and aborts
                ' startup.
                If Not (g_Prober Is Nothing) Then
                    If g_SoftwareMode <> SoftwareMode.Control Then
                        If DisplayMessage("The Prober is about to move home. Make sure nothing is obstructing its path.", MsgBoxStyle.OkCancel, "Initialize Prober", False) = MsgBoxResult.Cancel Then
                            frmSplash.Close()
                            frmSplash.Dispose()
                            Return False
                        End If
                    End If
                    ShowLoadStatus("Moving Prober Home...")
                    ' A non-zero error from homing or from the correction steps is shown but does
                    ' not stop startup; the correction steps reuse hardware entries 7, 7 and 22,
                    ' the same values given to InitProber.
                    ProberError = g_Prober.InitXYHome
                    If ProberError Then DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.OkOnly, "Connect Hardware", True)
                    ProberError = g_Prober.SetCorrectionSteps(ConvertToInteger(g_OptHardware(7)), ConvertToInteger(g_OptHardware(7)), ConvertToInteger(g_OptHardware(22)))
                    If ProberError Then DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Init Home", True)

                    ' SetAccuracy reports failure as False and uses hardware entries 25 and 26,
                    ' also given to InitProber; a failure only shows a message.
                    If Not g_Prober.SetAccuracy(ConvertToInteger(g_OptHardware(25)), ConvertToInteger(g_OptHardware(26))) Then DisplayMessage("Set Accuracy Error", MsgBoxStyle.OkOnly, "Startup", True)
                End If
            End If

            ' The splash stays open here; the caller is expected to build the main window after a
            ' True result.
            ShowLoadStatus("Creating Main Window ...")
            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Waits up to two seconds for mApp and releases it only when the wait succeeded. A timeout
    ''' leaves IsLocked False, so no release is attempted.
    ''' </summary>
    Public Sub CloseDown()
        Dim IsLocked As Boolean

        Try

            IsLocked = mApp.WaitOne(2000)
            If IsLocked Then mApp.ReleaseMutex()
        Finally
            If Not mApp Is Nothing And IsLocked Then
                mApp.ReleaseMutex()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The module's application mutex; Startup creates it, and CloseDown acquires and releases it.
    ''' </summary>
    Private mApp As System.Threading.Mutex
    ''' <summary>
    ''' Set by ParseCmdArgs from positional arguments in order; each is cleared at the start of
    ''' parsing and stays Nothing when too few positional arguments are given.
    ''' </summary>
    Public g_ArgBoard, g_ArgSequence, g_ArgComponent As String
End Module
