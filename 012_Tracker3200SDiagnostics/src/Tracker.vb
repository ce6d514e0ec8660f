Option Strict Off
Option Explicit On
Imports TrackerClass

''' <summary>
''' Wraps the shared oTracker instrument object in module-level functions that show any library
''' error code to the operator in a message box and turn it into a simple return value. Init assigns
''' oTracker and Close releases it, so every other member here depends on a prior successful Init.
''' The test routines append PASSED or FAILED lines to a results string owned by the caller, and the
''' sine tests drive one reused prompt form for readings the operator takes on an external meter.
''' </summary>
Module Tracker
    ''' <summary>
    ''' One prompt form instance shared by SineMeterTest, SineZeroCrossingTest and
    ''' SineFrequencyTest. Each of them resets the caption, label, entry box and AcceptButton before
    ''' ShowDialog and reads txtPrompt afterwards. That read works because a form closed after
    ''' ShowDialog is hidden, not disposed, so its controls keep the typed text.
    ''' </summary>
    Private FormPrompt As frmPrompt = New frmPrompt

    ''' <summary>
    ''' Init sets this True only when the first library Init fails and the second one succeeds;
    ''' nothing in this module sets it back to False.
    ''' </summary>
    Public bCypressMode As Boolean = False
    ''' <summary>
    ''' Interface type recorded by Init: 0 after the fallback connection, otherwise the value
    ''' iInterfaceType holds after the first library Init call, which receives it ByRef.
    ''' </summary>
    Public giInterfaceType As Integer = 0
    '******************************************************************************
    '*   Tracker
    '*   CallTracker.dll - Common Wrapper
    '*   2/7/11
    '******************************************************************************
    Public Function Init(ByVal iScanners As Short, ByRef iInterfaceType As Integer) As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to As Integer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim iModel As Integer
    Dim oError As DorrovelTracker.TrackerError

        ' Connection tries two library types in turn. The first call gets iInterfaceType ByRef, so
        ' the library can change the caller's variable. If that call fails, the second call passes
        ' interface 0; on success it sets the fallback flags and returns at once, skipping the
        ' model check. An exception shows its message and the function ends without a Return, so
        ' it yields False, the Boolean default.
        Try
            ' Every call assigns a fresh tracker object to oTracker, replacing any earlier
            ' reference.
            oTracker = New DorrovelTracker()
            oError = oTracker.Init(DorrovelTracker.TrackerType.TRACKER_3200HV_DH, DorrovelTracker.TrackerPort.TRACKER_INTERFACE_BRIDGE, "", 1, iScanners, True, iInterfaceType)
            ' When the first attempt fails, its error code is overwritten by the second attempt;
            ' only the second code can reach the message box.
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                ' On this path giInterfaceType becomes 0 whatever value the caller's
                ' iInterfaceType holds after the first call.
                oError = oTracker.Init(DorrovelTracker.TrackerType.TRACKER_3200HV_DH2, DorrovelTracker.TrackerPort.TRACKER_INTERFACE_BRIDGE, "", 1, iScanners, True, 0)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                    Return False
                Else
                    bCypressMode = True
                    giInterfaceType = 0
                    Return True
                End If
            End If

            ' The model is queried only for interface type 1. Any other value skips the query and
            ' is recorded as it stands at the end.
            If iInterfaceType = 1 Then
                oError = oTracker.GetModel(iModel)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                    ' If the model query itself fails, the error is shown but Init still returns
                    ' True, and giInterfaceType is left as it was.
                    Return True
                Else
                    ' Only model values 1 and 3 are accepted. For example, a reported model of 2
                    ' shows the mismatch message and returns False, and no Close is called, so
                    ' oTracker stays assigned.
                    If ((iModel <> 1) And (iModel <> 3)) Then
                        MsgBox("The attached Tracker is not 3200S", MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                        Return False
                    End If
                    giInterfaceType = iInterfaceType
                    Return True
                End If
            End If
            giInterfaceType = iInterfaceType
            Return True
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Initialize")
        End Try
    End Function

    ''' <summary>
    ''' Passes bExitRemote through to the library, which defaults to True. The oTracker reference is
    ''' dropped whether or not the close succeeds, so after any call that does not throw, Init must
    ''' run again before other members are used. The function returns True only on success. An
    ''' exception shows its message, leaves oTracker assigned and returns the default False.
    ''' </summary>
    Public Function Close(Optional ByVal bExitRemote As Boolean = True) As Boolean
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.Close(bExitRemote)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                'UPGRADE_NOTE: Object oTracker may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                oTracker = Nothing
                Return False
            Else
                'UPGRADE_NOTE: Object oTracker may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                oTracker = Nothing
                Return True
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Close")
        End Try
    End Function

    ''' <summary>
    ''' Reads the version text into sBuffer, which the library fills ByRef. The caller gets one of
    ''' three results: the device text on success, the literal "ERROR" after a library error code
    ''' (shown to the operator first), or an empty string after an exception. The other Query
    ''' functions below follow the same pattern.
    ''' </summary>
    Public Function QueryVersion() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryVersion(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return sBuffer
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Version")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Follows the same three-way result as QueryVersion: the serial number, "ERROR" after a
    ''' reported library error, or "" after an exception.
    ''' </summary>
    Public Function QuerySerialNumber() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QuerySerialNumber(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return (sBuffer)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Serial Number")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Passes the same fixed string literal first that WriteMfgDate and WriteMeterDate also pass.
    ''' There is no return value, so a failed write shows only in the message box, and the caller
    ''' cannot tell afterwards whether it took effect.
    ''' </summary>
    Public Sub WriteSerialNumber(ByVal sSerialNumber As String)
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.WriteSerialNumber("MFGRV1", sSerialNumber)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Write Serial Number")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the manufacturing date text from the unit, or "ERROR" or "" for a reported error or
    ''' an exception, as QueryVersion does.
    ''' </summary>
    Public Function QueryMfgDate() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryMfgDate(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return (sBuffer)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Mfg Date")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns the meter date, with the same result convention as QueryMfgDate.
    ''' </summary>
    Public Function QueryMeterDate() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryMeterDate(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return (sBuffer)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Meter Date")
        End Try

        Return ""
    End Function


    ''' <summary>
    ''' The date text is passed through unchanged, and nothing here checks its format. A failure is
    ''' reported only by message box.
    ''' </summary>
    Public Sub WriteMfgDate(ByVal sMfgDate As String)
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.WriteMfgDate("MFGRV1", sMfgDate)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Write Mfg Date")
        End Try
    End Sub


    ''' <summary>
    ''' Same write pattern as WriteMfgDate, applied to the meter date.
    ''' </summary>
    Public Sub WriteMeterDate(ByVal sMeterDate As String)
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.WriteMeterDate("MFGRV1", sMeterDate)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Write Meter Date")
        End Try
    End Sub


    ''' <summary>
    ''' Returns the date the exception caption calls the alignment date, with "ERROR" or "" on
    ''' failure like the other queries.
    ''' </summary>
    Public Function QueryCalDate() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryCalDate(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return (sBuffer)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Alignment Date")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns the verification date, with the same result convention.
    ''' </summary>
    Public Function QueryCalVerifyDate() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryCalVerifyDate(sBuffer)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return "ERROR"
            Else
                Return (sBuffer)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Verification Date")
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' The library fills the full status set, but only the nine flags the caller supplies are
    ''' handed back ByRef. bStart, bStop, bOutOfFocus and dTestTime are locals and are discarded.
    ''' The function returns 1 on success and 0 after either a library error or an exception, so
    ''' callers must check it before trusting the flags.
    ''' </summary>
    Public Function QueryStatus(ByRef bTriggerIn As Boolean, ByRef bFIFOData As Boolean, ByRef bFIFOFull As Boolean, _
                                ByRef bSinewave As Boolean, ByRef bDigitizerRunning As Boolean, _
                                ByRef bLineIn As Boolean, ByRef bOverVoltage As Boolean, _
                                ByRef bAdcXOTR As Boolean, ByRef bAdcYOTR As Boolean) As Integer

        Dim bOutOfFocus As Boolean
        Dim bStart As Boolean
        Dim bStop As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTestTime As Double
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.QueryStatus(bStart, bStop, bOutOfFocus, dTestTime, _
                    bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, _
                    bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR, False)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
                Return 0
            Else
                Return (1)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Query Verification Status")
        End Try

        Return (0)
    End Function

    ''' <summary>
    ''' Runs the library self-test, streaming its output into the two text boxes and into the log
    ''' writer when one is given. bMfgMode is not a parameter here; its current value is passed
    ''' through unchanged. Returns 0 on success and -1 for both library errors and exceptions.
    ''' </summary>
    Public Function VerifyCalibration(ByRef sResults As System.Windows.Forms.TextBox, ByRef sStatus As System.Windows.Forms.TextBox, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal bPrompts As Boolean = True) As Integer
    Dim oError As DorrovelTracker.TrackerError

    Try
        oError = oTracker.SelfTest(sResults, sStatus, swLogFile, bMfgMode, bPrompts)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            Return (-1)
        Else
            Return (0)
        End If
    Catch e As Exception
        MsgBox(e.Message, MsgBoxStyle.Information, "Alignment")
    End Try
    Return (-1)
    End Function

    ''' <summary>
    ''' Unlike VerifyCalibration, this returns the raw library error code as an Integer rather than
    ''' 0 or -1. Callers compare it with the success code themselves, and a failure is also shown in
    ''' a message box.
    ''' </summary>
    Public Function Calibrate(ByRef sResults As System.Windows.Forms.TextBox, ByRef sStatus As System.Windows.Forms.TextBox, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing) As Integer
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.Calibrate(sResults, sStatus, swLogFile)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Alignment")
        End Try
        Return (oError)
    End Function

    ''' <summary>
    ''' Measures the supply rails from raw captures and appends one PASSED or FAILED line per check
    ''' to sResults. It never returns early: every stage runs even after a failure, and the result
    ''' starts True and is cleared by any failed check or library error. There is no Try block here,
    ''' so an exception from the library reaches the caller.
    ''' </summary>
    Public Function PowerSupplyTest(ByRef sResults As String) As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage1 As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage2 As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltDif2N As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTolerance As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage3 As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage4 As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTolerance2 As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVolts As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage1N As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dVoltage2N As Double
    Dim iSignature(2000) As Integer
    Dim oError As DorrovelTracker.TrackerError
    Dim i As Integer
    Dim lVoltage1 As Long
    Dim lVoltage2 As Long

        ' The function-name variable holds the result. Because no Return statement follows, its
        ' value at End Function is what the caller receives.
        PowerSupplyTest = True

        ' If a setup call fails, the failure is logged, but measurement still goes ahead with
        ' whatever range the unit currently has.
        oError = oTracker.SetVoltageResistance("0.2", "1K", True, False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Set Range Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        End If

        ' Every test in this module that drives the output first sets the frequency to 200.
        oError = oTracker.SetFrequency("200")
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Set Range Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        End If

        ' This capture must come before all the others, because its two halves give the ground
        ' offsets that every later reading subtracts. If it fails, dVoltage2N and dVolts keep
        ' their default of 0, and all later readings go uncorrected.
        oError = oTracker.QuerySignature2000(iSignature, 7)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Analog Ground Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            lVoltage2 = 0
            ' Samples 0 to 999 and 1000 to 1999 are summed separately, giving two channels from
            ' one 2000-sample capture.
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
                lVoltage2 = lVoltage2 + iSignature(i + 1000)
            Next

            ' Converts an average count to a fraction of full scale, treating 2048 as zero and
            ' 2048 counts as 1. For example, an average of 2150 gives (2150 - 2048) / 2048 =
            ' 0.0498, which is inside the 0.05 limit.
            dVoltage1 = ((lVoltage1 / 1000) - 2048) / 2048
            dVoltage2 = ((lVoltage2 / 1000) - 2048) / 2048

            ' Despite their names, dVoltage2N keeps the first-half ground offset and dVolts keeps
            ' the second-half offset. These are the zero references subtracted from first-half and
            ' second-half readings in every later block.
            dVoltage2N = dVoltage1
            dVolts = dVoltage2
            dVoltage1N = 0
            dVoltDif2N = 0
            dTolerance = 0.05
            dTolerance2 = 0.05
            ' Both ground checks compare against 0, because dVoltage1N and dVoltDif2N were just
            ' zeroed, and use an absolute limit of 0.05 in full-scale units.
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "Analog Ground Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "Analog Ground Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
            If (System.Math.Abs(dVoltage2 - dVoltDif2N) > dTolerance2) Then
                sResults = sResults & "Analog Ground Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "Analog Ground Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V PASSED" & vbNewLine
            End If
        End If

        ' Unlike a ground failure, a failure of this capture changes nothing used by later blocks;
        ' it only skips these two rails.
        oError = oTracker.QuerySignature2000(iSignature, 1)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "+3.3V and +24VA Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            lVoltage2 = 0
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
                lVoltage2 = lVoltage2 + iSignature(i + 1000)
            Next

            ' Each rail reading is (average - 2048) / 2048, minus the matching ground offset,
            ' multiplied by a fixed scale factor. With a zero offset, a first-half average of 3400
            ' gives 1352 / 2048 = 0.6602; multiplied by 5.008 that is about 3.306 V, within 0.16 V
            ' of the 3.2 V nominal, so it passes.
            dVoltage3 = 5.008016032064128#
            dVoltage4 = 41.08016032064128#
            dVoltage1N = 3.2 'should be 3.2V
            dVoltDif2N = 23 'should be 23V
            dVoltage1 = ((((lVoltage1 / 1000) - 2048) / 2048) - dVoltage2N) * dVoltage3
            ' The second half uses the larger factor. An average of 3200 gives 1152 / 2048 =
            ' 0.5625; multiplied by 41.08 that is about 23.11 V, inside the 2.3 V band around 23
            ' V.
            dVoltage2 = ((((lVoltage2 / 1000) - 2048) / 2048) - dVolts) * dVoltage4
            ' Tolerances scale with the nominal value: 5% of 3.2 V is 0.16 V, and 10% of 23 V is
            ' 2.3 V.
            dTolerance = dVoltage1N * 0.05
            dTolerance2 = dVoltDif2N * 0.1
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "+3.3V (" & CStr(dVoltage1N) & "V Nominal) Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "+3.3V (" & CStr(dVoltage1N) & "V Nominal) Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
            If (System.Math.Abs(dVoltage2 - dVoltDif2N) > dTolerance2) Then
                sResults = sResults & "+24V (" & CStr(dVoltDif2N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (10%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "+24V (" & CStr(dVoltDif2N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (10%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V PASSED" & vbNewLine
            End If
        End If

        oError = oTracker.QuerySignature2000(iSignature, 2)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "+5V and -24VA Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            lVoltage2 = 0
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
                lVoltage2 = lVoltage2 + iSignature(i + 1000)
            Next

            ' Same conversion with a different first-half factor. An average of 3060 gives 1012 /
            ' 2048 = 0.4941; multiplied by 10.09 that is about 4.986 V, against 5 V with an 8%
            ' band of 0.4 V.
            dVoltage3 = 10.090909090909092#
            dVoltage4 = 41.08016032064128#
            dVoltage1N = 5 'should be 5V
            ' The negative nominal is why the tolerance below takes Math.Abs; without it, -25 *
            ' 0.1 would be a negative limit that every reading exceeds. For example, an average of
            ' 800 gives (800 - 2048) / 2048 = -0.6094; multiplied by 41.08 that is about -25.03 V,
            ' well within 2.5 V.
            dVoltDif2N = -25 'should be -25V
            dVoltage1 = ((((lVoltage1 / 1000) - 2048) / 2048) - dVoltage2N) * dVoltage3
            dVoltage2 = ((((lVoltage2 / 1000) - 2048) / 2048) - dVolts) * dVoltage4
            dTolerance = dVoltage1N * 0.08
            dTolerance2 = System.Math.Abs(dVoltDif2N) * 0.1
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "+5V (" & CStr(dVoltage1N) & "V Nominal) Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (8%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "+5V (" & CStr(dVoltage1N) & "V Nominal) Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (8%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
            If (System.Math.Abs(dVoltage2 - dVoltDif2N) > dTolerance2) Then
                sResults = sResults & "-24V (" & CStr(dVoltDif2N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (10%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "-24V (" & CStr(dVoltDif2N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage2, 3)) & "V Tolerance (10%) +/- " & CStr(System.Math.Round(dTolerance2, 3)) & "V PASSED" & vbNewLine
            End If
        End If

        ' This capture and the two after it each check a single rail, so only the first 1000
        ' samples are summed and the second half of the buffer is not read.
        oError = oTracker.QuerySignature2000(iSignature, 3)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "+5VA Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
            Next

            dVoltage3 = 10.090909090909092#
            dVoltage1N = 5 'should be 5V
            dVoltage1 = ((((lVoltage1 / 1000) - 2048) / 2048) - dVoltage2N) * dVoltage3
            dTolerance = dVoltage1N * 0.08
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "+5V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (8%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "+5V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (8%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
        End If

        oError = oTracker.QuerySignature2000(iSignature, 4)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "+3.3VA Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
            Next

            dVoltage3 = 5.008016032064128#
            dVoltage1N = 3.2 'should be 3.2V
            dVoltage1 = ((((lVoltage1 / 1000) - 2048) / 2048) - dVoltage2N) * dVoltage3
            dTolerance = dVoltage1N * 0.05
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "+3.3V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "+3.3V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
        End If

        oError = oTracker.QuerySignature2000(iSignature, 6)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "-5VA Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            PowerSupplyTest = False
        Else
            lVoltage1 = 0
            For i = 0 To 999
                lVoltage1 = lVoltage1 + iSignature(i)
            Next

            dVoltage3 = 10.090909090909092#
            ' The nominal is -5.1 and the limit is 5% of its magnitude, 0.255. For example, an
            ' average of 1013 gives -1035 / 2048 = -0.5054; multiplied by 10.09 that is about
            ' -5.100 V, which passes.
            dVoltage1N = -5.1 'should be -5V
            dVoltage1 = ((((lVoltage1 / 1000) - 2048) / 2048) - dVoltage2N) * dVoltage3
            dTolerance = System.Math.Abs(dVoltage1N) * 0.05
            If (System.Math.Abs(dVoltage1 - dVoltage1N) > dTolerance) Then
                sResults = sResults & "-5V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V FAILED" & vbNewLine
                PowerSupplyTest = False
            Else
                sResults = sResults & "-5V (" & CStr(dVoltage1N) & "V Nominal) Analog Measured " & CStr(System.Math.Round(dVoltage1, 3)) & "V Tolerance (5%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "V PASSED" & vbNewLine
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares the unit's own RMS estimate of its sine output with the AC voltage the operator
    ''' reads from an external meter. bDH2 changes only the wording that tells the operator where to
    ''' connect. Any library error, or a cancelled prompt, appends one FAILED line and returns False
    ''' at once.
    ''' </summary>
    Public Function SineMeterTest(ByRef sResults As String, ByVal bDH2 As Boolean) As Boolean
    Dim iSineData(2000) As Integer
    Dim oError As DorrovelTracker.TrackerError
    Dim uPos As Integer
    Dim lAcc As Long ' Use a long, as we will cross the 32,767 integer boundary in calculation.
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dOffset As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dAvg As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dValue As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dCheck As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dAccum As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dRMS As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dMeter As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTolerance As Double

        ' Set the G0 to 0.6V and 1K
        oError = oTracker.SetVoltageResistance("0.6", "1K", True, False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.SetFrequency("200")
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The data from this capture is never used; only its error status decides whether the test
        ' continues to the operator prompt.
        oError = oTracker.QuerySignature2000(baSignatureData:=iSineData, iMuxValue:=5)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' Display the sine meter
        oError = oTracker.SinewaveEnable(True)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The prompt appears while the sine meter is on. The typed value is converted only after
        ' the unit's own capture and RMS calculation further down.
        FormPrompt.Text = "Sine Voltage Reading"
        If bDH2 Then
            FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to J16 using the cable. Set the meter to read AC Voltage and auto range. Enter the Voltage displayed on the meter."
        Else
            FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Red and Black banana jacks of the AUX module or between Pins 1 and 2 of the AUX connector. Set the meter to read AC Voltage and auto range. Enter the Voltage displayed on the meter."
        End If

        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        ' A cancel here disables the sine meter and returns.
        If (FormPrompt.ShowDialog() = System.Windows.Forms.DialogResult.Cancel) Then
             oError = oTracker.SinewaveEnable(False)
             sResults = sResults & "Sine Meter Canceled - FAILED" & vbNewLine
             Return (False)
        End If

        ' Disable the Sine Meter
        oError = oTracker.SinewaveEnable(False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' This capture serves only as the zero reference. dAvg becomes the mean of its first 1000
        ' samples minus 2048; for example, a mean of 2060 gives an offset of 12 counts, which is
        ' removed from every sample of the next capture.
        oError = oTracker.QuerySignature2000(baSignatureData:=iSineData, iMuxValue:=7, _
                                                iDelay:=100)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' Calculate Average
        lAcc = 0
        For uPos = 0 To 999
            lAcc = lAcc + iSineData(uPos)
        Next
        dAvg = (lAcc / 1000) - 2048.0#

        ' This capture, taken at a different offset, supplies the samples for the RMS value.
        oError = oTracker.QuerySignature2000(baSignatureData:=iSineData, iMuxValue:=5, _
                                                iDelay:=500)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Voltage Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' Calculate average; this is only needed to determine the way to square each sample
        dAccum = 0
        ' Each sample is shifted by the offset, and its distance from 2048 is squared in
        ' full-scale units. A shifted sample of 2048 + 614 or 2048 - 614 adds (614 / 2048)^2,
        ' about 0.0899, through either branch.
        For uPos = 0 To 999
            'UPGRADE_WARNING: Couldn't resolve default property of object dCheck. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            dCheck = iSineData(uPos) - dAvg
            'UPGRADE_WARNING: Couldn't resolve default property of object dCheck. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If (dCheck < 2048) Then
                dAccum = dAccum + ((2048.0# - dCheck) / 2048.0#) ^ 2
            Else
                dAccum = dAccum + ((dCheck - 2048.0#) / 2048.0#) ^ 2
            End If
        Next
        ' The mean of the squares followed by a square root gives the RMS in full-scale units; if
        ' every shifted sample sat 614 counts from 2048, dValue would be about 0.2998. dAvg is
        ' reused here and no longer holds the offset.
        dAvg = dAccum / 1000
        dValue = System.Math.Sqrt(dAvg)

        dCheck = dValue

        ' The sine meter is switched on again only around reading the entered value; the operator
        ' typed the number at the earlier prompt.
        oError = oTracker.SinewaveEnable(True)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' Val reads the leading number of the entry and gives 0 for empty or non-numeric text, so
        ' a blank entry is compared as 0.
        dMeter = Val(FormPrompt.txtPrompt.Text)

        ' Disable the Sine Meter
        oError = oTracker.SinewaveEnable(False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The tolerance is 1% of the meter reading plus a fixed 1/1024, about 0.000977. With a
        ' reading of 0.30 the limit is 0.003 + 0.000977 = 0.003977, so a computed 0.2998 (a
        ' difference of 0.0002) passes, while 0.295 would fail.
        dTolerance = (dMeter * 0.01) + (1 / 1024)
        If (System.Math.Abs(dCheck - dMeter) > dTolerance) Then
            sResults = sResults & "Sine Meter Voltage " & CStr(System.Math.Round(dCheck, 4)) & "V Measured " & dMeter & "V Tolerance +/- " & CStr(System.Math.Round(dTolerance, 4)) & "V Dif " & CStr(System.Math.Round(dCheck - dMeter, 4)) & "V FAILED" & vbNewLine
            Return (False)
        Else
            sResults = sResults & "Sine Meter Voltage " & CStr(System.Math.Round(dCheck, 4)) & "V Measured " & dMeter & "V Tolerance +/- " & CStr(System.Math.Round(dTolerance, 4)) & "V Dif " & CStr(System.Math.Round(dCheck - dMeter, 4)) & "V PASSED" & vbNewLine
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Asks the operator to read a duty cycle on the external meter while the sine meter is on, and
    ''' passes when the reading is within 0.5 of 50. Unlike SineMeterTest it sets only the
    ''' frequency, so the voltage and resistance setting is whatever an earlier call left. A cancel
    ''' disables the sine meter and returns.
    ''' </summary>
    Public Function SineZeroCrossingTest(ByRef sResults As String) As Boolean
    Dim iSineData(2000) As Integer
    Dim oError As DorrovelTracker.TrackerError
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dMeter As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dValue As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTolerance As Double

        oError = oTracker.SetFrequency("200")
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.SinewaveEnable(True)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        FormPrompt.Text = "Sine Zero Crossing Reading"
        FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Yellow and Black banana jacks of the AUX module or between Pins 3 and 2 of the AUX connector. Set the meter to read duty cycle and auto range. Enter the Duty Cycle displayed on the meter."
        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        If (FormPrompt.ShowDialog() = System.Windows.Forms.DialogResult.Cancel) Then
            oError = oTracker.SinewaveEnable(False)
            sResults = sResults & "Sine Zero Crossing Canceled - FAILED" & vbNewLine
             Return (False)
        End If

        ' The entry is taken as a percentage. Val gives 0 for a blank or non-numeric entry, which
        ' then fails the check.
        dMeter = Val(FormPrompt.txtPrompt.Text)

        oError = oTracker.SinewaveEnable(False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The pass band is 49.5 to 50.5 inclusive, because only a difference strictly greater than
        ' 0.5 fails. So 50.4 passes and 49.4 fails.
        dValue = 50.0#
        dTolerance = 0.5#
        If (System.Math.Abs(dMeter - dValue) > dTolerance) Then
            sResults = sResults & "Sine Zero Crossing 50% Measured " & CStr(System.Math.Round(dMeter, 3)) & "% Tolerance (1%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "% FAILED" & vbNewLine
            Return (False)
        Else
            sResults = sResults & "Sine Zero Crossing 50% Measured " & CStr(System.Math.Round(dMeter, 3)) & "% Tolerance (1%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "% PASSED" & vbNewLine
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Same flow as SineZeroCrossingTest, but for frequency. It sets 200, enables the sine meter,
    ''' collects the operator's reading, disables the sine meter and checks the reading against 200
    ''' with a band of 2. bDH2 only selects the connection instructions, and iSineData is never
    ''' used.
    ''' </summary>
    Public Function SineFrequencyTest(ByRef sResults As String, ByVal bDH2 As Boolean) As Boolean
    Dim iSineData(2000) As Integer
    Dim oError As DorrovelTracker.TrackerError
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dMeter As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dValue As Double
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dTolerance As Double

        oError = oTracker.SetFrequency("200")
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.SinewaveEnable(True)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        FormPrompt.Text = "Sine Frequency Reading"
        If bDH2 Then
            FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to J16 using the cable. Set the meter to read frequency and auto range. Enter the Frequency displayed on the meter to two decimal places."
        Else
            FormPrompt.lblPrompt.Text = "Make sure that the meter is connected to the Red and Black banana jacks of the AUX module or between Pins 1 and 2 of the AUX connector. Set the meter to read frequency and auto range. Enter the Frequency displayed on the meter to two decimal places."
        End If
        
        FormPrompt.txtPrompt.Text = ""
        FormPrompt.AcceptButton = FormPrompt.cmdOk
        If (FormPrompt.ShowDialog() = System.Windows.Forms.DialogResult.Cancel) Then
            oError = oTracker.SinewaveEnable(False)
            sResults = sResults & "Sine Frequency Canceled - FAILED" & vbNewLine
             Return (False)
        End If

        dMeter = Val(FormPrompt.txtPrompt.Text)

        oError = oTracker.SinewaveEnable(False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Sine Meter Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The band is 198 to 202 inclusive, so a reading of 201.5 passes and 197.9 fails (a
        ' difference of 2.1).
        dValue = 200.0#
        dTolerance = 2.0#
        If (System.Math.Abs(dMeter - dValue) > dTolerance) Then
            sResults = sResults & "Sine Frequency 200Hz Measured " & CStr(System.Math.Round(dMeter, 3)) & "Hz Tolerance (1%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "Hz FAILED" & vbNewLine
            Return (False)
        Else
            sResults = sResults & "Sine Frequency 200Hz Measured " & CStr(System.Math.Round(dMeter, 3)) & "Hz Tolerance (1%) +/- " & CStr(System.Math.Round(dTolerance, 3)) & "Hz PASSED" & vbNewLine
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Switches the output through six relay configurations in order, captures the signal for each,
    ''' and judges each one by the peak-to-peak spread of the first 1000 samples. bTest collects the
    ''' outcome, so all six steps run even after a failed check, but any library error returns False
    ''' at once and skips the restore calls after the loop. bDH2 skips the relay switching for the
    ''' two banana steps, and bMfg adds a message box for each failed check.
    ''' </summary>
    Public Function RelayTest(ByRef sResults As String, ByVal bMfg As Boolean, ByVal bDH2 As Boolean) As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to As Boolean. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim bTest As Boolean
    Dim bResult As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to As Double. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim dResult As Double
    Dim iSignature(2000) As Integer
    Dim oError As DorrovelTracker.TrackerError
    Dim iCounter As Integer
    Dim i As Integer
    Dim sErrorMessage As String = ""
    Dim lMax As Integer
    Dim lMin As Integer
    Dim lValue As Integer

        ' Starts as a pass. Only a failed spread check clears it, and it becomes the return value
        ' at the end.
        bTest = True

        ' The same voltage and resistance setting stays in force for all six steps.
        oError = oTracker.SetVoltageResistance("2", "10", True, False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.SetFrequency("200")
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.ClearErrorStatus
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' The steps follow the inline labels: 1 and 2 are banana A and B, 3 is short, 4 is open,
        ' and 5 and 6 are BNC A and B. Each step sets its relays with library calls, then runs the
        ' shared capture and check below.
        For iCounter = 1 To 6
            If iCounter = 1 Then ' Test Banana A
                ' When bDH2 is True, no relays are switched for steps 1 and 2. The capture still
                ' runs, but bResult is forced True and no result line is written for them.
                If bDH2 = False Then
                    oError = oTracker.BNCEnable(False, True, True)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If

                    oError = oTracker.BananaEnable(True, True, False)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If

                    oError = oTracker.BananaEnable(False, False, True)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If
                End If
            ElseIf iCounter = 2 Then ' Test Banana B
                If bDH2 = False Then
                    oError = oTracker.BNCEnable(False, True, True)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If

                    oError = oTracker.BananaEnable(True, False, True)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If

                    oError = oTracker.BananaEnable(False, True, False)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If
                End If
            ElseIf iCounter = 3 Then ' Test Short
                oError = oTracker.BNCEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.BananaEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.ShortOutput(True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If
            ElseIf iCounter = 4 Then ' Test Open
                oError = oTracker.BNCEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.ShortOutput(False)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.BananaEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If
            ElseIf iCounter = 5 Then ' Test BNC A
                oError = oTracker.BananaEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.BNCEnable(True, True, False)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.BNCEnable(False, False, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If
            ElseIf iCounter = 6 Then ' Test BNC B
                oError = oTracker.BananaEnable(False, True, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If
                oError = oTracker.BNCEnable(True, False, True)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                oError = oTracker.BNCEnable(False, True, False)
                If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                    sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                    Return (False)
                End If

                ' Only when bDH2 is True, step 6 also enables the scanners; they are disabled
                ' again after the loop.
                If bDH2 Then
                    oError = oTracker.ScannerEnable(True, True, True)
                    If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                        sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                        Return (False)
                    End If
                End If
            End If

            ' If the capture fails, the banana call runs before returning False. This is the only
            ' failure path inside the loop that changes a relay before leaving, and its own error
            ' code is not checked.
            oError = oTracker.QuerySignature2000(iSignature, 0)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                oError = oTracker.BananaEnable(False, True, True)
                Return (False)
            End If

            ' The spread is max minus min over the first 1000 samples. lMin starts at 9999 and
            ' lMax at 0, so any samples between those values replace both on the first pass. These
            ' steps must show at most 256 counts; for example, 2100 - 1950 = 150 passes.
            If ((iCounter = 1) Or (iCounter = 2)) Then
                If bDH2 = False Then
                    lMax = 0
                    lMin = 9999
                    For i = 0 To 999
                        lValue = iSignature(i)
                        If (lValue > lMax) Then lMax = lValue
                        If (lValue < lMin) Then lMin = lValue
                    Next
                    dResult = System.Math.Abs(lMax - lMin)
                    If (dResult > 256) Then
                        bResult = False
                        bTest = False
                    Else
                        bResult = True
                    End If
                Else
                    bResult = True
                End If
            ElseIf ((iCounter = 3) Or (iCounter = 5) Or (iCounter = 6)) Then
                lMax = 0
                lMin = 9999
                For i = 0 To 999
                    lValue = iSignature(i)
                    If (lValue > lMax) Then lMax = lValue
                    If (lValue < lMin) Then lMin = lValue
                Next
                dResult = System.Math.Abs(lMax - lMin)
                If (dResult > 256) Then
                    bResult = False
                    bTest = False
                Else
                    bResult = True
                End If
            ElseIf iCounter = 4 Then
                lMax = 0
                lMin = 9999
                For i = 0 To 999
                    lValue = iSignature(i)
                    If (lValue > lMax) Then lMax = lValue
                    If (lValue < lMin) Then lMin = lValue
                Next
                dResult = System.Math.Abs(lMax - lMin)
                If (dResult < 2500) Then
                    bResult = False
                    bTest = False
                Else
                    bResult = True
                End If
            End If

            ' Each step's line reports the spread. Failures are marked with asterisks and also
            ' kept in sErrorMessage, which the optional message box shows.
            If iCounter = 1 Then ' Test Banana A
                If bDH2 = False Then
                    If bResult = False Then
                        sErrorMessage = "Banana A Enable Difference " & dResult & "must be less than or equal to 256 FAILED***" & vbNewLine
                        sResults = sResults & sErrorMessage
                    Else
                        sResults = sResults & "Banana A Enable Difference " & dResult & "must be less than or equal to 256 PASSED" & vbNewLine
                    End If
                End If
            ElseIf iCounter = 2 Then ' Test Banana B
                If bDH2 = False Then
                    If bResult = False Then
                        sErrorMessage = "Banana B Enable Difference " & dResult & "must be less than or equal to 256 FAILED***" & vbNewLine
                        sResults = sResults & sErrorMessage
                    Else
                        sResults = sResults & "Banana B Enable Difference " & dResult & "must be less than or equal to 256 PASSED" & vbNewLine
                    End If
                End If
            ElseIf iCounter = 3 Then ' Test Short
                If bResult = False Then
                    sErrorMessage = "Short Enable Difference " & dResult & "must be less than or equal to 256 FAILED***" & vbNewLine
                    sResults = sResults & sErrorMessage
                Else
                    sResults = sResults & "Short Enable Difference " & dResult & "must be less than or equal to 256 PASSED" & vbNewLine
                End If
            ElseIf iCounter = 4 Then ' Test Open
                If bResult = False Then
                    sErrorMessage = "Open Enable Difference " & dResult & "must be greater than or equal to 2500 FAILED***" & vbNewLine
                    sResults = sResults & sErrorMessage
                Else
                    sResults = sResults & "Open Enable Difference " & dResult & "must be greater than or equal to 2500 PASSED" & vbNewLine
                End If
            ElseIf iCounter = 5 Then ' Test BNC A
                If bResult = False Then
                    sErrorMessage = "BNC A Enable Difference " & dResult & "must be less than or equal to 256 FAILED***" & vbNewLine
                    sResults = sResults & sErrorMessage
                Else
                    sResults = sResults & "BNC A Enable Difference " & dResult & "must be less than or equal to 256 PASSED" & vbNewLine
                End If
            ElseIf iCounter = 6 Then ' Test BNC B
                If bResult = False Then
                    sErrorMessage = "BNC B Enable Difference " & dResult & "must be less than or equal to 256 FAILED***" & vbNewLine
                    sResults = sResults & sErrorMessage
                Else
                    sResults = sResults & "BNC B Enable Difference " & dResult & "must be less than or equal to 256 PASSED" & vbNewLine
                End If
            Else
                sErrorMessage = "Unknown Error"
            End If

            ' When bMfg is True, each failed check shows that step's text in a modal message box,
            ' and the loop waits until the operator dismisses it.
            If ((bResult = False) And (bMfg = True)) Then
                MsgBox(sErrorMessage, MsgBoxStyle.Exclamation, "Hardware Check")
            End If
        Next

        ' Restore sequence after the loop: short off, channel set, scanners off when bDH2 is True,
        ' then the BNC reset. Each error returns False, so the restore calls after the failing one
        ' are skipped.
        oError = oTracker.ShortOutput(False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        oError = oTracker.SetChannel(True, False)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        If bDH2 Then
            oError = oTracker.ScannerEnable(False, False, False)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
                Return (False)
            End If
        End If

        oError = oTracker.BNCEnable(False, True, True)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            sResults = sResults & "Relay Test Error: " & oTracker.ErrorMessage(oError) & " FAILED" & vbNewLine
            Return (False)
        End If

        ' Returns the collected bTest; reaching this point means every library call in the test
        ' succeeded.
        RelayTest = bTest

    End Function

    ''' <summary>
    ''' Hands the scanner sweep to the library with the scanner and channel counts. The return value
    ''' is bAbortFlag, which starts False and can change only through the library call; it is not a
    ''' pass result. A library error code or an exception is only shown in a message box and does
    ''' not set the flag.
    ''' </summary>
    Public Function ScannerTest(ByRef sResults As System.Windows.Forms.TextBox, ByRef sStatus As System.Windows.Forms.TextBox, ByVal iScanners As Integer, ByVal iChannels As Integer, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal bDisplayMessage As Boolean = True) As Boolean
    Dim oError As DorrovelTracker.TrackerError
    Dim bAbortFlag As Boolean = False

        Try
            oError = oTracker.ScannerTest(sResults, iScanners, iChannels, bAbortFlag, sStatus, swLogFile, bDisplayMessage)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Scanner Test")
        End Try

        Return (bAbortFlag)
    End Function

    ''' <summary>
    ''' Runs the library firmware check against a Firmware subfolder of the application's startup
    ''' folder. The path always ends in a backslash: if the startup folder lacks one, it is added
    ''' before "Firmware\" is appended. Returns the raw library error code, as Calibrate does.
    ''' </summary>
    Public Function FirmwareCheck(ByRef sResults As System.Windows.Forms.TextBox, ByRef sStatus As System.Windows.Forms.TextBox, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing) As Integer
    Dim oError As DorrovelTracker.TrackerError
    Dim sPath As String


        Try
            sPath = Application.StartupPath()
            If sPath.Substring(sPath.Length - 1, 1) <> "\" Then sPath = sPath + "\"
            sPath = sPath & "Firmware\"
            oError = oTracker.FirmwareCheck(sPath, sResults, sStatus, swLogFile)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker Model 3200S Diagnostics")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Scanner Test")
        End Try

        Return (oError)
    End Function

    ''' <summary>
    ''' Returns the LCD value the library reports as decimal text (for example "3" for 3), or
    ''' "ERROR" or "" for a reported error or an exception, like the other queries.
    ''' </summary>
    Public Function QueryLCD() As String
    'UPGRADE_WARNING: Fixed-length string size must fit the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
    Dim sBuffer As String = ""
    'UPGRADE_WARNING: Dimension was changed from As Object to Integer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim i As Integer
    Dim oError As DorrovelTracker.TrackerError

    Try
        oError = oTracker.GetLCD(i)
        If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
            MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker 3200S Diagnostics")
            Return ("ERROR")
        Else
            Return (i.ToString())
        End If
    Catch e As Exception
        MsgBox(e.Message, MsgBoxStyle.Information, "Query Alignment Date")
    End Try

    Return ("")
    End Function

    ''' <summary>
    ''' True only when the model the unit reports equals iModel. A query error or an exception also
    ''' gives False, so False alone does not tell a mismatch from a failure.
    ''' </summary>
    Public Function VerifyModel(ByVal iModel As Integer) As Boolean
    'UPGRADE_WARNING: Dimension was changed from As Object to Integer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA1EAEA2-8932-475B-A409-A850BBBD44B4"'
    Dim i As Integer
    Dim oError As DorrovelTracker.TrackerError

        Try
            oError = oTracker.GetModel(i)
            If oError <> DorrovelTracker.TrackerError.ERROR_CODE_SUCCESS Then
                MsgBox(oTracker.ErrorMessage(oError), MsgBoxStyle.Exclamation, "Tracker 3200S Diagnostics")
                Return (False)
            Else
                Return (iModel = i)
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "VerifyModel")
        End Try

        Return (False)
    End Function
End Module
