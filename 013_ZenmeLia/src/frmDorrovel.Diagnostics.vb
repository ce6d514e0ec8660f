Imports System.Math
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Net.Mail
Imports XtremeCommandBars
Imports XtremeDockingPane

Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Imports System.Environment
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime

Imports ZenmeLia.ModDeclarations
Imports ZenmeLia.ModGlobal
Imports TaltaRio
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region "Dorrovel Menu Item Click Events"

#Region "Help"

    ''' <summary>
    ''' Opens the model 30 tutorial from the Documents folder under the application's startup path.
    ''' </summary>
    Private Sub mnuHelpTutorialsWorkstation30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialsWorkstation30.Click

        Try

            DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial Model 30.PDF")

        Catch ex As Exception

            ' Every exception from showing the document leads to the same message about installing
            ' a PDF viewer, whatever the real cause was.
            DisplayMessage("Install Acrobat Reader to display the Workstation Tutorial Model 30", MsgBoxStyle.OkOnly, "Workstation Tutorial", True)
        End Try

    End Sub


#End Region

#Region "Signature"

    ''' <summary>
    ''' Reads the scan time held by the signature form. If that read throws, the exception is shown
    ''' and the function returns the default DateTime value, because the return variable is never
    ''' assigned.
    ''' </summary>
    Public Function GetScanDateTime() As DateTime

        Try

            GetScanDateTime = m_SignatureForm.m_ScanDateTime

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Reads the sequence scan id held by the signature form; if the read throws, the exception is
    ''' shown and "0" is returned instead.
    ''' </summary>
    Public Function GetSequenceScanId() As String

        Try

            Return m_SignatureForm.m_SeqScanId

        Catch ex As Exception
            DisplayException(ex)

        End Try

        Return "0"

    End Function

#End Region

