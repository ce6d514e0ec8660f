Imports System.IO
Imports System.Windows.Forms
''' <summary>
''' Module-level state plus wrappers around the shared oTracker device object. Every method here
''' assumes Init has succeeded and oTracker is set. Close sets oTracker back to Nothing, so a later
''' call on it throws a NullReferenceException. The wrappers with a Try block show that exception in
''' a message box, and the test routines without one pass it to their caller. Device errors are
''' either shown in a message box or appended as text to a results string, depending on the method.
''' </summary>
Module Tracker
    ''' <summary>
    ''' One prompt form is created with the module and reused by every operator prompt. Each test
    ''' resets its caption, label, text box and accept button before ShowDialog, then reads the
    ''' typed value from txtPrompt after the dialog closes.
    ''' </summary>
    Private FormPrompt As New frmPrompt
    ''' <summary>
    ''' Set only by Init, and only when the Tracker_32 open fails and the TrackerCypress open
    ''' succeeds. Nothing in this module sets it back to False.
    ''' </summary>
    Public bCypressMode As Boolean = False
    ''' <summary>
    ''' Interface type recorded by a successful Init: the caller's value for a Tracker_32 open, or 0
    ''' for the fallback open. A failed Init leaves whatever an earlier call stored.
    ''' </summary>
    Public giInterfaceType As Integer = 0
    ''' <summary>
    ''' Returns True when a device is opened. It first tries TrackerModel (the program's model,
    ''' Tracker_32 here) over USB with the caller's interface type, and any nonzero TrackerError
    ''' makes it retry as TrackerCypress with interface 0. Only if both opens fail does it show the
    ''' error and return False. An exception anywhere falls through to False.
    ''' </summary>
    Public Function Init(ByVal iScanners As Short, Optional ByRef iInterfaceType As Integer = 0) As Boolean
        Dim iTemp As Integer

        Try
            ' A new device object replaces whatever oTracker held before this call.
            oTracker = New TrackerClass.DorrovelTracker
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

            ' Only this first attempt uses the caller's interface type, and only its success leads
            ' on to the model check below.
            iReturn = oTracker.Init(TrackerModel, TrackerClass.DorrovelTracker.TrackerPort.USB, "", 1, iScanners, True, iInterfaceType)

            ' TrackerError is compared with 0 as the success code throughout this module. Any
            ' other value is a failure whose text comes from oTracker.ErrorMessage.
            If iReturn <> 0 Then
                ' The fallback open ignores the caller's interface type and always passes 0.
                iReturn = oTracker.Init(TrackerClass.DorrovelTracker.TrackerType.TrackerCypress, TrackerClass.DorrovelTracker.TrackerPort.USB, "", 1, iScanners, True, 0)
                If iReturn <> 0 Then
                    MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                    Init = False
                    Exit Function
                Else
                    bCypressMode = True
                End If
                ' Reached only after the fallback open succeeds, so giInterfaceType becomes 0 and
                ' the model check below is skipped for a Cypress device.
                giInterfaceType = 0
                Init = True
                Exit Function
            End If

            ' Only interface type 1 gets the model check, and GetModel must report 0 for the open
            ' to count as a Tracker_32.
            If iInterfaceType = 1 Then
                iReturn = oTracker.GetModel(iTemp)
                ' A failing GetModel shows the error but still returns True without setting
                ' giInterfaceType, so the open is kept.
                If iReturn <> 0 Then
                    MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                    Init = True
                    Exit Function
                End If
                ' Any model other than 0, e.g. 1, rejects the device and returns False. oTracker
                ' is not cleared on this path.
                If iTemp <> 0 Then
                    MsgBox("The attached Tracker is not " & sTrackerName, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                    Init = False
                    Exit Function
                End If

                giInterfaceType = iInterfaceType
                Init = True
            Else
                giInterfaceType = iInterfaceType
                Init = True
            End If
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Initialize")
        End Try
        Init = False

    End Function

    ''' <summary>
    ''' Closes the device and sets oTracker to Nothing whether the close reports success or an
    ''' error, returning True only for success. If the close throws, oTracker is left assigned and
    ''' the method returns False.
    ''' </summary>
    Public Function Close(Optional ByVal bExitRemote As Boolean = True) As Boolean
        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            ' bExitRemote is passed through unchanged and defaults to True when the caller omits
            ' it.
            iReturn = oTracker.Close(bExitRemote)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                oTracker = Nothing
                Close = False
                Exit Function
            End If
            oTracker = Nothing
            Close = True
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Close")
        End Try
        Close = False

    End Function

    ''' <summary>
    ''' Returns the version text, "ERROR" when the device reports a failure, or "" when a call
    ''' throws. The "" comes from the function value preset at the top, which the catch block leaves
    ''' unchanged. The other Query methods follow the same three-way result, so callers should check
    ''' for both markers.
    ''' </summary>
    Function QueryVersion() As String
        QueryVersion = ""
        Dim sVersion As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            ' sVersion is read back after the call and becomes the result on success.
            iReturn = oTracker.QueryVersion(sVersion)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QueryVersion = "ERROR"
                Exit Function
            End If
            QueryVersion = sVersion
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Version")
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as QueryVersion: the serial text on success, "ERROR" on a device error, "" on
    ''' an exception.
    ''' </summary>
    Public Function QuerySerialNumber() As String
        QuerySerialNumber = ""
        Dim sSerialNumber As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.QuerySerialNumber(sSerialNumber)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QuerySerialNumber = "ERROR"
                Exit Function
            End If
            QuerySerialNumber = sSerialNumber
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Serial Number")
        End Try

    End Function

    ''' <summary>
    ''' Writes the serial number, passing the fixed "MFGRV1" first argument that all three write
    ''' methods here share. Nothing is returned: a device error or exception is only shown in a
    ''' message box, so the value has to be read back with QuerySerialNumber to confirm it was
    ''' stored.
    ''' </summary>
    Public Sub WriteSerialNumber(ByVal sSerialNumber As String)

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.WriteSerialNumber("MFGRV1", sSerialNumber)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Exit Sub
            End If

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Write Serial Number")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the manufacture date text, or "ERROR" on a device error and "" on an exception, like
    ''' the other queries.
    ''' </summary>
    Public Function QueryMfgDate() As String
        QueryMfgDate = ""
        Dim sMfgDate As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.QueryMfgDate(sMfgDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QueryMfgDate = "ERROR"
                Exit Function
            End If
            QueryMfgDate = sMfgDate
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Mfg Date")
        End Try

    End Function

    ''' <summary>
    ''' Returns the meter date text with the same "ERROR" and "" markers as the other queries.
    ''' </summary>
    Public Function QueryMeterDate() As String
        QueryMeterDate = ""
        Dim sMeterDate As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.QueryMeterDate(sMeterDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QueryMeterDate = "ERROR"
                Exit Function
            End If
            QueryMeterDate = sMeterDate
            Exit Function

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Meter Date")
        End Try

    End Function

    ''' <summary>
    ''' Writes the manufacture date with the same "MFGRV1" first argument. Failures are only shown,
    ''' not returned, so QueryMfgDate is the way to confirm the write.
    ''' </summary>
    Public Sub WriteMfgDate(ByVal sMfgDate As String)

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.WriteMfgDate("MFGRV1", sMfgDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Exit Sub
            End If

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Write Mfg Date")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the meter date. As with the other writes, the outcome is visible only through a
    ''' message box or a later QueryMeterDate.
    ''' </summary>
    Public Sub WriteMeterDate(ByVal sMeterDate As String)

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.WriteMeterDate("MFGRV1", sMeterDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Exit Sub
            End If

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Write Meter Date")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the calibration date text, or "ERROR" and "" as in the other queries. On success it
    ''' leaves the Try without Exit Function, which gives the same result because the function value
    ''' is already set.
    ''' </summary>
    Function QueryCalDate() As String
        QueryCalDate = ""
        Dim sCalibrationDate As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.QueryCalDate(sCalibrationDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QueryCalDate = "ERROR"
                Exit Function
            End If
            QueryCalDate = sCalibrationDate

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Alignment Date")
        End Try

    End Function

    ''' <summary>
    ''' Returns the calibration-verify date with the same "ERROR" and "" markers as the other
    ''' queries.
    ''' </summary>
    Function QueryCalVerifyDate() As String
        QueryCalVerifyDate = ""
        Dim sCalibrationVerifyDate As String = ""

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.QueryCalVerifyDate(sCalibrationVerifyDate)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                QueryCalVerifyDate = "ERROR"
                Exit Function
            End If
            QueryCalVerifyDate = sCalibrationVerifyDate

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Verification Date")
        End Try

    End Function

    ''' <summary>
    ''' Reads the device status and returns nine of its flags through the ByRef arguments. The
    ''' drive-voltage, PGA, auto-ranging and voltage values are read into locals and dropped.
    ''' Returns 1 on success and 0 on a device error or exception, so callers should check for 1
    ''' before using the flags.
    ''' </summary>
    Function QueryStatus(ByRef bTriggerIn As Boolean, ByRef bFIFOData As Boolean, ByRef bFIFOFull As Boolean, ByRef bSinewave As Boolean, ByRef bDigitizerRunning As Boolean, ByRef bLineIn As Boolean, ByRef bOverVoltage As Boolean, ByRef bAdcXOTR As Boolean, ByRef bAdcYOTR As Boolean) As Integer
        Dim bDriveVoltageSet As Boolean
        Dim bPGAChanged As Boolean, bAutoRanging As Boolean
        Dim dVoltage As Double

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            ' The four leading outputs go into the locals declared above and never leave this
            ' method.
            iReturn = oTracker.QueryStatus(bDriveVoltageSet, bPGAChanged, bAutoRanging, dVoltage, bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Return 0
            End If
            Return 1

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Verification Status")
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Runs oTracker.SelfTest with the two text boxes, the optional log writer, the shared bMfgMode
    ''' flag and True. Returns 0 on success and -1 for either a device error or an exception.
    ''' </summary>
    Public Function VerifyCalibration(ByRef sResults As TextBox, ByRef sStatus As TextBox, Optional ByVal swLogFile As StreamWriter = Nothing) As Integer
        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.SelfTest(sResults, sStatus, swLogFile, bMfgMode, True)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Return -1
            End If
            Return 0

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Alignment")
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Returns the raw TrackerError from oTracker.Calibrate rather than 0 or -1, so callers test
    ''' for nonzero. If that call throws, iReturn keeps the enum's default of 0, so that case
    ''' returns 0 after its message box.
    ''' </summary>
    Public Function Calibrate(ByRef sResults As TextBox, ByRef sStatus As TextBox, Optional ByVal swLogFile As StreamWriter = Nothing) As Integer
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        Try
            iReturn = oTracker.Calibrate(sResults, sStatus, swLogFile)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
            End If

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Alignment")
        End Try
        Return iReturn

    End Function

    ''' <summary>
    ''' Measures the supply rails from sampled channels and appends one PASSED or FAILED line per
    ''' reading to sResults, returning False if any step failed. Every step runs even after an
    ''' earlier failure, so the text covers all rails that could be read. Channel 7 is read first
    ''' because its two averages become the zero references subtracted from later readings. There is
    ''' no Try block, so an exception goes to the caller.
    ''' </summary>
    Public Function PowerSupplyTest(ByRef sResults As String) As Boolean
        ' Bounds 0 to 2000 give 2001 slots. Each read uses 0 to 999 as its lower block and 1000 to
        ' 1999 as its upper block.
        Dim pData(2000) As Integer
        Dim dPowerSupplyReference As Double, dTestVoltage As Double, dTestVoltageNominal As Double, dTestVoltageTolerance As Double, dHardwareCheckVoltage As Double, dHardwareCheckVoltageNominal As Double, dHardwareCheckVoltageTolerance As Double, dHardwareCheckReference As Double
        ' Long holds the sum of 1000 samples before it is divided back into an average.
        Dim lValue As Long, lValueUpper As Long
        Dim i As Integer
        Dim dMultiplierDivisorHardwareCheck As Double, dMultiplierDivisorTestVoltage As Double
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        ' Starts True and is only ever set to False, so a single failure anywhere makes the whole
        ' test fail.
        PowerSupplyTest = True

        ' A range or frequency error is recorded as a failure but does not stop the test, and the
        ' reads below still run.
        iReturn = oTracker.SetVoltageResistance("0.2", "1K", True)
        If iReturn <> 0 Then
            sResults = sResults & "Set Range Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Set Range Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        ' Channel 7 is reported as analog ground. Each half is averaged over 1000 samples and
        ' mapped to a fraction of full scale by (average - 2048) / 2048. An average of 2048 gives
        ' 0, and 2150 gives about 0.0498, just inside the 0.05 limit.
        iReturn = oTracker.QuerySignature2000(pData, 7)
        If iReturn = 0 Then
            lValue = 0
            lValueUpper = 0
            ' One loop fills both totals: index i feeds the lower total and i + 1000 the upper
            ' total, so one read yields two 1000-sample averages.
            For i = 0 To 999
                lValue = lValue + pData(i)
                lValueUpper = lValueUpper + pData(i + 1000)
            Next
            ' These two fractions are the references for later channels. If this read fails they
            ' stay at the Double default of 0, so later readings are scaled with no offset
            ' removed.
            dPowerSupplyReference = (lValue / 1000 - 2048) / 2048
            dHardwareCheckVoltage = (lValueUpper / 1000 - 2048) / 2048

            dTestVoltage = dPowerSupplyReference
            ' dHardwareCheckReference is what the upper-block readings of channels 1 and 2
            ' subtract. dTestVoltage is overwritten before it is next used.
            dHardwareCheckReference = dHardwareCheckVoltage
            dTestVoltageNominal = 0
            dHardwareCheckVoltageNominal = 0
            dTestVoltageTolerance = 0.05
            dHardwareCheckVoltageTolerance = 0.05

            If Math.Abs(dPowerSupplyReference - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "Analog Ground Measured " & Math.Round(dPowerSupplyReference, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "Analog Ground Measured " & Math.Round(dPowerSupplyReference, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If

            If Math.Abs(dHardwareCheckVoltage - dHardwareCheckVoltageNominal) > dHardwareCheckVoltageTolerance Then
                sResults = sResults & "Analog Ground Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "Analog Ground Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "Analog Ground Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        ' Channel 1: the lower block is reported as the +3.3V rail and the upper block as +24V.
        ' Each is the ground-corrected fraction times a fixed scale factor. With a zero reference,
        ' a lower average of 3357 gives (3357 - 2048) / 2048 = 0.6392, times 5.008 = 3.201 V,
        ' inside 3.2 +/- 0.16.
        iReturn = oTracker.QuerySignature2000(pData, 1)
        If iReturn = 0 Then
            lValue = 0
            lValueUpper = 0
            For i = 0 To 999
                lValue = lValue + pData(i)
                lValueUpper = lValueUpper + pData(i + 1000)
            Next

            ' The scale factors are fixed constants for each channel half, and the same values
            ' reappear for matching readings on later channels, so a change to one has to be
            ' repeated wherever it recurs.
            dMultiplierDivisorTestVoltage = 5.008016032064128#
            dMultiplierDivisorHardwareCheck = 41.08016032064128
            ' The reference is subtracted in fraction units before scaling, so a ground fraction
            ' of 0.01 lowers the +3.3V result by about 0.05 V (0.01 x 5.008).
            dTestVoltage = (((lValue / 1000 - 2048) / 2048) - dPowerSupplyReference) * dMultiplierDivisorTestVoltage
            dHardwareCheckVoltage = (((lValueUpper / 1000 - 2048) / 2048) - dHardwareCheckReference) * dMultiplierDivisorHardwareCheck
            dTestVoltageNominal = 3.2
            dHardwareCheckVoltageNominal = 23
            ' Tolerances are a percentage of the nominal: 5% of 3.2 is 0.16 V, and 10% of 23 is
            ' 2.3 V, so the upper reading passes between 20.7 and 25.3.
            dTestVoltageTolerance = dTestVoltageNominal * 0.05
            dHardwareCheckVoltageTolerance = dHardwareCheckVoltageNominal * 0.1

            ' A reading passes when it lies within the tolerance on either side, boundary
            ' included. Each branch writes the same line with only PASSED or FAILED differing, so
            ' wording changes have to be made in both.
            If Math.Abs(dTestVoltage - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "+3.3V (" & dTestVoltageNominal & "V Nominal) Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "+3.3V (" & dTestVoltageNominal & "V Nominal) Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If

            If Math.Abs(dHardwareCheckVoltage - dHardwareCheckVoltageNominal) > dHardwareCheckVoltageTolerance Then
                sResults = sResults & "+24V (" & dHardwareCheckVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (10%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "+24V (" & dHardwareCheckVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (10%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "+3.3V and +24VA Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        ' Channel 2: the lower block is reported as +5V with an 8% window, and the upper block as
        ' -24V against a nominal of -25.
        iReturn = oTracker.QuerySignature2000(pData, 2)
        If iReturn = 0 Then
            lValue = 0
            lValueUpper = 0
            For i = 0 To 999
                lValue = lValue + pData(i)
                lValueUpper = lValueUpper + pData(i + 1000)
            Next

            dMultiplierDivisorTestVoltage = 10.090909090909092#
            dMultiplierDivisorHardwareCheck = 41.08016032064128
            dTestVoltage = (((lValue / 1000 - 2048) / 2048) - dPowerSupplyReference) * dMultiplierDivisorTestVoltage
            dHardwareCheckVoltage = (((lValueUpper / 1000 - 2048) / 2048) - dHardwareCheckReference) * dMultiplierDivisorHardwareCheck
            dTestVoltageNominal = 5
            dHardwareCheckVoltageNominal = -25
            dTestVoltageTolerance = dTestVoltageNominal * 0.08
            ' Math.Abs keeps the tolerance positive for the negative nominal: 10% of 25 is 2.5, so
            ' readings from -27.5 to -22.5 pass.
            dHardwareCheckVoltageTolerance = Math.Abs(dHardwareCheckVoltageNominal) * 0.1

            If Math.Abs(dTestVoltage - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "+5V (" & dTestVoltageNominal & "V Nominal) Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (8%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "+5V (" & dTestVoltageNominal & "V Nominal) Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (8%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If

            If Math.Abs(dHardwareCheckVoltage - dHardwareCheckVoltageNominal) > dHardwareCheckVoltageTolerance Then
                sResults = sResults & "-24V (" & dHardwareCheckVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (10%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "-24V (" & dHardwareCheckVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dHardwareCheckVoltage, 3) & "V Tolerance (10%) +/- " & Math.Round(dHardwareCheckVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "+5V and -24VA Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        ' Channels 3, 4 and 6 sum only the lower block, and their results depend only on it.
        iReturn = oTracker.QuerySignature2000(pData, 3)
        If iReturn = 0 Then
            lValue = 0
            For i = 0 To 999
                lValue = lValue + pData(i)
            Next

            ' Same scale and 8% window as the channel 2 lower reading: 5 +/- 0.4, so 4.6 to 5.4 V
            ' passes.
            dMultiplierDivisorTestVoltage = 10.090909090909092#
            dTestVoltage = (((lValue / 1000 - 2048) / 2048) - dPowerSupplyReference) * dMultiplierDivisorTestVoltage
            dTestVoltageNominal = 5
            dTestVoltageTolerance = dTestVoltageNominal * 0.08

            ' This check reports a second +5V reading, labelled Analog to tell it apart from the
            ' channel 2 line.
            If Math.Abs(dTestVoltage - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "+5V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (8%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "+5V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (8%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "+5VA Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        iReturn = oTracker.QuerySignature2000(pData, 4)
        If iReturn = 0 Then
            lValue = 0
            For i = 0 To 999
                lValue = lValue + pData(i)
            Next

            ' Same scale and 5% window as the channel 1 lower reading: 3.2 +/- 0.16.
            dMultiplierDivisorTestVoltage = 5.008016032064128#
            dTestVoltage = (((lValue / 1000 - 2048) / 2048) - dPowerSupplyReference) * dMultiplierDivisorTestVoltage
            dTestVoltageNominal = 3.2
            dTestVoltageTolerance = dTestVoltageNominal * 0.05

            If Math.Abs(dTestVoltage - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "+3.3V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "+3.3V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "+3.3VA Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

        iReturn = oTracker.QuerySignature2000(pData, 6)
        If iReturn = 0 Then
            lValue = 0
            For i = 0 To 999
                lValue = lValue + pData(i)
            Next

            dMultiplierDivisorTestVoltage = 10.090909090909092#
            dTestVoltage = (((lValue / 1000 - 2048) / 2048) - dPowerSupplyReference) * dMultiplierDivisorTestVoltage
            ' Another negative nominal, so the window is 5% of 5.1 = 0.255, and readings from
            ' -5.355 to -4.845 pass.
            dTestVoltageNominal = -5.1
            dTestVoltageTolerance = Math.Abs(dTestVoltageNominal) * 0.05

            If Math.Abs(dTestVoltage - dTestVoltageNominal) > dTestVoltageTolerance Then
                sResults = sResults & "-5V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "FAILED" & vbCrLf
                PowerSupplyTest = False
            Else
                sResults = sResults & "-5V (" & dTestVoltageNominal & "V Nominal) Analog Measured " & Math.Round(dTestVoltage, 3) & "V Tolerance (5%) +/- " & Math.Round(dTestVoltageTolerance, 3) & "V " & "PASSED" & vbCrLf
            End If
        Else
            sResults = sResults & "-5VA Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            PowerSupplyTest = False
        End If

    End Function

    ''' <summary>
    ''' Compares the RMS of the sine output, computed from device samples, with the AC voltage the
    ''' operator reads from a meter. Unlike PowerSupplyTest it stops at the first error. The
    ''' function value is preset to False and stays False on every early exit, including an operator
    ''' cancel, so only a run that passes the final comparison returns True.
    ''' </summary>
    Public Function SineMeterTest(ByRef sResults As String) As Boolean
        Dim pData(2000) As Integer
        Dim dSeg1 As Double, dDcOffsetLower As Double, dSumSquaredLower As Double, dMeanSquaredLower As Double, dvRMSLower As Double, dvRMSUpper As Double, dEnteredValue As Double, dToleranceValue As Double
        Dim lValueLower As Long
        Dim i As Integer
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        SineMeterTest = False

        ' Level and 200 Hz frequency are set before the prompt, and any error here ends the test
        ' at once. 0.6 V is not in the 2800's own range table, so the 2800 takes it through its
        ' diagnostic override (the other models ignore that argument).
        iReturn = oTracker.SetVoltageResistance("0.6", "1K", True, True)
        If iReturn <> 0 Then
            sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.QuerySignature2000(pData, 5, , , , , , , True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' The sine output runs while the dialog is open so the meter can read it, and is switched
        ' off before the samples below are taken.
        iReturn = oTracker.SinewaveEnable(True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        FormPrompt.Text = "Sine Voltage Reading"
        FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Yellow and Black banana jacks on the back of the " & sTrackerName & ". Meter Input should be connected to the Yellow/SINE and Common to the BLK/AGND. Set the meter to read AC Voltage and auto range. Enter the Voltage displayed on the meter  NOTE: Meter Connection (DIAGS ONLY) Ports are labeled: Yellow=SINE, BLK=AGND. Set Meter and connect Input to Yellow/SINE, Common to BLK/AGND. reading entry inst. 0.xxxxxxx or .xxxxx V, Select OK."
        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        ' Cancel ends the test with a failure line, and any other dialog result continues. The
        ' typed text stays in txtPrompt and is read further down.
        If FormPrompt.ShowDialog() = DialogResult.Cancel Then
            iReturn = oTracker.SinewaveEnable(False)
            sResults = sResults & "Sine Meter Canceled - " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.SinewaveEnable(False)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' The channel 7 average, taken with the sine off, gives the offset that is subtracted from
        ' each channel 5 sample below.
        iReturn = oTracker.QuerySignature2000(pData, 7, 100, , , , , , True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        lValueLower = 0
        For i = 0 To 999
            lValueLower = lValueLower + pData(i)
        Next
        ' The offset is in raw counts, not a fraction: an average of 2050 gives 2.
        dDcOffsetLower = (lValueLower / 1000) - 2048

        iReturn = oTracker.QuerySignature2000(pData, 5, 500, , , , , , True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' Builds the RMS over 1000 samples of the distance from mid-scale. Each corrected sample's
        ' deviation from 2048 is divided by 2048 and squared, so both branches add the same
        ' square. Example: with offset 2, sample 2150 gives 2148, adding (100/2048)^2, about
        ' 0.00238. The mean of the squares is then square-rooted.
        dSumSquaredLower = 0
        For i = 0 To 999

            dSeg1 = pData(i) - dDcOffsetLower

            If dSeg1 < 2048 Then
                ' Eliminate negative numbers
                dSumSquaredLower = dSumSquaredLower + (((2048 - (dSeg1)) / 2048) ^ 2)
            Else
                ' Eliminate negative numbers
                dSumSquaredLower = dSumSquaredLower + ((((dSeg1) - 2048) / 2048) ^ 2)
            End If
        Next
        dMeanSquaredLower = dSumSquaredLower / 1000
        ' The result is in full-scale fractions, and dvRMSLower is the value the comparison below
        ' checks against the entered volts.
        dvRMSLower = Math.Sqrt(dMeanSquaredLower)
        dvRMSUpper = dvRMSLower

        ' The sine is switched on and off again around reading the entry, and any error from
        ' either call fails the test.
        iReturn = oTracker.SinewaveEnable(True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' Val parses the leading numeric part of the text, so "0.512" and ".512V" both give 0.512.
        ' Empty or non-numeric text gives 0, which is then judged like any other reading.
        dEnteredValue = Val(FormPrompt.txtPrompt.Text)

        iReturn = oTracker.SinewaveEnable(False)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' The tolerance is 1% of the entered reading plus a fixed 0.0009765625. Example: an entry
        ' of 0.5 gives 0.005 + 0.00098, about 0.00598, so a computed RMS from 0.49402 to 0.50598
        ' passes.
        dToleranceValue = dEnteredValue * 0.01 + 0.0009765625
        If Math.Abs(dvRMSLower - dEnteredValue) > dToleranceValue Then
            ' On failure the line also shows the signed difference, computed RMS minus the entry,
            ' rounded to four places, and the test returns False.
            sResults = sResults & "Sine Meter Voltage " & Math.Round(dvRMSLower, 4) & "V Measured " & dEnteredValue & "V Tolerance +/- " & Math.Round(dToleranceValue, 4) & "V Dif " & Math.Round(dvRMSLower - dEnteredValue, 4) & "V " & "FAILED" & vbCrLf
            Exit Function
        Else
            sResults = sResults & "Sine Meter Voltage " & Math.Round(dvRMSLower, 4) & "V Measured " & dEnteredValue & "V Tolerance +/- " & Math.Round(dToleranceValue, 4) & "V Dif " & Math.Round(dvRMSLower - dEnteredValue, 4) & "V " & "PASSED" & vbCrLf
        End If

        SineMeterTest = True
    End Function

    ''' <summary>
    ''' Turns on the sine at 200 Hz, has the operator read the duty cycle on a meter, and passes
    ''' when the entry is within 0.5 of 50. Every device error, cancel or out-of-window entry
    ''' returns the preset False.
    ''' </summary>
    Public Function SineZeroCrossingTest(ByRef sResults As String) As Boolean
        Dim pData(2000) As Integer
        Dim dEnteredValue As Double, dTestValue As Double, dToleranceValue As Double
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        SineZeroCrossingTest = False

        iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.SinewaveEnable(True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        FormPrompt.Text = "Sine Zero Crossing Reading"
        FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Yellow and Black banana jacks of the AUX module or between Pins 3 and 2 of the AUX connector. Set the meter to read duty cycle and auto range. Enter the Duty Cycle displayed on the meter."
        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        If FormPrompt.ShowDialog() = DialogResult.Cancel Then
            iReturn = oTracker.SinewaveEnable(False)
            sResults = sResults & "Sine Zero Crossing Canceled - " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' Read with Val after the dialog closes, so an empty entry becomes 0 and fails the 50 +/-
        ' 0.5 check.
        dEnteredValue = Val(FormPrompt.txtPrompt.Text)

        ' The sine is turned off before the entry is judged. If that call fails, the test returns
        ' False without judging the entry.
        iReturn = oTracker.SinewaveEnable(False)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' Entries from 49.5 to 50.5 pass, because only a difference greater than 0.5 fails. 0.5 is
        ' the 1% of 50 that the message names.
        dTestValue = 50
        dToleranceValue = 0.5
        If Math.Abs(dEnteredValue - dTestValue) > dToleranceValue Then
            sResults = sResults & "Sine Zero Crossing 50% Measured " & Math.Round(dEnteredValue, 3) & "% Tolerance (1%) +/- " & Math.Round(dToleranceValue, 3) & "% " & "FAILED" & vbCrLf
            Exit Function
        Else
            sResults = sResults & "Sine Zero Crossing 50% Measured " & Math.Round(dEnteredValue, 3) & "% Tolerance (1%) +/- " & Math.Round(dToleranceValue, 3) & "% " & "PASSED" & vbCrLf
        End If

        SineZeroCrossingTest = True
    End Function

    ''' <summary>
    ''' Same flow as SineZeroCrossingTest, but the operator enters the frequency, which is judged
    ''' against 200 Hz +/- 2.
    ''' </summary>
    Public Function SineFrequencyTest(ByRef sResults As String) As Boolean
        Dim pData(2000) As Integer
        Dim dEnteredValue As Double, dTestValue As Double, dToleranceValue As Double
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        SineFrequencyTest = False

        iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.SinewaveEnable(True)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        FormPrompt.Text = "Sine Frequency Reading"
        FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Yellow and Black banana jacks on the back of the " & sTrackerName & ". Meter Input should be connected to the Yellow/SINE and Common to the BLK/AGND. Set the meter to read frequency and auto range. Enter the Frequency displayed on the meter to two decimal places."
        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        If FormPrompt.ShowDialog() = DialogResult.Cancel Then
            iReturn = oTracker.SinewaveEnable(False)
            sResults = sResults & "Sine Frequency Canceled - " & "FAILED" & vbCrLf
            Exit Function
        End If

        dEnteredValue = Val(FormPrompt.txtPrompt.Text)

        iReturn = oTracker.SinewaveEnable(False)
        If iReturn <> 0 Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' 2 Hz is 1% of 200, so entries from 198 to 202 pass, and an empty entry reads as 0 and
        ' fails.
        dTestValue = 200
        dToleranceValue = 2
        If Math.Abs(dEnteredValue - dTestValue) > dToleranceValue Then
            sResults = sResults & "Sine Frequency 200Hz Measured " & Math.Round(dEnteredValue, 3) & "Hz Tolerance (1%) +/- " & Math.Round(dToleranceValue, 3) & "Hz " & "FAILED" & vbCrLf
            Exit Function
        Else
            sResults = sResults & "Sine Frequency 200Hz Measured " & Math.Round(dEnteredValue, 3) & "Hz Tolerance (1%) +/- " & Math.Round(dToleranceValue, 3) & "Hz " & "PASSED" & vbCrLf
        End If

        SineFrequencyTest = True
    End Function

    ''' <summary>
    ''' Switches the output relays through a fixed sequence of stages, then samples channel 0 after
    ''' each stage and checks the peak-to-peak spread. With bMfg it runs all six stages and shows a
    ''' message box for each failing stage; otherwise it runs only the first four. A failed stage
    ''' does not stop the loop, but any device error exits at once with the function's default
    ''' False.
    ''' </summary>
    Public Function RelayTest(ByRef sResults As String, ByVal bMfg As Boolean) As Boolean
        Dim pData(2000) As Integer
        Dim bStage As Boolean, bOverallResult As Boolean
        Dim dTestValue As Double
        Dim sMessage As String = ""
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        bOverallResult = True

        ' Setup runs once before the stages, and any error here returns False before any relay is
        ' switched.
        iReturn = oTracker.SetVoltageResistance("2", "10", True)
        If iReturn <> 0 Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        iReturn = oTracker.ClearErrorStatus()
        If iReturn <> 0 Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        Dim i As Integer, lMax As Integer, lMin As Integer, lValue As Integer, iQuanity As Integer
        Dim lngCount As Integer
        ' bMfg only decides the stage count here and whether failing stages raise a message box
        ' below.
        If bMfg Then
            iQuanity = 6
        Else
            iQuanity = 4
        End If
        ' Each stage sets the BNC and banana enables, and for stages 3 and 4 the short, to a
        ' stage-specific pattern, then takes one channel 0 read. Each stage starts from the relay
        ' state the previous stage left, so the order of the calls within and across stages
        ' matters.
        For i = 1 To iQuanity
            Select Case i
                Case 1
                    iReturn = oTracker.BNCEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(True, True, False)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(False, False, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                Case 2
                    iReturn = oTracker.BNCEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(True, False, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(False, True, False)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                Case 3
                    iReturn = oTracker.BNCEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    ' Stage 3 turns the short on. Stage 4 turns it off again, and the
                    ' ShortOutput(False) after the loop clears it once more whichever mode ran.
                    iReturn = oTracker.ShortOutput(True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                Case 4
                    iReturn = oTracker.BNCEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.ShortOutput(False)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BananaEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                ' Stages 5 and 6 run only when bMfg is True. They set the banana enables to
                ' (False, True, True) before switching the BNC pair.
                Case 5
                    iReturn = oTracker.BananaEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BNCEnable(True, True, False)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BNCEnable(False, False, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                Case 6
                    iReturn = oTracker.BananaEnable(False, True, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If
                    iReturn = oTracker.BNCEnable(True, False, True)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If

                    iReturn = oTracker.BNCEnable(False, True, False)
                    If iReturn <> 0 Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                        Exit Function
                    End If
            End Select

            ' On a read error the banana enables are set back to (False, True, True) before
            ' returning, and that call's own result is not checked.
            iReturn = oTracker.QuerySignature2000(pData, 0)
            If iReturn <> 0 Then
                sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                iReturn = oTracker.BananaEnable(False, True, True)
                Exit Function
            End If

            ' The spread is max minus min over the first 1000 samples. lMin starts at 9999 and
            ' lMax at 0, so samples within that range set both on the first pass. Every stage
            ' except 4 passes when the spread is at most 256, for example samples between 2000 and
            ' 2256.
            Select Case i
                Case 1, 2, 3, 5, 6
                    lMax = 0
                    lMin = 9999
                    For lngCount = 0 To 999
                        lValue = pData(lngCount)
                        If lValue > lMax Then lMax = lValue
                        If lValue < lMin Then lMin = lValue
                    Next
                    ' dTestValue is kept for the report line below. A spread of exactly 256
                    ' passes, because only a larger spread fails.
                    dTestValue = Math.Abs(lMax - lMin)
                    If dTestValue > 256 Then
                        bStage = False
                        bOverallResult = False
                    Else
                        bStage = True
                    End If
                Case 4
                    lMax = 0
                    lMin = 9999
                    For lngCount = 0 To 999
                        lValue = pData(lngCount)
                        If lValue > lMax Then lMax = lValue
                        If lValue < lMin Then lMin = lValue
                    Next
                    dTestValue = Math.Abs(lMax - lMin)
                    ' Stage 4 reverses the rule: a small spread fails, so a spread of 2499 fails
                    ' and 2500 passes.
                    If dTestValue < 2500 Then
                        bStage = False
                        bOverallResult = False
                    Else
                        bStage = True
                    End If
            End Select

            ' sMessage is set only for failing stages, and it is the text that the bMfg message
            ' box shows.
            Select Case i
                Case 1
                    If bStage = False Then
                        sMessage = "Banana A Enable Difference " & dTestValue & "must be less than or equal to 256 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "Banana A Enable Difference " & dTestValue & "must be less than or equal to 256 PASSED" & vbCrLf
                    End If
                Case 2
                    If bStage = False Then
                        sMessage = "Banana B Enable Difference " & dTestValue & "must be less than or equal to 256 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "Banana B Enable Difference " & dTestValue & "must be less than or equal to 256 PASSED" & vbCrLf
                    End If
                Case 3
                    If bStage = False Then
                        sMessage = "Short Enable Difference " & dTestValue & "must be less than or equal to 256 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "Short Enable Difference " & dTestValue & "must be less than or equal to 256 PASSED" & vbCrLf
                    End If
                Case 4
                    If bStage = False Then
                        sMessage = "Open Enable Difference " & dTestValue & "must be greater than or equal to 2500 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "Open Enable Difference " & dTestValue & "must be greater than or equal to 2500 PASSED" & vbCrLf
                    End If
                Case 5
                    If bStage = False Then
                        sMessage = "BNC A Enable Difference " & dTestValue & "must be less than or equal to 256 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "BNC A Enable Difference " & dTestValue & "must be less than or equal to 256 PASSED" & vbCrLf
                    End If
                Case 6
                    If bStage = False Then
                        sMessage = "BNC B Enable Difference " & dTestValue & "must be less than or equal to 256 FAILED***" & vbCrLf
                        sResults = sResults & sMessage
                    Else
                        sResults = sResults & "BNC B Enable Difference " & dTestValue & "must be less than or equal to 256 PASSED" & vbCrLf
                    End If
                Case Else
                    sMessage = "Unknown Error"
            End Select

            ' And is applied to two Booleans here, so it works as a plain logical and.
            If bStage = False And bMfg Then
                MsgBox(sMessage, MsgBoxStyle.Exclamation, "Hardware Check")
            End If

        Next

        ' The short is turned off after the last stage. An error here returns False even when
        ' every stage passed.
        iReturn = oTracker.ShortOutput(False)
        If iReturn <> 0 Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Exit Function
        End If

        ' True only if no stage failed its spread check.
        Return bOverallResult

    End Function

    ''' <summary>
    ''' Runs the device scanner test over the given scanners and channels, with the text boxes and
    ''' optional log passed through. It returns the cable-pull flag from that call, which starts
    ''' False, rather than a pass or fail result. A device error or exception is only shown in a
    ''' message box.
    ''' </summary>
    Public Function ScannerTest(ByRef sResults As TextBox, ByRef sStatus As TextBox, ByVal iScanners As Integer, ByVal iChannels As Integer, Optional ByVal swLogFile As StreamWriter = Nothing) As Boolean
        Dim bHasCablePullFault As Boolean = False
        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.ScannerTest(sResults, iScanners, iChannels, bHasCablePullFault, sStatus, swLogFile, True)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
            End If

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Scanner Test")
        End Try
        Return bHasCablePullFault

    End Function

    ''' <summary>
    ''' Builds the path to a Firmware folder beside the executable and returns the raw TrackerError
    ''' from oTracker.FirmwareCheck, which is 0 on success.
    ''' </summary>
    Public Function FirmwareCheck(ByRef sResults As TextBox, ByRef sStatus As TextBox, Optional ByVal swLogFile As StreamWriter = Nothing) As Integer
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        Try
            Dim sTempFirmwarePath As String = Application.StartupPath

            ' A backslash is added only when the startup path lacks one, so a folder "...\Diag"
            ' becomes "...\Diag\Firmware\", and the path passed on always ends with a backslash.
            If sTempFirmwarePath.Substring(sTempFirmwarePath.Length - 1, 1) <> "\" Then
                sTempFirmwarePath = sTempFirmwarePath & "\"
            End If
            sTempFirmwarePath = sTempFirmwarePath & "Firmware\"

            iReturn = oTracker.FirmwareCheck(sTempFirmwarePath, sResults, sStatus, swLogFile)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
            End If
            Return iReturn

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Scanner Test")
        End Try
        ' Reached only after an exception. If it was thrown before the device call assigned
        ' iReturn, the enum's default of 0 is returned.
        Return iReturn

    End Function

    ''' <summary>
    ''' Returns the LCD type number from GetLCD as text, "ERROR" on a device error, or "" when the
    ''' call throws.
    ''' </summary>
    Public Function QueryLCD() As String
        QueryLCD = ""
        ' Nothing assigned to an Integer gives 0.
        Dim iType As Integer = Nothing
        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.GetLCD(iType)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Return "ERROR"
            End If
            ' Success returns the number as decimal text, e.g. 3 becomes "3".
            Return iType.ToString

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Query Alignment Date")
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' True only when the device's model number equals iModel. A device error or exception also
    ''' gives False, so a False result does not separate a mismatch from a failed read. Init treats
    ''' model 0 as a Tracker_32.
    ''' </summary>
    Public Function VerifyModel(ByVal iModel As Integer) As Boolean
        Dim iTempModel As Integer = Nothing

        Try
            Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
            iReturn = oTracker.GetModel(iTempModel)
            If iReturn <> 0 Then
                MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sTrackerName & " Diagnostics")
                Return False
            End If
            Return iModel = iTempModel

        Catch excp As System.Exception
            MsgBox(excp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "VerifyModel")
        End Try
        Return False

    End Function

End Module
