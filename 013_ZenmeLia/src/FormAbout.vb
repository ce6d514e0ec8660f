Imports DorrovelAppDLL

''' <summary>
''' Fills the About dialog once, when it loads, with read-only text taken from the licence functions
''' and from the global g_Prober, g_Tracker and g_External objects. The Load handler builds one
''' string for the enabled-features box from the tracker and prober activation modes and a series of
''' feature flags. It then writes the prober, tracker and external-instrument boxes from whichever
''' of those globals are set. The layout, credits and OK button come from the designer part of the
''' class, and this part only supplies content. Nothing is refreshed while the dialog stays open, so
''' every value reflects the state at the moment the form was loaded.
''' </summary>
Public Class FormAbout


    ''' <summary>
    ''' Runs once per load. Each section is guarded by its own condition (activation mode, feature
    ''' flag, Nothing check or empty serial), so a missing device leaves its box empty. Any
    ''' exception thrown by a getter goes to the single Catch below, and boxes filled before it keep
    ''' their text.
    ''' </summary>
    Private Sub FormAbout_Load(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles MyBase.Load

        ' sVersion holds the whole enabled-features text: tracker licence lines first, then prober
        ' licence lines, then one line per active feature, each ending in a new line.
        Dim sVersion As String
        ' These strings are reused across the prober, tracker and external sections as arguments
        ' that the Query and Get calls fill. They start empty so that an unfilled value reads as
        ' blank rather than Nothing.
        Dim sSerialP As String = ""
        Dim sModelP As String = ""
        Dim sVerP As String = ""
        Dim sCalP As String = ""
        Dim sCalT As String = ""
        Dim sMeterT As String = ""
        Dim sMfg As String = ""
        Try
            ' ProductVersion comes from the running assembly's version attributes, not from any
            ' hardware or licence data.
            lblVersion.Text = "Version : " + Application.ProductVersion
            sVersion = ""
            ' Tracker licence section. ToLongDateString formats each expiry with the current
            ' culture's long date pattern, so the wording and field order of the date depend on
            ' the machine's locale.
            Select Case GetTrackerActivationMode()
                ' In None mode the expiry is still shown, but no serial number is read. Evaluation
                ' below also omits the serial.
                Case ActivationMode.None
                    sVersion = "Old or No Tracker Activation Code Expires: "
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                ' Developer, Tester, GoldDisk and the fallback case put the expiry date on its own
                ' line under the label, while None, Demo and Evaluation keep it on the label's
                ' line.
                Case ActivationMode.Developer
                    sVersion = sVersion + "Tracker Serial Number: " + GetTrackerSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Tracker Developer Mode Expires: " + ControlChars.NewLine
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Demo
                    sVersion = sVersion + "Tracker Serial Number: " + GetTrackerSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Tracker Demo Mode Expires: "
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Evaluation
                    sVersion = sVersion + "Tracker Evaluation Mode Expires: "
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Tester
                    sVersion = sVersion + "Tracker Serial Number: " + GetTrackerSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Tracker Tester Mode Expires: " + ControlChars.NewLine
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                ' GoldDisk is reported to the user as MTR mode.
                Case ActivationMode.GoldDisk
                    sVersion = sVersion + "Tracker Serial Number: " + GetTrackerSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Tracker MTR Mode Expires: " + ControlChars.NewLine
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
                ' Any mode not matched above falls here and shows the serial and expiry under an
                ' Unknown label.
                Case Else   ' mode premium
                    sVersion = sVersion + "Tracker Serial Number: " + GetTrackerSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Tracker Unknown Mode Expires: " + ControlChars.NewLine
                    sVersion = sVersion + GetTrackerExpirationDate().ToLongDateString() + ControlChars.NewLine
            End Select

            ' Prober licence section. It mirrors the tracker one but reads the prober's mode,
            ' serial and expiry, and its lines follow the tracker lines in the same string.
            Select Case GetProberActivationMode()
                Case ActivationMode.None
                    sVersion = sVersion + "Old or No Prober Activation Code Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Developer
                    sVersion = sVersion + "Prober Serial Number: " + GetProberSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Prober Developer Mode Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Demo
                    sVersion = sVersion + "Prober Serial Number: " + GetProberSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Prober Demo Mode Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Evaluation
                    sVersion = sVersion + "Prober Evaluation Mode Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.Tester
                    sVersion = sVersion + "Prober Serial Number: " + GetProberSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Prober Tester Mode Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case ActivationMode.GoldDisk
                    sVersion = sVersion + "Prober Serial Number: " + GetProberSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Prober MTR Mode Expires: "
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
                Case Else  ' premium mode
                    sVersion = sVersion + "Prober Serial Number: " + GetProberSerialNumber() + ControlChars.NewLine
                    sVersion = sVersion + "Prober Unknown Mode Expires"
                    sVersion = sVersion + GetProberExpirationDate().ToLongDateString() + ControlChars.NewLine
            End Select

            ' Each feature flag is tested independently and in a fixed order, so the box always
            ' lists active features in this sequence, and no flag affects another's line.
            If GetFixed2PinFeature() Then
                sVersion = sVersion + "Prober Fixed 2 Pin Activated" + ControlChars.NewLine

            End If
            If GetVariable2PinFeature() Then
                sVersion = sVersion + "Prober Variable 2 Pin Activated" + ControlChars.NewLine

            End If
            If GetAutoAlignFeature() Then
                sVersion = sVersion + "Auto Align Activated" + ControlChars.NewLine
            End If

            If GetProberSDKFeature() Then
                sVersion = sVersion + "Prober SDK Activated" + ControlChars.NewLine
            End If

            If GetRemoteControlFeature() Then
                sVersion = sVersion + "Remote Control Activated" + ControlChars.NewLine
            End If

            If GetPrototypeFeature() Then
                sVersion = sVersion + "Prototype Activated" + ControlChars.NewLine
            End If

            If GetNFSAFeature() Then
                sVersion = sVersion + "NFSA Activated" + ControlChars.NewLine
            End If

            If GetL3ScopeFeature() Then
                sVersion = sVersion + "L3 Scope Activated" + ControlChars.NewLine
            End If

            If GetNIScopeFeature() Then
                sVersion = sVersion + "NI Scope Activated" + ControlChars.NewLine
            End If

            If GetWorkstationSDKFeature() Then
                sVersion = sVersion + "Workstation SDK Activated" + ControlChars.NewLine
            End If

            ' GetTwoHeadedProberFeature is shown to the user as Access DH/DH2.
            If GetTwoHeadedProberFeature() Then
                sVersion = sVersion + "Access DH/DH2 Activated" + ControlChars.NewLine
            End If

            If GetEMEFeature() Then
                sVersion = sVersion + "EME Activated" + ControlChars.NewLine
            End If

            If GetAccessRFFeature() Then
                sVersion = sVersion + "Access RF Activated" + ControlChars.NewLine
            End If

            ' The box is multi-line and read-only with a vertical scroll bar, so a long feature
            ' list scrolls inside its 88-pixel height instead of growing the form.
            txtActivateFeatures.Text = sVersion

            ' Prober details are written only when g_Prober is set and returns a non-empty serial
            ' number; otherwise txtProberSettings stays blank.
            If Not g_Prober Is Nothing Then

                sSerialP = g_Prober.GetSerialNumber()
                sModelP = g_Prober.GetSerialNumber()
                ' QueryVersion fills sVerP through its argument rather than returning the version.
                g_Prober.QueryVersion(sVerP)
                If sSerialP <> "" Then
                    If sModelP <> "" Then
                        txtProberSettings.Text = "Model: " & sModelP
                    End If
                    txtProberSettings.Text = "Serial Number: " & sSerialP
                    txtProberSettings.Text += ControlChars.NewLine & "Version: " + sVerP
                    ' Numeric getters are joined with &, which converts each value to text using
                    ' the current culture, so decimal separators follow the machine's locale.
                    txtProberSettings.Text += ControlChars.NewLine & "Home X Position: " & g_Prober.GetHomeX()
                    txtProberSettings.Text += ControlChars.NewLine & "Home Y Position: " & g_Prober.GetHomeY()
                    txtProberSettings.Text += ControlChars.NewLine & "Home Z Position: " & g_Prober.GetHomeZ()
                    txtProberSettings.Text += ControlChars.NewLine & "Encoder X Correction: " & g_Prober.GetEncoderXCorrection()
                    txtProberSettings.Text += ControlChars.NewLine & "Encoder Y Correction: " & g_Prober.GetEncoderYCorrection()
                    txtProberSettings.Text += ControlChars.NewLine & "Encoder Z Correction: " & g_Prober.GetEncoderZCorrection()
                    txtProberSettings.Text += ControlChars.NewLine & "Short X Resolution Factor: " & g_Prober.GetShortXResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Short Y Resolution Factor: " & g_Prober.GetShortYResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Long X Resolution Factor: " & g_Prober.GetLongXResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Long Y Resolution Factor: " & g_Prober.GetLongYResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Correction X Resolution Factor: " & g_Prober.GetCorrectionXResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Correction Y Resolution Factor: " & g_Prober.GetCorrectionYResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Z Resolution Factor: " & g_Prober.GetZResolutionFactor()
                    txtProberSettings.Text += ControlChars.NewLine & "Z Resolution Factor: " & g_Prober.GetZResolutionFactor()
                    ' The calibration date is fetched last and appended only when it is non-empty,
                    ' so a prober with no recorded date shows no Calibration Date line at all.
                    g_Prober.GetCalibrationDate(sCalP)
                    If sCalP <> "" Then

                        txtProberSettings.Text += ControlChars.NewLine & "Calibration Date: " & sCalP
                    End If
                End If
            End If
            ' All six tracker queries run before any check, so each is called even when the serial
            ' comes back empty. The box is filled only if sSerialP is non-empty afterwards.
            If Not g_Tracker Is Nothing Then
                g_Tracker.QuerySerialNumber(sSerialP)
                g_Tracker.QueryVersion(sVerP)
                g_Tracker.QueryCalDate(sCalP)
                g_Tracker.QueryCalVerifyDate(sCalT)
                g_Tracker.QueryMeterDate(sMeterT)
                g_Tracker.QueryMfgDate(sMfg)

                If sSerialP <> "" Then
                    txtTrackerSettings.Text = "Serial Number: " & sSerialP
                    txtTrackerSettings.Text += ControlChars.NewLine & "Version: " + sVerP
                    ' The manufacture, hardware-check, alignment and verification dates are shown
                    ' exactly as the tracker returned them, unformatted, and a blank query gives a
                    ' label with nothing after it.
                    txtTrackerSettings.Text += ControlChars.NewLine & "Manufactured Date: " + sMfg
                    txtTrackerSettings.Text += ControlChars.NewLine & "Hardware Check Date: " + sMeterT
                    txtTrackerSettings.Text += ControlChars.NewLine & "Alignment Date: " + sCalP
                    txtTrackerSettings.Text += ControlChars.NewLine & "Alignment Verification Date: " + sCalT

                End If

            End If

            ' g_ExternalSystemNames is zero-based while g_External slots start at 1. Name index 0
            ' pairs with slot 1, index 1 with slot 2, and so on; for example, a name at index 2
            ' leads to every call below using slot 3.
            If Not g_External Is Nothing Then
                ' A slot is reported only when its name is non-empty and a matching licence allows
                ' it. VB's And and Or do not short-circuit, so every feature getter in a condition
                ' is called even when an earlier term already decides the result.
                ' GetWorkstationSDKFeature alone admits this slot whatever its name.
                If Not g_ExternalSystemNames(0) = "" Then
                    'check per feature
                    If (GetNFSAFeature() And g_ExternalSystemNames(0) = "NFSA") Or _
                         (GetAccessRFFeature() And g_ExternalSystemNames(0) = "N9938A") Or _
                         GetWorkstationSDKFeature() Then
                        ' Cleared first so that a serial left over from the prober or tracker
                        ' section cannot appear under this device if GetSerialNumber leaves its
                        ' argument untouched.
                        sSerialP = ""

                        g_External.GetSerialNumber(1, sSerialP)
                        txtExternalSettings.Text = g_External.GetName(1)
                        txtExternalSettings.Text += ControlChars.NewLine & "Serial Number: " + sSerialP
                        txtExternalSettings.Text += ControlChars.NewLine & "Version: " & g_External.GetVersion(1)

                        ' Each Supports call is made for the same slot number as the name and
                        ' serial above it, and ConvertToString turns its result into display text.
                        txtExternalSettings.Text += ControlChars.NewLine & "Image Support: " + ConvertToString(g_External.SupportsImages(1))
                        txtExternalSettings.Text += ControlChars.NewLine & "Reading Support: " + ConvertToString(g_External.SupportsReadings(1))
                        txtExternalSettings.Text += ControlChars.NewLine & "Waveform Support: " + ConvertToString(g_External.SupportsWaveforms(1))

                        ' GetRegKey reads the maintenance Path and Exe entries under the name
                        ' GetName returns for this slot, so a different device name changes which
                        ' entries are read. Bad Path and Bad EXE are passed with each lookup.
                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance Path: " + GetRegKey("Path", "Bad Path", g_External.GetName(1), Nothing)
                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance EXE: " + GetRegKey("Exe", "Bad EXE", g_External.GetName(1), Nothing)
                    End If

                End If


                ' Slot 2 is admitted for an L3 Scope or EME name when the matching feature is on,
                ' or for any name when the Workstation SDK or Prototype feature is active.
                If Not g_ExternalSystemNames(1) = "" Then
                    'check per feature!
                    If (GetL3ScopeFeature() And g_ExternalSystemNames(1) = "L3 Scope") Or _
                    GetWorkstationSDKFeature() Or _
                    (GetEMEFeature() And g_ExternalSystemNames(1) = "EME") Or _
                    GetPrototypeFeature() Then
                        sSerialP = ""

                        g_External.GetSerialNumber(2, sSerialP)
                        txtExternalSettings.Text = g_External.GetName(2)
                        txtExternalSettings.Text += ControlChars.NewLine & "Serial Number: " + sSerialP
                        txtExternalSettings.Text += ControlChars.NewLine & "Version: " & g_External.GetVersion(2)

                        txtExternalSettings.Text += ControlChars.NewLine & "Image Support: " + ConvertToString(g_External.SupportsImages(2))
                        txtExternalSettings.Text += ControlChars.NewLine & "Reading Support: " + ConvertToString(g_External.SupportsReadings(2))
                        txtExternalSettings.Text += ControlChars.NewLine & "Waveform Support: " + ConvertToString(g_External.SupportsWaveforms(2))

                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance Path: " + GetRegKey("Path", "Bad Path", g_External.GetName(2), Nothing)
                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance EXE: " + GetRegKey("Exe", "Bad EXE", g_External.GetName(2), Nothing)
                    End If

                End If

                ' Slot 3 is admitted for an NI Scope name with its feature, or for any name under
                ' Workstation SDK or Prototype.
                If Not g_ExternalSystemNames(2) = "" Then
                    'check per feature!
                    If (GetNIScopeFeature() And g_ExternalSystemNames(2) = "NI Scope") Or _
                    GetWorkstationSDKFeature() Or _
                    GetPrototypeFeature() Then
                        sSerialP = ""

                        g_External.GetSerialNumber(3, sSerialP)
                        txtExternalSettings.Text = g_External.GetName(3)
                        txtExternalSettings.Text += ControlChars.NewLine & "Serial Number: " + sSerialP
                        txtExternalSettings.Text += ControlChars.NewLine & "Version: " & g_External.GetVersion(3)

                        txtExternalSettings.Text += ControlChars.NewLine & "Image Support: " + ConvertToString(g_External.SupportsImages(3))
                        txtExternalSettings.Text += ControlChars.NewLine & "Reading Support: " + ConvertToString(g_External.SupportsReadings(3))
                        txtExternalSettings.Text += ControlChars.NewLine & "Waveform Support: " + ConvertToString(g_External.SupportsWaveforms(3))

                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance Path: " + GetRegKey("Path", "Bad Path", g_External.GetName(3), Nothing)
                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance EXE: " + GetRegKey("Exe", "Bad EXE", g_External.GetName(3), Nothing)
                    End If

                End If

                ' Slot 4 has no name-specific feature, so only Workstation SDK or Prototype admits
                ' it.
                If Not g_ExternalSystemNames(3) = "" Then
                    'check per feature!
                    If GetWorkstationSDKFeature() Or _
                    GetPrototypeFeature() Then
                        sSerialP = ""

                        g_External.GetSerialNumber(4, sSerialP)
                        txtExternalSettings.Text = g_External.GetName(4)
                        txtExternalSettings.Text += ControlChars.NewLine & "Serial Number: " + sSerialP
                        txtExternalSettings.Text += ControlChars.NewLine & "Version: " & g_External.GetVersion(4)

                        txtExternalSettings.Text += ControlChars.NewLine & "Image Support: " + ConvertToString(g_External.SupportsImages(4))
                        txtExternalSettings.Text += ControlChars.NewLine & "Reading Support: " + ConvertToString(g_External.SupportsReadings(4))
                        txtExternalSettings.Text += ControlChars.NewLine & "Waveform Support: " + ConvertToString(g_External.SupportsWaveforms(4))

                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance Path: " + GetRegKey("Path", "Bad Path", g_External.GetName(4), Nothing)
                        txtExternalSettings.Text += ControlChars.NewLine & "Maintenance EXE: " + GetRegKey("Exe", "Bad EXE", g_External.GetName(4), Nothing)
                    End If
                End If

            End If
        Catch ex As Exception
            ' The error is reported through DisplayException. The dialog still opens showing
            ' whatever was written before the failure.
            DisplayException(ex)
        End Try

    End Sub

End Class
