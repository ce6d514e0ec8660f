Option Strict Off
Option Explicit On
Imports System
Imports System.Math
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Calibrates the pulse output for the Tracker32, 3200S and 3200SHV types from 0.0V to 10.0V in
    ''' 0.1V steps. For each step it moves the DAC code one count at a time until the measured
    ''' voltage is within 1mV of the target, or until it has moved both up and down. It then checks
    ''' the result against a ±0.02V window and stores the code with SetPulseCalLevel. Returns None
    ''' on completion, or NotInit, FunctionNotSupported, InvalidTacker, SetDCLevel, Hardware or
    ''' SoftwareError.
    ''' </summary>
    Public Function PulseCal(ByRef sTestErrors As System.Windows.Forms.TextBox, ByRef bPassed As Boolean, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing) As TrackerError

        Dim bRange As Boolean
        Dim bLimitReached As Boolean
        Dim iPulseLevel As Integer
        Dim iError As Integer
        Dim iInputRange As Integer
        Dim i As Integer
        Dim iOffset As Integer
        Dim iSineOffset As Integer
        ' QuerySignature2000 fills 2000 samples. Indexes 0-999 are read as one half, corrected
        ' with iPosOffset, and indexes 1000-1999 as the other half, corrected with iNegOffset.
        Dim iADArray(1999) As Integer
        ' Target voltage in tenths of a volt, so 0 to 100 gives 101 steps. For example, 37 means
        ' 3.7V.
        Dim iP10V As Integer
        Dim dPulseADCRange As Double
        Dim dTotal As Double
        Dim dPulseV As Double
        Dim dPosG1Volt As Double
        Dim dNegG1Volt As Double
        Dim dPosG2Volt As Double
        Dim dNegG2Volt As Double
        Dim iNegOffset As Integer
        Dim iPosOffset As Integer

        Dim lNegG1Total As Long
        Dim lPosG1Total As Long
        Dim lNegG2Total As Long
        Dim lPosG2Total As Long
        Dim sDisplay As String = ""
        ' These two flags record each direction the DAC code has moved for the current target.
        ' Once both are set, the search stops at the current code instead of stepping back and
        ' forth without end.
        Dim bDCUnderRange As Boolean
        Dim bDCOverRange As Boolean
        Dim sPulseV As String
        Dim sCheck As String
        Dim bAnyStepFailed As Boolean

        Try

            If gbInit = False Then
                PulseCal = TrackerError.NotInit
                Exit Function
            End If

            ' Only the Tracker32 family is calibrated. Every other type returns before any
            ' hardware call is made.
            Select Case ttTracker

                Case TrackerType.None
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.ProTrack
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.PXITracker
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.Tracker30
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.Tracker2800
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.TrackerAccess
                    PulseCal = TrackerError.FunctionNotSupported
                    Exit Function

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV

                    ' Sets up the output from fixed table entries, turns the sine wave on and
                    ' loads the default pulse levels before any measurement. The same voltage and
                    ' resistance entries are applied again after the sweep.
                    PXIInterface.SetVoltageResistance(gVoltage(13), gResistance(6), True)     '???? Passing by reference????
                    PXIInterface.SetFrequency(gFrequency(18))
                    PXIInterface.SinewaveEnable(True)
                    PXIInterface.SetPulseMode(True, False, True, True, 50)          'Drop relay on way down
                    PXIInterface.DefaultPulseLevelSettings()
                    ' The offsets are read once and added to every sample, so all averages below
                    ' are zero-corrected. CreateADOffsets is the method that writes these offsets
                    ' to the device.
                    PXIInterface.GetADOffsets(iPosOffset, iNegOffset)

                    For iP10V = 0 To 100

                        dPulseV = iP10V / 10
                        ' Pass/fail tolerance for each step. For example, a target of 3.7V must
                        ' measure between 3.680V and 3.720V.
                        dPulseADCRange = 0.02
                        bPassed = True
                        bLimitReached = False
                        ' The search for this step starts from the code that GetPulseLevel returns
                        ' for the same index.
                        iPulseLevel = PXIInterface.GetPulseLevel(iP10V)

                        ' Below 2.0V, input range 7 is used. The DC window is samples 11-490 of
                        ' each half and the sine window is samples 511-990. From 2.0V upward,
                        ' range 15 is used and the two windows are swapped.
                        If iP10V < 20 Then      'Less than 2V
                            iInputRange = 7
                            iOffset = 0
                            iSineOffset = 500
                            bRange = False
                        Else
                            iInputRange = 15
                            iOffset = 500
                            iSineOffset = 0
                            bRange = True
                        End If
                        ' Reset for every step, so the reversal check counts only the moves made
                        ' for this target.
                        bDCOverRange = False      'Set initial flag settings
                        bDCUnderRange = False

                        ' Each pass waits 100ms, sets the DAC code, captures, averages, compares
                        ' with the target and moves the code by one count.
                        Do  'Adjust the DC level until the sine wave measures on voltage.

                            System.Threading.Thread.Sleep(100)
                            ' A nonzero result from setting the level ends the whole calibration
                            ' with SetDCLevel. The table is not saved in that case.
                            iError = PXIInterface.SetPulseLevel(iPulseLevel, True)
                            If iError <> 0 Then
                                iHardwareError = iError
                                PulseCal = TrackerError.SetDCLevel
                                Exit Function
                            End If
                            ' Captures 1000 samples per half using the input range chosen for this
                            ' step. A failure ends the calibration with Hardware.
                            iError = PXIInterface.QuerySignature2000(0, 1000, iADArray, iInputRange)
                            If iError <> 0 Then
                                iHardwareError = iError
                                PulseCal = TrackerError.Hardware
                                Exit Function
                            End If

                            ' The totals are cleared on every pass, because each one covers a
                            ' single capture.
                            lPosG2Total = 0
                            lNegG2Total = 0
                            lPosG1Total = 0
                            lNegG1Total = 0

                            ' Each index i adds to both halves, iADArray(i) and iADArray(i +
                            ' 1000). Each window keeps exactly 480 samples, the indexes from its
                            ' start + 11 through its start + 490.
                            For i = 0 To 999

                                If i > iOffset + 10 And i <= iOffset + 490 Then 'Average a section of the array after DC level has stabalised
                                    lPosG2Total = lPosG2Total + (iADArray(i) + iPosOffset) 'Zero settings
                                End If
                                If i > iSineOffset + 10 And i <= iSineOffset + 490 Then
                                    lPosG1Total = lPosG1Total + (iADArray(i) + iPosOffset) 'Zero settings
                                End If
                                If i > iOffset + 10 And i <= iOffset + 490 Then 'Average a section of the array after DC level has stabalised
                                    lNegG2Total = lNegG2Total + (iADArray(i + 1000) + iNegOffset)
                                End If
                                If i > iSineOffset + 10 And i <= iSineOffset + 490 Then
                                    lNegG1Total = lNegG1Total + (iADArray(i + 1000) + iNegOffset)
                                End If
                            Next

                            ' Dividing by 480, the number of samples in each window, gives a mean
                            ' ADC code. For example, a total of 960000 gives 2000. That code is
                            ' converted to volts with the conversion chosen by bRange.
                            dPosG1Volt = PXIInterface.PulseADCToVoltage(CInt(lPosG2Total / 480), bRange)
                            dNegG1Volt = PXIInterface.PulseADCToVoltage(CInt(lPosG1Total / 480), bRange)
                            dPosG2Volt = PXIInterface.PulseADCToVoltage(CInt(lNegG2Total / 480), bRange)
                            dNegG2Volt = PXIInterface.PulseADCToVoltage(CInt(lNegG1Total / 480), bRange)
                            ' Adds the two averages from the iOffset window, subtracts the two
                            ' from the iSineOffset window, and divides by 4. For example, (4.0 +
                            ' 4.0 - 0.0 - 0.0) / 4 = 2.0V.
                            dTotal = (dPosG1Volt + dPosG2Volt - (dNegG1Volt + dNegG2Volt)) / 4
                            ' Every pass is logged, so the log shows each DAC code that was tried.
                            sDisplay = "Voltage = " & CStr(iP10V / 10) & "V Measured = " & dTotal & "V PosG1 = " & dPosG1Volt & "V NegG1 = " & dNegG1Volt & "V PosG2 = " & dPosG2Volt & "V NegG2 = " & dNegG2Volt & "V DAC = " & CStr(iPulseLevel)
                            DisplayStatusString(sStatus, sDisplay, swLogFile, "", "", "")

                            ' A reading above the 1mV window moves the code down by one. If the
                            ' code is already 0, the step ends as failed.
                            If dTotal >= ((iP10V / 10) + 0.001) Then 'I need to increase the DC level
                                If iPulseLevel > 0 Then
                                    iPulseLevel = iPulseLevel - 1
                                    bDCUnderRange = True
                                Else
                                    bPassed = False     'Error out
                                    bLimitReached = True
                                End If
                            End If

                            ' A reading below the 1mV window moves the code up by one, up to 4095.
                            ' At 4095 the step ends as failed.
                            If dTotal <= ((iP10V / 10) - 0.001) Then
                                If iPulseLevel < 4095 Then
                                    iPulseLevel = iPulseLevel + 1
                                    bDCOverRange = True
                                Else
                                    bPassed = False
                                    bLimitReached = True     'Error out
                                End If
                            End If

                            ' Ends the search when the reading is within ±0.001V of the target, or
                            ' when both directions have been taken. For example, 3.7012V moves the
                            ' code down, then 3.6985V moves it up: both flags are now set, so the
                            ' loop ends and the ±0.02V check decides the result.
                            If (dTotal < ((iP10V / 10) + 0.001) And dTotal > ((iP10V / 10) - 0.001)) Or (bDCOverRange = True And bDCUnderRange = True) Then
                                bPassed = True
                                bLimitReached = True
                            End If

                        Loop While bLimitReached = False

                        ' Builds the tolerance window text. For example, a 3.7V target gives
                        ' "(3.680-3.720)".
                        sCheck = "(" & Microsoft.VisualBasic.Format(dPulseV - dPulseADCRange, "#0.000") & "-" & Microsoft.VisualBasic.Format(dPulseV + dPulseADCRange, "#0.000") & ")"
                        sPulseV = "Pulse Voltage = " & Microsoft.VisualBasic.Format(dPulseV, "#0.000") & "V Measured Voltage =" & Microsoft.VisualBasic.Format(dTotal, "#0.000") & "V"
                        sDisplay = sPulseV & " in " & sCheck & " Passed"

                        ' If the search hit the 0 or 4095 limit, this step is reported as unable
                        ' to align and SetPulseCalLevel is not called for it.
                        If bPassed = False Then
                            sDisplay = sPulseV & " Unable to Align - Failed ***"
                            bPassed = False
                            DisplayStatusString(sStatus, sDisplay, swLogFile, "", "", "")
                            If sStatus IsNot Nothing Then
                                sStatus.Text = sDisplay & vbCrLf
                                sStatus.Update()
                            End If
                        Else
                            ' Compares absolute values against the ±0.02V window. A reading of
                            ' 3.675V for a 3.7V target is below 3.680 and is reported as Failed,
                            ' but its code is still stored at the end of this branch.
                            If (Math.Abs(dTotal) < (Math.Abs(dPulseV) - dPulseADCRange)) Then
                                sDisplay = sPulseV & " < " & sCheck & " Failed ***"
                                bPassed = False
                                If sStatus IsNot Nothing Then
                                    sStatus.Text = sDisplay & vbCrLf
                                    sStatus.Update()
                                End If
                            ElseIf (Math.Abs(dTotal) > (Math.Abs(dPulseV) + dPulseADCRange)) Then
                                sDisplay = sPulseV & " > " & sCheck & " Failed ***"
                                bPassed = False
                                If sStatus IsNot Nothing Then
                                    sStatus.Text = sDisplay & vbCrLf
                                    sStatus.Update()
                                End If
                            Else
                                sDisplay = sPulseV & " in " & sCheck & " Passed"
                                bPassed = True
                            End If
                            DisplayStatusString(sStatus, sDisplay, swLogFile, "", "", "")
                            PXIInterface.SetPulseCalLevel(iP10V, iPulseLevel)
                        End If

                        If bPassed = False Then bAnyStepFailed = True
                    Next iP10V

                    ' The summary line replaces everything in sStatus and uses bPassed, which is
                    ' False if any step failed.
                    If bAnyStepFailed = True Then bPassed = False
                    If bPassed = True Then
                        sDisplay = "Pulse Alignment PASSED"
                        If sStatus IsNot Nothing Then
                            sStatus.Text = sDisplay & vbCrLf
                            sStatus.Update()
                        End If
                    Else
                        sDisplay = "Pulse Alignment FAILED ***"
                        If sStatus IsNot Nothing Then
                            sStatus.Text = sDisplay & vbCrLf
                            sStatus.Update()
                        End If
                    End If

                    ' Saves the levels stored by SetPulseCalLevel. It then returns the output to
                    ' non-pulse mode with another table frequency, a pulse level of 0 and the sine
                    ' wave off.
                    PXIInterface.SavePulseLevels()
                    PXIInterface.SetVoltageResistance(gVoltage(13), gResistance(6), True)     '???? Passing by reference????
                    PXIInterface.SetFrequency(gFrequency(15))
                    PXIInterface.SetPulseMode(False, True, False, False, 0)
                    iError = PXIInterface.SetPulseLevel(0, False)
                    If iError <> 0 Then
                        iHardwareError = iError
                        PulseCal = TrackerError.SetDCLevel
                        Exit Function
                    End If
                    PXIInterface.SinewaveEnable(False)

                ' The Tracker5100DS is reported as InvalidTacker, not FunctionNotSupported.
                Case TrackerType.Tracker5100DS
                    PulseCal = TrackerError.InvalidTacker
                    Exit Function

                Case Else
                    PulseCal = TrackerError.InvalidTacker
                    Exit Function


            End Select

            ' Only the calibrated branch reaches this point. Every other case has already
            ' returned.
            PulseCal = TrackerError.None

        Catch ex As Exception
            ' The exception is kept in exError so the caller can inspect it after getting
            ' SoftwareError.
            exError = ex
            PulseCal = TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Computes ADC zero corrections and writes them to the device. It captures 1000 samples per
    ''' half, takes each half's mean and stores 2048 minus that mean as the offset, which PulseCal
    ''' later reads back with GetADOffsets and adds to each sample. It does not check gbInit.
    ''' </summary>
    Public Function CreateADOffsets() As TrackerError

        Dim iError As Integer
        Dim iADArray(1999) As Integer
        Dim i As Integer
        Dim lADPositiveTotal As Long
        Dim lADNegativeTotal As Long
        Dim iADPositiveZero As Integer
        Dim iADNegativeZero As Integer

        Try

            ' The frequency is set before the capture for every tracker type.
            PXIInterface.SetFrequency("200")

            Select Case ttTracker
                ' The Tracker32 family captures with input range 23; every other type uses range
                ' 7.
                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iError = PXIInterface.QuerySignature2000(0, 1000, iADArray, 23)
                Case Else
                    iError = PXIInterface.QuerySignature2000(0, 1000, iADArray, 7)

            End Select


            ' A capture failure returns Read, and the hardware code is not copied to
            ' iHardwareError.
            If iError <> 0 Then
                CreateADOffsets = TrackerError.Read
                Exit Function
            End If

            lADPositiveTotal = 0
            lADNegativeTotal = 0

            ' No window is applied here: all 1000 samples of each half go into the mean.
            For i = 0 To 999
                lADPositiveTotal = lADPositiveTotal + iADArray(i)
                lADNegativeTotal = lADNegativeTotal + iADArray(i + 1000)
            Next

            ' CInt rounds half to even. For example, a total of 2031400 gives 2031.4, which
            ' becomes 2031, so the offset is 17. A mean above 2048 gives a negative offset.
            iADPositiveZero = 2048 - CInt(lADPositiveTotal / 1000)
            iADNegativeZero = 2048 - CInt(lADNegativeTotal / 1000)


            ' A failure to write the offsets is also reported as Read.
            iError = PXIInterface.SetADOffsets(iADPositiveZero, iADNegativeZero)
            If iError <> 0 Then
                CreateADOffsets = TrackerError.Read
                Exit Function
            End If

            CreateADOffsets = TrackerError.None

        Catch ex As Exception
            ' Unlike PulseCal, the exception is not stored in exError.
            CreateADOffsets = TrackerError.SoftwareError
        End Try


    End Function

    ''' <summary>
    ''' Passes the log and source paths to PXIInterface. A nonzero result is kept in iHardwareError
    ''' and returned as Hardware.
    ''' </summary>
    Public Function ProgramCypressRAM(ByVal sLogFile As String, ByVal sSourcefile As String) As TrackerError

        Dim iError As Integer

        Try

            iError = PXIInterface.ProgramCypressRAM(sLogFile, sSourcefile)
            If iError <> 0 Then
                iHardwareError = iError
                ProgramCypressRAM = TrackerError.Hardware 'We have most probably lost communications
                Exit Function
            End If

            ProgramCypressRAM = TrackerError.None

        Catch ex As Exception
            ProgramCypressRAM = TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' On the board bus, programming is delegated to PXIInterface. Over USB, the source file is
    ''' written with WriteSDCardFile as file type 1. Any other interface type returns None without
    ''' doing anything.
    ''' </summary>
    Public Function ProgramCypressEEPROM(ByVal sLogFile As String, ByVal sSourcefile As String) As TrackerError

        Dim iError As Integer

        Dim ReturnCode As TrackerError

        Try

            Select Case giInterfaceType
                Case InterfaceType.PXIBOARD
                    iError = PXIInterface.ProgramCypressEEPROM(sLogFile, sSourcefile)
                    If iError <> 0 Then
                        iHardwareError = iError
                        ProgramCypressEEPROM = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                Case InterfaceType.USB
                    ReturnCode = WriteSDCardFile(1, sSourcefile)     'Type 1 is the firmware type 2 being the FPGA code
                    ' Any TrackerError other than None from the file write is reported as
                    ' Hardware.
                    If Not ReturnCode = TrackerError.None Then
                        iHardwareError = iError
                        ProgramCypressEEPROM = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                    ProgramCypressEEPROM = TrackerError.None
                    Exit Function
                Case Else
                    ProgramCypressEEPROM = TrackerError.None
                    Exit Function
            End Select

            ProgramCypressEEPROM = TrackerError.None

        Catch ex As Exception
            ProgramCypressEEPROM = TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as ProgramCypressEEPROM, except that USB writes the source as file type 2.
    ''' Unknown interface types return None.
    ''' </summary>
    Public Function ProgramNXP(ByVal sLogFile As String, ByVal sSourcefile As String) As TrackerError

        Dim iError As Integer

        Dim ReturnCode As TrackerError

        Try

            Select Case giInterfaceType
                Case InterfaceType.PXIBOARD
                    iError = PXIInterface.ProgramNXP(sLogFile, sSourcefile)
                    If iError <> 0 Then
                        iHardwareError = iError
                        ProgramNXP = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                    ProgramNXP = TrackerError.None
                Case InterfaceType.USB
                    ReturnCode = WriteSDCardFile(2, sSourcefile)
                    If Not ReturnCode = TrackerError.None Then
                        iHardwareError = iError
                        ProgramNXP = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                    ProgramNXP = TrackerError.None
                Case Else
                    ProgramNXP = TrackerError.None
            End Select

        Catch ex As Exception
            ProgramNXP = TrackerError.SoftwareError
        End Try

    End Function


    ''' <summary>
    ''' On the board bus, programming is delegated to PXIInterface. Over USB, a non-empty path is
    ''' written as file type 3 and an empty path skips the write. Either way, SetLCD(1, 0) is then
    ''' sent, and a failure there is returned as Hardware.
    ''' </summary>
    Public Function ProgramFPGA(ByVal sLogFile As String, ByVal sSourcefile As String) As TrackerError

        Dim iError As Integer

        Dim ReturnCode As TrackerError

        Try

            Select Case giInterfaceType
                Case InterfaceType.PXIBOARD
                    iError = PXIInterface.ProgramFPGA(sLogFile, sSourcefile)
                    If iError <> 0 Then
                        iHardwareError = iError
                        ProgramFPGA = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                Case InterfaceType.USB
                    ' An empty sSourcefile is the only way to reach SetLCD without writing a file.
                    If Not sSourcefile = "" Then  'Passing a file name means write the file to flash, otherwise read the file from flash but reset the device
                        ReturnCode = WriteSDCardFile(3, sSourcefile)
                        If Not ReturnCode = TrackerError.None Then
                            iHardwareError = iError
                            ProgramFPGA = TrackerError.Hardware 'We have most probably lost communications
                            Exit Function
                        End If
                    End If
                    iError = PXIInterface.SetLCD(1, 0)
                    If iError <> 0 Then
                        iHardwareError = iError
                        ProgramFPGA = TrackerError.Hardware 'We have most probably lost communications
                        Exit Function
                    End If
                    ProgramFPGA = TrackerError.None
                    Exit Function
                Case Else
                    ProgramFPGA = TrackerError.None
                    Exit Function
            End Select

            ProgramFPGA = TrackerError.None

        Catch ex As Exception
            ProgramFPGA = TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Returns the TrackerError value as an Integer. A failure from PXIInterface maps to
    ''' StopProgramming, not Hardware.
    ''' </summary>
    Public Function ProgramAbort() As Integer

        Dim iError As Integer

        Try

            iError = PXIInterface.ProgramAbort()
            If iError <> 0 Then
                iHardwareError = iError
                ProgramAbort = TrackerError.StopProgramming 'We have most probably lost communications
                Exit Function
            End If

            ProgramAbort = TrackerError.None

        Catch ex As Exception
            ProgramAbort = TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Fills iProgress and bDone through PXIInterface. A result equal to TrackerError.None or to 1
    ''' counts as success; any other code is kept and returned as Hardware.
    ''' </summary>
    Public Function ProgramStatus(ByRef iProgress As Integer, ByRef bDone As Boolean) As TrackerError

        Dim iError As Integer

        Try

            iError = PXIInterface.ProgramStatus(iProgress, bDone)

            If Not iError = TrackerError.None AndAlso Not iError = 1 Then
                iHardwareError = iError
                ProgramStatus = TrackerError.Hardware 'We have most probably lost communications
                Exit Function
            End If

            ProgramStatus = TrackerError.None

        Catch ex As Exception
            ProgramStatus = TrackerError.SoftwareError
        End Try


    End Function

    ''' <summary>
    ''' Sends the debug level straight to PXIInterface. A nonzero result is kept in iHardwareError
    ''' and returned as Hardware.
    ''' </summary>
    Public Function ProgramDebugLevel(ByVal iDebugLevel As Integer) As TrackerError

        Dim iError As Integer

        Try

            iError = PXIInterface.ProgramDebugLevel(iDebugLevel)

            If iError <> 0 Then
                iHardwareError = iError
                ProgramDebugLevel = TrackerError.Hardware 'We have most probably lost communications
                Exit Function
            End If

            ProgramDebugLevel = TrackerError.None

        Catch ex As Exception
            ProgramDebugLevel = TrackerError.SoftwareError
        End Try


    End Function

    ''' <summary>
    ''' Reads six version numbers from the device and six from the file at sFilePath, and compares
    ''' them in major.minor pairs. The first pair is always compared, labelled IF on the board bus
    ''' or Boot BL otherwise. The OS and F/W pairs are compared only for tracker types outside the
    ''' excluded list. Any pair where the file is newer makes the method return UpdateFirmware;
    ''' equal or older file pairs are only reported.
    ''' </summary>
    Public Function FirmwareCheck(ByVal sFilePath As String, ByRef sInfo As System.Windows.Forms.TextBox, Optional ByRef sStatus As System.Windows.Forms.TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing) As TrackerError

        Dim ver1, ver2, ver3, ver4, ver5, ver6 As Short
        Dim ver1F, ver2F, ver3F, ver4F, ver5F, ver6F As Short
        Dim bUpdateFirmware As Boolean
        Dim iError As Integer

        Try

            bUpdateFirmware = False

            DisplayStatusString(sStatus, "Checking Tracker versions", swLogFile, "", "", "")
            ' A failure to read the device versions returns Hardware before the file is opened.
            iError = PXIInterface.QueryVersionNumbers(ver1, ver2, ver3, ver4, ver5, ver6)

            If iError <> 0 Then
                iHardwareError = iError
                FirmwareCheck = TrackerError.Hardware 'We have most probably lost communications
                Exit Function
            End If

            DisplayStatusString(sStatus, "Checking File versions", swLogFile, "", "", "")
            Dim eReturn As TrackerError
            eReturn = GetFirmwareFileVersions(sFilePath, ver1F, ver2F, ver3F, ver4F, ver5F, ver6F)

            ' A failure from GetFirmwareFileVersions is returned unchanged, before any comparison
            ' is shown.
            If Not eReturn = TrackerError.None Then
                FirmwareCheck = eReturn
                Exit Function
            End If

            If giInterfaceType = InterfaceType.PXIBOARD Then
                ' The major number decides first and the minor number only breaks a tie. Device
                ' 3.1 against file 2.9 is reported as newer, with no update. Device 2.5 against
                ' file 2.10 is reported as older, because 10 > 5.
                If Not (ver1 = ver1F And ver2 = ver2F) Then
                    If ver1F > ver1 Then
                        DisplayResultsString(sInfo, "Tracker IF (" & CStr(ver1) & "." & CStr(ver2) & ") is older than file (" & CStr(ver1F) & "." & CStr(ver2F) & ")", swLogFile, "", "", "")
                        bUpdateFirmware = True
                    ElseIf ver1F = ver1 Then
                        If ver2F > ver2 Then
                            DisplayResultsString(sInfo, "Tracker IF (" & CStr(ver1) & "." & CStr(ver2) & ") is older than file (" & CStr(ver1F) & "." & CStr(ver2F) & ")", swLogFile, "", "", "")
                            bUpdateFirmware = True
                        Else
                            DisplayResultsString(sInfo, "Tracker IF (" & CStr(ver1) & "." & CStr(ver2) & ") is newer than file (" & CStr(ver1F) & "." & CStr(ver2F) & ")", swLogFile, "", "", "")
                        End If
                    Else
                        DisplayResultsString(sInfo, "Tracker IF (" & CStr(ver1) & "." & CStr(ver2) & ") is newer than file (" & CStr(ver1F) & "." & CStr(ver2F) & ")", swLogFile, "", "", "")
                    End If
                Else
                    DisplayResultsString(sInfo, "Tracker IF (" & CStr(ver1) & "." & CStr(ver2) & ") matches file (" & CStr(ver1F) & "." & CStr(ver2F) & ")", swLogFile, "", "", "")
                End If
            Else
                ' Same comparison as the board-bus case, but the minor numbers are shown with two
                ' digits. For example, 2 and 5 show as "2.05".
                If Not (ver1 = ver1F And ver2 = ver2F) Then
                    If ver1F > ver1 Then
                        DisplayResultsString(sInfo, "Tracker Boot BL (" & CStr(ver1) & "." & ver2.ToString("D2") & ") is older than file (" & CStr(ver1F) & "." & ver2F.ToString("D2") & ")", swLogFile, "", "", "")
                        bUpdateFirmware = True
                    ElseIf ver1F = ver1 Then
                        If ver2F > ver2 Then
                            DisplayResultsString(sInfo, "Tracker Boot BL (" & CStr(ver1) & "." & ver2.ToString("D2") & ") is older than file (" & CStr(ver1F) & "." & ver2F.ToString("D2") & ")", swLogFile, "", "", "")
                            bUpdateFirmware = True
                        Else
                            DisplayResultsString(sInfo, "Tracker Boot BL (" & CStr(ver1) & "." & ver2.ToString("D2") & ") is newer than file (" & CStr(ver1F) & "." & ver2F.ToString("D2") & ")", swLogFile, "", "", "")
                        End If
                    Else
                        DisplayResultsString(sInfo, "Tracker Boot BL (" & CStr(ver1) & "." & ver2.ToString("D2") & ") is newer than file (" & CStr(ver1F) & "." & ver2F.ToString("D2") & ")", swLogFile, "", "", "")
                    End If
                Else
                    DisplayResultsString(sInfo, "Tracker Boot BL (" & CStr(ver1) & "." & ver2.ToString("D2") & ") matches file (" & CStr(ver1F) & "." & ver2F.ToString("D2") & ")", swLogFile, "", "", "")
                End If
            End If

            ' For PXITracker, Tracker30, TrackerAccess, None, Tracker5100DS and TrackerAnyUSB,
            ' versions 3-6 are read but never compared or shown.
            If Not ttTracker = TrackerType.PXITracker And Not ttTracker = TrackerType.Tracker30 And Not ttTracker = TrackerType.TrackerAccess And Not ttTracker = TrackerType.None And Not ttTracker = TrackerType.Tracker5100DS And Not ttTracker = TrackerType.TrackerAnyUSB Then

                If Not (ver3 = ver3F And ver4 = ver4F) Then
                    If ver3F > ver3 Then
                        DisplayResultsString(sInfo, "Tracker OS (" & CStr(ver3) & "." & CStr(ver4) & ") is older than file (" & CStr(ver3F) & "." & CStr(ver4F) & ")", swLogFile, "", "", "")
                        bUpdateFirmware = True
                    ElseIf ver3F = ver3 Then
                        If ver4F > ver4 Then
                            DisplayResultsString(sInfo, "Tracker OS (" & CStr(ver3) & "." & CStr(ver4) & ") is older than file (" & CStr(ver3F) & "." & CStr(ver4F) & ")", swLogFile, "", "", "")
                            bUpdateFirmware = True
                        Else
                            DisplayResultsString(sInfo, "Tracker OS (" & CStr(ver3) & "." & CStr(ver4) & ") is newer than file (" & CStr(ver3F) & "." & CStr(ver4F) & ")", swLogFile, "", "", "")
                        End If
                    Else
                        DisplayResultsString(sInfo, "Tracker OS (" & CStr(ver3) & "." & CStr(ver4) & ") is newer than file (" & CStr(ver3F) & "." & CStr(ver4F) & ")", swLogFile, "", "", "")
                    End If
                Else
                    DisplayResultsString(sInfo, "Tracker OS (" & CStr(ver3) & "." & CStr(ver4) & ") matches file (" & CStr(ver3F) & "." & CStr(ver4F) & ")", swLogFile, "", "", "")
                End If

                ' Same major-then-minor rule, applied to the fifth and sixth version numbers.
                If Not (ver5 = ver5F And ver6 = ver6F) Then
                    If ver5F > ver5 Then
                        DisplayResultsString(sInfo, "Tracker F/W (" & CStr(ver5) & "." & CStr(ver6) & ") is older than file (" & CStr(ver5F) & "." & CStr(ver6F) & ")", swLogFile, "", "", "")
                        bUpdateFirmware = True
                    ElseIf ver5F = ver5 Then
                        If ver6F > ver6 Then
                            DisplayResultsString(sInfo, "Tracker F/W (" & CStr(ver5) & "." & CStr(ver6) & ") is older than file (" & CStr(ver5F) & "." & CStr(ver6F) & ")", swLogFile, "", "", "")
                            bUpdateFirmware = True
                        Else
                            DisplayResultsString(sInfo, "Tracker F/W (" & CStr(ver5) & "." & CStr(ver6) & ") is newer than file (" & CStr(ver5F) & "." & CStr(ver6F) & ")", swLogFile, "", "", "")
                        End If
                    Else
                        DisplayResultsString(sInfo, "Tracker F/W (" & CStr(ver5) & "." & CStr(ver6) & ") is newer than file (" & CStr(ver5F) & "." & CStr(ver6F) & ")", swLogFile, "", "", "")
                    End If
                Else
                    DisplayResultsString(sInfo, "Tracker F/W (" & CStr(ver5) & "." & CStr(ver6) & ") matches file (" & CStr(ver5F) & "." & CStr(ver6F) & ")", swLogFile, "", "", "")
                End If
            End If

            ' UpdateFirmware is returned if any compared pair was older. None is returned only
            ' when no pair was.
            If bUpdateFirmware = True Then
                FirmwareCheck = TrackerError.UpdateFirmware

                Exit Function

            End If

            FirmwareCheck = TrackerError.None

        Catch ex As Exception
            ' Exceptions, including failures while writing the messages, are returned as
            ' SoftwareError.
            FirmwareCheck = TrackerError.SoftwareError
        End Try


    End Function


End Class