#Region "Tools"

    ''' <summary>
    ''' Runs the diagnostics program for external tester 1. The order is: find the program in the
    ''' registry, cut the scan Z motor power and route the tracker on a two-head prober, close the
    ''' tester if this program holds it so the diagnostics can use it, launch the program, then
    ''' reopen the tester. The handlers for testers 2 to 4 repeat these steps.
    ''' </summary>
    Private Sub mnuToolsMaintenanceExternal1Diagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceExternal1Diagnostics.Click

        Dim sDiagPath As String = ""
        Dim sDiagExe As String = ""
        Dim sExePath As String = ""
        Dim sExeFile As String = ""
        Dim bExternalDisabled As Boolean = False

        Try

            If Not g_External Is Nothing Then

                ' "X" is the default passed to GetRegKey, so it marks a missing Path or Exe entry.
                ' Both keys are read under the tester's configured system name.
                sExePath = GetRegKey("Path", "X", g_ExternalSystemNames(0), Nothing)
                sExeFile = GetRegKey("Exe", "X", g_ExternalSystemNames(0), Nothing)
                ' Leaving here happens before the motor power is touched, so nothing has to be
                ' restored.
                If sExePath = "X" Or sExeFile = "X" Then
                    DisplayMessage("Diagnostics Not Implemented for " & g_ExternalSystemNames(0), MsgBoxStyle.OkOnly, "Maintenance", True)
                    Exit Sub
                End If

                Dim arrSplit() As String
                Dim iRetVal As Integer
                arrSplit = Split(g_Defaults.GetHardwareDefaults, vbTab)

                ' On a two-head prober the scan Z motors are powered down first. The tracker is
                ' then routed as system 1 with the default arguments (channel A, Z1 signal on, no
                ' pulse), and only when a prober object exists.
                If IsTwoHeadProber() Then
                    DoScanZMotorPower(False)
                    If Not g_Prober Is Nothing Then
                        iRetVal = SetTHPTrackerConnection(1)
                    End If
                End If

                ' Only a tester this program had opened is closed. bExternalDisabled records this
                ' so that the same tester is reopened afterwards.
                If g_External.GetInit(1) Then
                    bExternalDisabled = True
                    g_External.Close(1)
                End If

                ' The full path is the folder, a backslash and the file name. A missing folder and
                ' a missing file give separate messages that show the path that was looked for.
                If Directory.Exists(sExePath) Then
                    sDiagPath = sExePath & "\" & sExeFile

                    If File.Exists(sDiagPath) Then
                        DoShellCmd(sDiagPath)
                    Else
                        DisplayMessage("Diagnostics File: " & sDiagPath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", True)
                    End If
                Else
                    DisplayMessage("Diagnostics Path: " & sExePath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", True)
                End If

                ' Reopens tester 1 with option entries 0, 1 and 3. Entry 2 is the connection kind
                ' that SetTHPTrackerConnection reads, and it is not passed to Init.
                If bExternalDisabled Then g_External.Init(1, g_OptExternal1(1), g_OptExternal1(0), g_OptExternal1(3))

            End If

        Catch ex As Exception

            DisplayException(ex)

        End Try

        ' This sits outside the Try, so Z motor power returns on a two-head prober even when a
        ' step above threw and was caught.
        If IsTwoHeadProber() Then
            DoScanZMotorPower(True)
        End If

    End Sub

    ''' <summary>
    ''' Same sequence as the tester 1 handler, for tester 2. It uses system name entry 1, tester
    ''' index 2 and the g_OptExternal2 options.
    ''' </summary>
    Private Sub mnuToolsMaintenanceExternal2Diagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceExternal2Diagnostics.Click

        Dim sDiagPath As String = ""
        Dim sDiagExe As String = ""
        Dim sExePath As String = ""
        Dim sExeFile As String = ""
        Dim bExternalDisabled As Boolean = False

        Try

            If Not g_External Is Nothing Then

                sExePath = GetRegKey("Path", "X", g_ExternalSystemNames(1), Nothing)
                sExeFile = GetRegKey("Exe", "X", g_ExternalSystemNames(1), Nothing)
                If sExePath = "X" Or sExeFile = "X" Then
                    DisplayMessage("Diagnostics Not Implemented for " & g_ExternalSystemNames(1), MsgBoxStyle.OkOnly, "Maintenance", False)
                    Exit Sub
                End If

                Dim arrSplit() As String
                Dim iRetVal As Integer
                arrSplit = Split(g_Defaults.GetHardwareDefaults, vbTab)

                If IsTwoHeadProber() Then
                    DoScanZMotorPower(False)
                    If Not g_Prober Is Nothing Then
                        iRetVal = SetTHPTrackerConnection(1)
                    End If
                End If

                If g_External.GetInit(2) Then
                    bExternalDisabled = True
                    g_External.Close(2)
                End If

                If Directory.Exists(sExePath) Then
                    sDiagPath = sExePath & "\" & sExeFile

                    If File.Exists(sDiagPath) Then
                        DoShellCmd(sDiagPath)
                    Else
                        DisplayMessage("Diagnostics File: " & sDiagPath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                    End If
                Else
                    DisplayMessage("Diagnostics Path: " & sExePath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                End If

                If bExternalDisabled Then g_External.Init(2, g_OptExternal2(1), g_OptExternal2(0), g_OptExternal2(3))

            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        If IsTwoHeadProber() Then
            DoScanZMotorPower(True)
        End If

    End Sub

    ''' <summary>
    ''' Same sequence for tester 3, using system name entry 2, tester index 3 and the g_OptExternal3
    ''' options.
    ''' </summary>
    Private Sub mnuToolsMaintenanceExternal3Diagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceExternal3Diagnostics.Click

        Dim sDiagPath As String = ""
        Dim sDiagExe As String = ""
        Dim sExePath As String = ""
        Dim sExeFile As String = ""
        Dim bExternalDisabled As Boolean = False

        Try

            If Not g_External Is Nothing Then

                sExePath = GetRegKey("Path", "X", g_ExternalSystemNames(2), Nothing)
                sExeFile = GetRegKey("Exe", "X", g_ExternalSystemNames(2), Nothing)
                If sExePath = "X" Or sExeFile = "X" Then
                    DisplayMessage("Diagnostics Not Implemented for " & g_ExternalSystemNames(2), MsgBoxStyle.OkOnly, "Maintenance", False)
                    Exit Sub
                End If

                Dim arrSplit() As String
                Dim iRetVal As Integer
                arrSplit = Split(g_Defaults.GetHardwareDefaults, vbTab)

                If IsTwoHeadProber() Then
                    DoScanZMotorPower(False)
                    If Not g_Prober Is Nothing Then
                        iRetVal = SetTHPTrackerConnection(1)
                    End If
                End If

                If g_External.GetInit(3) Then
                    bExternalDisabled = True
                    g_External.Close(3)
                End If

                If Directory.Exists(sExePath) Then
                    sDiagPath = sExePath & "\" & sExeFile

                    If File.Exists(sDiagPath) Then
                        DoShellCmd(sDiagPath)
                    Else
                        DisplayMessage("Diagnostics File: " & sDiagPath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                    End If
                Else
                    DisplayMessage("Diagnostics Path: " & sExePath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                End If

                If bExternalDisabled Then g_External.Init(3, g_OptExternal3(1), g_OptExternal3(0), g_OptExternal3(3))

            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        If IsTwoHeadProber() Then
            DoScanZMotorPower(True)
        End If

    End Sub

    ''' <summary>
    ''' Same sequence for tester 4, using system name entry 3, tester index 4 and the g_OptExternal4
    ''' options.
    ''' </summary>
    Private Sub mnuToolsMaintenanceExternal4Diagnostics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceExternal4Diagnostics.Click

        Dim sDiagPath As String = ""
        Dim sDiagExe As String = ""
        Dim sExePath As String = ""
        Dim sExeFile As String = ""
        Dim bExternalDisabled As Boolean = False

        Try

            If Not g_External Is Nothing Then

                sExePath = GetRegKey("Path", "X", g_ExternalSystemNames(3), Nothing)
                sExeFile = GetRegKey("Exe", "X", g_ExternalSystemNames(3), Nothing)
                If sExePath = "X" Or sExeFile = "X" Then
                    DisplayMessage("Diagnostics Not Implemented for " & g_ExternalSystemNames(3), MsgBoxStyle.OkOnly, "Maintenance", False)
                    Exit Sub
                End If

                Dim arrSplit() As String
                Dim iRetVal As Integer
                arrSplit = Split(g_Defaults.GetHardwareDefaults, vbTab)

                If IsTwoHeadProber() Then
                    DoScanZMotorPower(False)
                    If Not g_Prober Is Nothing Then
                        iRetVal = SetTHPTrackerConnection(1)
                    End If
                End If

                If g_External.GetInit(4) Then
                    bExternalDisabled = True
                    g_External.Close(4)
                End If

                If Directory.Exists(sExePath) Then
                    sDiagPath = sExePath & "\" & sExeFile

                    If File.Exists(sDiagPath) Then
                        DoShellCmd(sDiagPath)
                    Else
                        DisplayMessage("Diagnostics File: " & sDiagPath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                    End If
                Else
                    DisplayMessage("Diagnostics Path: " & sExePath & " Not Found", MsgBoxStyle.OkOnly, "Maintenance", False)
                End If

                If bExternalDisabled Then g_External.Init(4, g_OptExternal4(1), g_OptExternal4(0), g_OptExternal4(3))

            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        If IsTwoHeadProber() Then
            DoScanZMotorPower(True)
        End If

    End Sub

    ''' <summary>
    ''' Applies one range's hardware setup for a pin. When the range names a tester, the tracker
    ''' routing is set for that tester's system, and then the 24 V and 5 V drive outputs are set for
    ''' both Z heads. The return value is a non-zero prober error code when any drive call fails,
    ''' else 0. Failed codes are also shown to the user, and an exception leaves the
    ''' result at 0.
    ''' </summary>
    Public Function SetTHPSettings(ByVal drPin As DataRow, ByVal drRange As DataRow) As Integer

        Dim bChannelA As Boolean = False
        Dim bUsePulse As Boolean
        Dim bZ1Pulse As Boolean
        Dim bZ1Signal As Boolean = False
        Dim eProberErr As Prober.ProberError
        Dim sTester As String = ""
        Dim iSystemNumber As Integer
        Dim iExtraInteger As Integer

        Try

            ' Channel A is selected only when the pin's Channel column is exactly "A". Any other
            ' value, including empty, gives channel B routing.
            If ConvertToString(drPin("Channel")) = "A" Then bChannelA = True

            sTester = ConvertToString(drRange("Tester")).Trim
            iSystemNumber = GetRangeSystemNumber(drRange)
            ' When the tester is blank or "Tracker", the current tracker routing is left as it is
            ' and only the drive outputs below change. Any other tester name sends its system
            ' number to GetSystemNumber and sets the routing for that one system.
            If ConvertToString(drRange("Tester")) <> "" And ConvertToString(drRange("Tester")) <> "Tracker" Then
                'Just use the Connection and VFG settings for the selected tester
                sTester = ConvertToString(drRange("Tester")).Trim
                iSystemNumber = GetSystemNumber(sTester)
                iExtraInteger = ConvertToInteger(drPin("ExtraInteger"))

                ' ExtraInteger picks the pulse mode. For example, 1 turns on both pulse use and
                ' the Z1 pulse source, while 2 turns on pulse use without the Z1 pulse source.
                ' Values outside 0 to 2 leave both flags False, the same as 0.
                Select Case iExtraInteger
                    Case 0 'Float
                        bUsePulse = False  'Use Dorrovel or External Sweep
                        bZ1Pulse = False   'Use no Z1Pulse
                    Case 1 'Pulse
                        bUsePulse = True  'Use the Pulse
                        bZ1Pulse = True   'Use Z1Pulse source
                    Case 2 'Sweep
                        bUsePulse = True  'Use the Pulse
                        bZ1Pulse = False   'Use no Z1Pulse
                End Select

                ' The Z1 signal flag from the pin goes to SetTHPTrackerConnection together with
                ' the channel and pulse flags. That method can still override pulse use, depending
                ' on the system's connection kind.
                bZ1Signal = ConvertToBoolean(drPin("Z1Signal"))

                'set only the connections for the one system
                SetTHPTrackerConnection(iSystemNumber, bChannelA, bZ1Signal, bUsePulse, bZ1Pulse)
            End If

            '24V Drive
            eProberErr = g_Prober.DriveEnable24V(1, ConvertToBoolean(drRange("Z124VDrive1")), ConvertToBoolean(drRange("Z124VDrive2")), ConvertToBoolean(drRange("Z124VDrive3")), ConvertToBoolean(drRange("Z124VDrive4")))
            ' A failed drive call shows the prober's message for that code. The method then goes
            ' on to the next drive call instead of stopping.
            If eProberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(eProberErr), MsgBoxStyle.OkOnly, "Set Z1 24V Drive", True) : SetTHPSettings = eProberErr

            '5V Drive
            eProberErr = g_Prober.DriveEnable5V(1, ConvertToBoolean(drRange("Z15VDrive1")), ConvertToBoolean(drRange("Z15VDrive2")), ConvertToBoolean(drRange("Z15VDrive3")), ConvertToBoolean(drRange("Z15VDrive4")))
            If eProberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(eProberErr), MsgBoxStyle.OkOnly, "Set Z1 5V Drive", True) : SetTHPSettings = eProberErr

            ' Head 2 gets the same pair of calls, taking its four output flags from the Z224VDrive
            ' and Z25VDrive columns of the range.
            eProberErr = g_Prober.DriveEnable24V(2, ConvertToBoolean(drRange("Z224VDrive1")), ConvertToBoolean(drRange("Z224VDrive2")), ConvertToBoolean(drRange("Z224VDrive3")), ConvertToBoolean(drRange("Z224VDrive4")))
            If eProberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(eProberErr), MsgBoxStyle.OkOnly, "Set Z2 24V Drive", True) : SetTHPSettings = eProberErr

            '5V Drive
            eProberErr = g_Prober.DriveEnable5V(2, ConvertToBoolean(drRange("Z25VDrive1")), ConvertToBoolean(drRange("Z25VDrive2")), ConvertToBoolean(drRange("Z25VDrive3")), ConvertToBoolean(drRange("Z25VDrive4")))
            If eProberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(eProberErr), MsgBoxStyle.OkOnly, "Set Z2 5V Drive", True)

            ' A failure on an earlier head or voltage still reaches the caller when the last
            ' call succeeds.
            If SetTHPSettings = 0 Then SetTHPSettings = eProberErr

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Turns a system's configured connection kind (entry 2 of its external options) into tracker
    ''' source flags and sends them in one TrackerConnection call. The return value is the prober
    ''' error code, 0 on success, and also 0 when an exception is caught.
    ''' </summary>
    Public Function SetTHPTrackerConnection(ByVal iSystemNumber As Integer, Optional ByVal bChannelA As Boolean = True, Optional ByVal bZ1Signal As Boolean = True, Optional ByVal bUsePulse As Boolean = False, Optional ByVal bZ1Pulse As Boolean = False) As Integer

        Dim bDMMSrc As Boolean = False
        Dim bPulseSrc As Boolean
        Dim bOSCSrc As Boolean = False
        Dim bUsePulseSrc As Boolean = False
        bPulseSrc = False
        Dim eProberErr As Prober.ProberError
        Dim sConnect As String = ""

        Try

            ' Model 30 and Model 18 hardware start with the pulse source on. That starting value
            ' only remains when the connection kind matches none of the four cases below, for
            ' example "None".
            If g_HardwareUsed = enumHardware.Model30 Or g_HardwareUsed = enumHardware.Model18 Then bPulseSrc = True

            ' System numbers 1 to 4 select the four external option arrays. Any other number, such
            ' as 0, gives "None", so all sources stay off except the model-dependent pulse source.
            Select Case iSystemNumber
                Case 1
                    sConnect = g_OptExternal1(2)
                Case 2
                    sConnect = g_OptExternal2(2)
                Case 3
                    sConnect = g_OptExternal3(2)
                Case 4
                    sConnect = g_OptExternal4(2)
                Case Else
                    sConnect = "None"
            End Select

            ' Each connection kind sets all four source flags, so the result does not depend on
            ' the starting values. For example, system 2 with "DMM" turns the DMM source on and
            ' the pulse and OSC sources off. Pulse use is forced off even when the caller asked
            ' for it.
            If sConnect = "Internal" Then
                bPulseSrc = True : bDMMSrc = False : bOSCSrc = False : bUsePulseSrc = bUsePulse
            End If
            'External connection with Z1Pulse and the option to use the Pulse.
            If sConnect = "External" Then
                bPulseSrc = False : bDMMSrc = False : bOSCSrc = False : bUsePulseSrc = bUsePulse
            End If
            If sConnect = "DMM" Then
                'Uses the DMM, no pulse
                bPulseSrc = False : bDMMSrc = True : bOSCSrc = False : bUsePulseSrc = False
            End If
            If sConnect = "OSC" Then
                'Uses the OSC, no pulse
                bPulseSrc = False : bDMMSrc = False : bOSCSrc = True : bUsePulseSrc = False
            End If

            ' The two final TrackerConnection arguments are always False from this method.
            eProberErr = g_Prober.TrackerConnection(bPulseSrc, bChannelA, bZ1Signal, bUsePulseSrc, bZ1Pulse, bDMMSrc, bOSCSrc, False, False)
            If eProberErr <> 0 Then DisplayMessage(g_Prober.ErrorMessage(eProberErr), MsgBoxStyle.OkOnly, "Set Tracker Connections", True)

            SetTHPTrackerConnection = eProberErr

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

#Region "Prober"            'enables global reference to Prober form

    ''' <summary>
    ''' Calls ClearOffset through the FormProber type rather than through the m_ProberForm instance.
    ''' </summary>
    Public Sub ClearProberOffset()

        FormProber.ClearOffset()

    End Sub

    ''' <summary>
    ''' Passes both flags unchanged to ResetOffset, again through the FormProber type.
    ''' </summary>
    Public Sub ResetProberOffset(ByVal bFloatProberPane As Boolean, ByVal bResetAll As Boolean)

        FormProber.ResetOffset(bFloatProberPane, bResetAll)

    End Sub

#End Region

#Region "Tree"

    ''' <summary>
    ''' Forwards to the tree form; an exception is shown to the user instead of being passed to the
    ''' caller.
    ''' </summary>
    Public Sub ClearComponentUp()

        Try

            m_TreeForm.ClearComponentUp()

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

#End Region

#Region "Exe"

    ''' <summary>
    ''' Opens the support forum page with the shell "open" verb, so the system's default handler for
    ''' the address is used. Failures go to the exception dialog.
    ''' </summary>
    Private Sub mnuHelpDorrovelSupportForum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpDorrovelSupportForum.Click

        Try

            ShellExecute(0, "open", "http://www.support-forum.example/forum", "", "", 1)

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Launches the camera vendor's capture tool. With no camera open, the tool is simply started.
    ''' Otherwise both cameras are deactivated and closed first, so the tool can take the device.
    ''' The tool is then launched, and the main camera is reinitialised into the prober form's
    ''' camera panel using hardware option 3 (connection) and option 33 (horizontal flip).
    ''' </summary>
    Private Sub mnuToolsMaintenanceDFKCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceDFKCamera.Click

        Try

            Dim sPath As String = If(Environment.Is64BitOperatingSystem, "c:\Program Files (x86)\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe", "c:\Program Files\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe")

            ' The install check and the launch below pick the x86 Program Files folder or the
            ' plain Program Files folder depending on whether the operating system
            ' is 64-bit.
            If System.IO.File.Exists(sPath) Then
                If g_Camera Is Nothing Then   'Allows camera to be used by other applications
                    If Environment.Is64BitOperatingSystem = True Then
                        DoShellCmd("c:\Program Files (x86)\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe")
                    Else
                        DoShellCmd("c:\Program Files\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe")
                    End If
                    Exit Sub
                End If
                'set the flag to close the Camera
                g_Camera.Deactivate()
                g_Camera.Close()
                ' Setting the global to Nothing marks the camera as released for the rest of the
                ' program until InitCamera runs again.
                g_Camera = Nothing

                'this camera2 is not used so close as well.
                If Not g_Camera2 Is Nothing Then
                    g_Camera2.Deactivate()
                    g_Camera2.Close()
                    g_Camera2 = Nothing
                End If

                If Environment.Is64BitOperatingSystem = True Then
                    DoShellCmd("c:\Program Files (x86)\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe")
                Else
                    DoShellCmd("c:\Program Files\The Imaging Source Europe GmbH\IC Capture 2.4\IC Capture.exe")
                End If

                ' reinitialize the DFK camera
                Dim sCameraConnection As String = g_OptHardware(3)
                Dim bHorizontalFlip As Boolean = ConvertToBoolean(g_OptHardware(33))

                InitCamera(sCameraConnection, bHorizontalFlip, m_ProberForm.PanelCamera, False)
            Else
                DisplayMessage("DFK Camera application not installed. From the ZenmeLia 4.3 folder or the install DVD go to the DFK USB Camera folder and run setup_iccapture_2.4.642.2631.en_US.exe", MsgBoxStyle.OkOnly, "DFFK Camera Maintenance", False)
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same release, launch and reinitialise sequence for the second capture tool. The x86 Program
    ''' Files folder is tried first, then the plain Program Files folder, and a message is shown
    ''' only when neither has the executable.
    ''' </summary>
    Private Sub mnuToolsMaintenancePixelinkCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenancePixelinkCamera.Click

        Try

            Dim sPath As String = "C:\Program Files (x86)\PixeLINK\PixeLINK Capture\GarviRia.exe"
            If System.IO.File.Exists(sPath) Then
                If g_Camera Is Nothing Then
                    DoShellCmd("C:\Program Files (x86)\PixeLINK\PixeLINK Capture\GarviRia.exe")
                    Exit Sub
                End If
                'set the flag to close the Camera
                g_Camera.Deactivate()
                g_Camera.Close()
                g_Camera = Nothing

                'this camera2 is not used so close as well.
                If Not g_Camera2 Is Nothing Then
                    g_Camera2.Deactivate()
                    g_Camera2.Close()
                    g_Camera2 = Nothing
                End If
                DoShellCmd("C:\Program Files (x86)\PixeLINK\PixeLINK Capture\GarviRia.exe")

                ' reinitialize the Pixelink camera
                Dim sCameraConnection As String = g_OptHardware(3)
                Dim bHorizontalFlip As Boolean = ConvertToBoolean(g_OptHardware(33))

                InitCamera(sCameraConnection, bHorizontalFlip, m_ProberForm.PanelCamera, False)
            Else
                ' Fallback location. It goes through the same camera release and reinitialisation
                ' steps as the branch above.
                Dim sPath64 As String = "C:\Program Files\PixeLINK\PixeLINK Capture\GarviRia.exe"
                If System.IO.File.Exists(sPath64) Then
                    If g_Camera Is Nothing Then
                        DoShellCmd("C:\Program Files\PixeLINK\PixeLINK Capture\GarviRia.exe")
                        Exit Sub
                    End If
                    'set the flag to close the Camera
                    g_Camera.Deactivate()
                    g_Camera.Close()
                    g_Camera = Nothing

                    'this camera2 is not used so close as well.
                    If Not g_Camera2 Is Nothing Then
                        g_Camera2.Deactivate()
                        g_Camera2.Close()
                        g_Camera2 = Nothing
                    End If
                    DoShellCmd("C:\Program Files\PixeLINK\PixeLINK Capture\GarviRia.exe")

                    ' reinitialize the Pixelink camera
                    Dim sCameraConnection As String = g_OptHardware(3)
                    Dim bHorizontalFlip As Boolean = ConvertToBoolean(g_OptHardware(33))

                    InitCamera(sCameraConnection, bHorizontalFlip, m_ProberForm.PanelCamera, False)
                Else
                    DisplayMessage("Pixelink Camera application not installed. From the ZenmeLia 4.3 folder or the install DVD go to the Pixelink Camera folder and run GarviRia.exe", MsgBoxStyle.OkOnly, "Pixelink Camera Maintenance", False)
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

#End Region

#Region "Prober Connection"

    Private Sub mnuActionsProberDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuActionsProberDisable.Click

        ProberDisableEnable()

    End Sub

    ''' <summary>
    ''' Toggles the prober connection, using the menu caption as the state: "&amp;Prober Disconnect"
    ''' means the prober is connected now. Both branches end with homing through the prober form and
    ''' a refresh of the prober pane and its title.
    ''' </summary>
    Private Sub ProberDisableEnable()

        Try
            Dim iOK As Integer
            Dim sHardware() As String = g_OptHardware
            Dim bResult As Boolean

            If mnuActionsProberDisable.Text = "&Prober Disconnect" Then

                SetStatusMessage("Disconnecting Prober", False)

                'disconnect the prober
                If Not g_Prober Is Nothing Then
                    g_Prober.Close()
                    g_Prober = Nothing
                Else
                    DisplayMessage("Prober is not connected!", MsgBoxStyle.OkOnly, "Disconnect Prober", False)
                End If

                ' The caption changes to Connect even when no prober was connected, so the next
                ' click always tries to connect.
                mnuActionsProberDisable.Text = "&Prober Connect"

                'turn off alignment
                ClearAlignment()

                SetStatusMessage("", False)

            Else

                SetStatusMessage("Connecting Prober", False)

                Dim sProberSerialNumber As String = Activation.GetProberSerialNumber()
                ' The camera type comes from hardware option 34. It is replaced by the fixed name
                ' in the check below when the connection string in option 3 starts with that name.
                Dim sCameraType As String = g_OptHardware(34)                          'just use type, not driver connection
                ' The length check stops Substring(0, 8) from throwing on connection strings
                ' shorter than eight characters.
                If g_OptHardware(3).Length >= 8 Then
                    If g_OptHardware(3).Substring(0, 8) = "Pixelink" Then
                        sCameraType = "Pixelink"
                    End If
                End If
                ' All InitProber arguments are taken by position from the hardware option array,
                ' with flags and numbers converted from their string form. The caption switches to
                ' Disconnect once the call returns, only when iOK is 0 (connected).
                iOK = InitProber(sHardware(2), sHardware(5), sHardware(7), sHardware(22), ConvertToBoolean(sHardware(17)), ConvertToBoolean(sHardware(19)), ConvertToBoolean(sHardware(20)), ConvertToBoolean(sHardware(21)), sHardware(23), sHardware(24), sHardware(25), sHardware(26), sProberSerialNumber, sHardware(0), ConvertToBoolean(sHardware(29)), sHardware(3), ConvertToInteger(sHardware(32)), True, ConvertToBoolean(sHardware(31)), sCameraType, "")
                If iOK = 0 Then mnuActionsProberDisable.Text = "&Prober Disconnect"

                SetStatusMessage("", False)

            End If

            ' Homing runs after either branch. A False result ends the method before the pane is
            ' refreshed and its title is reset.
            bResult = m_ProberForm.ProberInitHome(True, True)
            If bResult = False Then Exit Sub
            UpdateProberPane(True, False)
            If Not m_ProberWnd Is Nothing Then
                m_ProberWnd.Title = m_ProberForm.SetFormTitle(False)
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub
#End Region

#End Region

#End Region

#Region "Alignment Functionality"

    ''' <summary>
    ''' Returns the tree form's answer and pin count. It returns False if the tree form throws, and
    ''' in that case the ByRef count stays as it was at the moment of the throw.
    ''' </summary>
    Public Function GetNumberOfPins(ByRef iNumberOfPins As Integer) As Boolean

        Try

            GetNumberOfPins = m_TreeForm.GetNumberOfPins(iNumberOfPins)

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Fills the top and bottom pin numbers from the tree form. It returns False when the call
    ''' throws.
    ''' </summary>
    Public Function GetNetPin(ByRef iTopPin As Integer, ByRef iBottomPin As Integer) As Boolean

        Try

            GetNetPin = m_TreeForm.GetNetPin(iTopPin, iBottomPin)

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Fills the pin names string from the tree form. It returns False when the call throws.
    ''' </summary>
    Public Function GetPinNames(ByRef sPinNames As String) As Boolean

        Try

            GetPinNames = m_TreeForm.GetPinNames(sPinNames)

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

#End Region

End Class
