Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Scans sFilePath for firmware images and writes the major and minor numbers found in matching
    ''' names to the ByRef outputs. An output whose prefix never matches keeps the value the caller
    ''' passed in. If several files match one prefix, the last one returned by Directory.GetFiles
    ''' wins. Returns None even when nothing matched, and SoftwareError when listing or parsing
    ''' throws, for example on a missing directory.
    ''' </summary>
    Private Function GetFirmwareFileVersions(ByVal sFilePath As String, ByRef iCypressMajor As Short, ByRef iCypressMinor As Short, ByRef iNXPMajor As Short, ByRef iNXPMinor As Short, ByRef iXilinxMajor As Short, ByRef iXilinxMinor As Short) As TrackerError

        Dim sCypressPrefix As String
        Dim sNXPPrefix As String
        Dim sXilinxPrefix As String
        Dim sFile As String
        Dim sFiles() As String
        Dim sFileName As String

        Try

            ' Only files directly in sFilePath are listed; subdirectories are not searched.
            sFiles = System.IO.Directory.GetFiles(sFilePath)

            ' With interface 0 the prefixes depend on the tracker model. With interface 1 they are
            ' fixed. Any other value leaves every output untouched and still returns None.
            Select Case giInterfaceType
                Case 0
                    Select Case ttTracker
                        Case TrackerType.Tracker2800
                            sCypressPrefix = "cypress-2800-v"
                            sXilinxPrefix = "xilinx-2800-v"
                            sNXPPrefix = "nxp-2800-v"
                        Case TrackerType.Tracker30, TrackerType.TrackerAccess
                            sCypressPrefix = "cypress-30-v"
                            sXilinxPrefix = "xilinx-30-v"
                            sNXPPrefix = "nxp-30-v"
                        Case TrackerType.Tracker32
                            sCypressPrefix = "cypress-32-v"
                            sXilinxPrefix = "xilinx-32-v"
                            sNXPPrefix = "nxp-32-v"
                        Case TrackerType.Tracker3200S
                            sCypressPrefix = "cypress-3200s-v"
                            sXilinxPrefix = "xilinx-3200s-v"
                            sNXPPrefix = "nxp-3200s-v"
                        Case TrackerType.Tracker3200SHV
                            sCypressPrefix = "cypress-3200shv-v"
                            sXilinxPrefix = "xilinx-3200shv-v"
                            sNXPPrefix = "nxp-3200shv-v"
                        ' An unknown model empties all three prefixes, so the GoTo guards below
                        ' skip every loop and no output is written.
                        Case Else
                            sCypressPrefix = ""
                            sXilinxPrefix = ""
                            sNXPPrefix = ""
                    End Select

                    ' Matching is done on the lowercased file name, so the prefixes above must
                    ' stay lowercase or nothing will ever match.
                    If sCypressPrefix = "" Then GoTo not_cypress
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        ' The name must be at least prefix length + 5 characters long, so that the
                        ' Substring calls below for the major digit, separator and two minor
                        ' characters stay in range.
                        If sFileName.Length > sCypressPrefix.Length + 4 Then
                            If sFileName.Substring(0, sCypressPrefix.Length) = sCypressPrefix And sFileName.Substring(sFileName.Length - 4) = ".iic" Then
                                ' The major is the single character right after the prefix. The
                                ' minor is the two characters after one separator. Example:
                                ' "cypress-32-v1.05.iic" with a 12-character prefix gives Val("1")
                                ' = 1 and Val("05") = 5. Val yields 0 for non-numeric text, and
                                ' Option Strict Off narrows the Double to Short.
                                iCypressMajor = Val(sFileName.Substring(sCypressPrefix.Length, 1))
                                iCypressMinor = Val(sFileName.Substring(sCypressPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_cypress:

                    If sXilinxPrefix = "" Then GoTo not_xilinx
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        If sFileName.Length > sXilinxPrefix.Length + 4 Then
                            If sFileName.Substring(0, sXilinxPrefix.Length) = sXilinxPrefix And sFileName.Substring(sFileName.Length - 5) = ".xsvf" Then
                                iXilinxMajor = Val(sFileName.Substring(sXilinxPrefix.Length, 1))
                                iXilinxMinor = Val(sFileName.Substring(sXilinxPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_xilinx:

                    If sNXPPrefix = "" Then GoTo not_nxp
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        If sFileName.Length > sNXPPrefix.Length + 4 Then
                            If sFileName.Substring(0, sNXPPrefix.Length) = sNXPPrefix And sFileName.Substring(sFileName.Length - 4) = ".hex" Then
                                iNXPMajor = Val(sFileName.Substring(sNXPPrefix.Length, 1))
                                iNXPMinor = Val(sFileName.Substring(sNXPPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_nxp:

                ' Under interface 1 all three firmware kinds use the .bin extension and are told
                ' apart only by prefix. The versions still go into the Cypress, Xilinx and NXP
                ' outputs in that order.
                Case 1
                    sCypressPrefix = "trackerboot-v"
                    sXilinxPrefix = "efinix-v"
                    sNXPPrefix = "trackermain-v"

                    If sCypressPrefix = "" Then GoTo not_cypress2
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        If sFileName.Length > sCypressPrefix.Length + 4 Then
                            If sFileName.Substring(0, sCypressPrefix.Length) = sCypressPrefix And sFileName.Substring(sFileName.Length - 4) = ".bin" Then
                                iCypressMajor = Val(sFileName.Substring(sCypressPrefix.Length, 1))
                                iCypressMinor = Val(sFileName.Substring(sCypressPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_cypress2:

                    If sXilinxPrefix = "" Then GoTo not_xilinx2
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        If sFileName.Length > sXilinxPrefix.Length + 4 Then
                            If sFileName.Substring(0, sXilinxPrefix.Length) = sXilinxPrefix And sFileName.Substring(sFileName.Length - 4) = ".bin" Then
                                iXilinxMajor = Val(sFileName.Substring(sXilinxPrefix.Length, 1))
                                iXilinxMinor = Val(sFileName.Substring(sXilinxPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_xilinx2:

                    If sNXPPrefix = "" Then GoTo not_nxp2
                    For Each sFile In sFiles
                        sFileName = System.IO.Path.GetFileName(sFile).ToLower
                        If sFileName.Length > sNXPPrefix.Length + 4 Then
                            If sFileName.Substring(0, sNXPPrefix.Length) = sNXPPrefix And sFileName.Substring(sFileName.Length - 4) = ".bin" Then
                                iNXPMajor = Val(sFileName.Substring(sNXPPrefix.Length, 1))
                                iNXPMinor = Val(sFileName.Substring(sNXPPrefix.Length + 2, 2))
                            End If
                        End If
                    Next
not_nxp2:

            End Select

            Return TrackerError.None
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try

    End Function
    ''' <summary>
    ''' Returns Hardware with the code kept in iHardwareError when PXIInterface reports a nonzero
    ''' result, and SoftwareError if the call throws.
    ''' </summary>
    Public Function EraseCypress() As TrackerError
        Try
            Dim iError As Integer = PXIInterface.EraseCypress()
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
            Return TrackerError.None
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' baCode is passed ByRef straight to PXIInterface.ReadCypress, which fills it. Error mapping
    ''' matches EraseCypress.
    ''' </summary>
    Public Function ReadCypress(ByRef baCode() As Byte) As TrackerError
        Dim iError As Integer

        Try

            iError = PXIInterface.ReadCypress(baCode)
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
            Return TrackerError.None
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Passes both port bytes through ByRef to PXIInterface.ReadCypressStatus, which writes them.
    ''' Error mapping matches EraseCypress.
    ''' </summary>
    Public Function ReadCypressStatus(ByRef bytePortE As Byte, ByRef bytePortA As Byte) As TrackerError
        Dim iError As Integer

        Try
            iError = PXIInterface.ReadCypressStatus(bytePortE, bytePortA)
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
            Return TrackerError.None
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Returns PXIInterface.Reconnect's integer unchanged rather than a TrackerError, and it does
    ''' not touch iHardwareError. Callers must therefore tell USBANY apart from genuine results
    ''' themselves.
    ''' </summary>
    Public Function Reconnect(ByVal iDeviceNumber As Integer, ByVal iModel As Integer) As Integer
        Try
            Return PXIInterface.Reconnect(iDeviceNumber, iModel)
        Catch ex As Exception
            Return USBANY
        End Try
    End Function
    ''' <summary>
    ''' Appends one line per check to sResults, keeping whatever text the caller passed in, and
    ''' returns False if any step failed. A failed step does not stop the test: later measurements
    ''' still run, so the report always covers every rail that could be read.
    ''' </summary>
    Public Function PowerSupplyTest(ByRef sResults As String) As Boolean
        ' Holds 2001 elements (indices 0 to 2000). Each capture is read as two blocks: indices 0
        ' to 999 for the first input and 1000 to 1999 for the second.
        Dim iData(2000) As Integer
        Dim i As Integer
        Dim lGndSum As Long
        Dim lValueSum As Long
        Dim dADCGain As Double
        Dim dADCGain2 As Double

        Dim dADCGndComp As Double 'Analog ground compensation number
        Dim dADCGndComp2 As Double 'Analog ground compensation number

        Dim dMeasured As Double
        Dim dMeasured2 As Double
        Dim dNominal As Double
        Dim dNominal2 As Double
        Dim dTolerance As Double
        Dim dTolerance2 As Double
        Dim bPassed As Boolean

        ' Starts at True and is only ever cleared, so one failure anywhere makes the whole test
        ' fail.
        bPassed = True

        Dim er As TrackerError

        ' Range and frequency setup must come before the captures. If either fails, it is recorded
        ' as a failure but the captures still run with whatever setup the instrument already had.
        er = SetVoltageResistance("0.2", "1K", True, False)
        If er <> TrackerError.None Then
            sResults = sResults & "Set Range Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        End If

        er = SetFrequency("200")
        If er <> TrackerError.None Then
            sResults = sResults & "Set Range Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        End If

        ' Channel 7 captures the ground reference for both inputs. It runs first because its
        ' results become the offsets subtracted from every later reading.
        er = QuerySignature2000(iData, 7, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "Analog Ground Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            lGndSum = 0
            lValueSum = 0
            ' Averages 1000 samples per input. Sums use Long, and the division by 1000 is
            ' floating-point, so the average is not truncated.
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
                lValueSum = lValueSum + iData(i + 1000)
            Next
            ' Scales the average so that 2048 reads as 0 and 4096 as 1. For example, an average of
            ' 2150 gives (2150 - 2048) / 2048 ≈ 0.0498, which is just inside the 0.05 limit.
            dMeasured = (lGndSum / 1000 - 2048) / 2048
            dMeasured2 = (lValueSum / 1000 - 2048) / 2048
            ' If this capture fails these stay at their default of 0, so later rails are measured
            ' without ground compensation.
            dADCGndComp = dMeasured
            dADCGndComp2 = dMeasured2

            dNominal = 0
            dNominal2 = 0

            dTolerance = 0.05
            dTolerance2 = 0.05

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "Analog Ground Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "Analog Ground Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If

            If Math.Abs(dMeasured2 - dNominal2) > dTolerance2 Then
                sResults = sResults & "Analog Ground Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance2, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "Analog Ground Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance2, 3) & "V PASSED" & vbCrLf
            End If
        End If

        ' Rail results below are (normalized average - ground offset) * gain. For example, an
        ' average of 3360 with zero offset gives 0.640625 * 5.008016 ≈ 3.208, within 3.2 ± 0.16,
        ' so the check passes.
        er = QuerySignature2000(iData, 1, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "+3.3V and +24VA Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            lGndSum = 0
            lValueSum = 0
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
                lValueSum = lValueSum + iData(i + 1000)
            Next
            dADCGain = 5.008016032064128
            dADCGain2 = 41.08016032064128
            dMeasured = ((lGndSum / 1000 - 2048) / 2048 - dADCGndComp) * dADCGain
            dMeasured2 = ((lValueSum / 1000 - 2048) / 2048 - dADCGndComp2) * dADCGain2

            dNominal = 3.2
            dNominal2 = 23
            ' The two inputs use different tolerances: 5% of 3.2 is 0.16, and 10% of 23 is 2.3.
            dTolerance = dNominal * 0.05
            dTolerance2 = dNominal2 * 0.1

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "+3.3V (" & dNominal & "V Nominal) Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "+3.3V (" & dNominal & "V Nominal) Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If

            If Math.Abs(dMeasured2 - dNominal2) > dTolerance2 Then
                sResults = sResults & "+24V (" & dNominal2 & "V Nominal) Analog Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (10%) +/- " & Math.Round(dTolerance2, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "+24V (" & dNominal2 & "V Nominal) Analog Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (10%) +/- " & Math.Round(dTolerance2, 3) & "V PASSED" & vbCrLf
            End If
        End If

        ' The second input here has a negative nominal. An average of 800 gives (800 - 2048) /
        ' 2048 * 41.08016 ≈ -25.03, within -25 ± 2.5.
        er = QuerySignature2000(iData, 2, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "+5V and -24VA Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            lGndSum = 0
            lValueSum = 0
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
                lValueSum = lValueSum + iData(i + 1000)
            Next
            dADCGain = 10.090909090909092
            dADCGain2 = 41.08016032064128
            dMeasured = ((lGndSum / 1000 - 2048) / 2048 - dADCGndComp) * dADCGain
            dMeasured2 = ((lValueSum / 1000 - 2048) / 2048 - dADCGndComp2) * dADCGain2

            dNominal = 5
            dNominal2 = -25
            dTolerance = dNominal * 0.08
            ' Math.Abs keeps the tolerance positive for a negative nominal. Without it the
            ' comparison against Math.Abs(...) could never pass.
            dTolerance2 = Math.Abs(dNominal2) * 0.1

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "+5V (" & dNominal & "V Nominal) Measured " & Math.Round(dMeasured, 3) & "V Tolerance (8%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "+5V (" & dNominal & "V Nominal) Measured " & Math.Round(dMeasured, 3) & "V Tolerance (8%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If

            If Math.Abs(dMeasured2 - dNominal2) > dTolerance2 Then
                sResults = sResults & "-24V (" & dNominal2 & "V Nominal) Analog Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (10%) +/- " & Math.Round(dTolerance2, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "-24V (" & dNominal2 & "V Nominal) Analog Measured " & Math.Round(dMeasured2, 3) & "V Tolerance (10%) +/- " & Math.Round(dTolerance2, 3) & "V PASSED" & vbCrLf
            End If
        End If

        ' From here on each capture uses only the first 1000 samples and only the first input's
        ' ground offset, dADCGndComp.
        er = QuerySignature2000(iData, 3, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "+5VA Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            ' lGndSum here holds the rail samples, not ground. The name is reused from the ground
            ' capture.
            lGndSum = 0
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
            Next
            dADCGain = 10.090909090909092
            dMeasured = ((lGndSum / 1000 - 2048) / 2048 - dADCGndComp) * dADCGain

            dNominal = 5
            dTolerance = dNominal * 0.08

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "+5V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (8%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "+5V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (8%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If
        End If

        er = QuerySignature2000(iData, 4, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "+3.3VA Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            lGndSum = 0
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
            Next
            dADCGain = 5.008016032064128
            dMeasured = ((lGndSum / 1000 - 2048) / 2048 - dADCGndComp) * dADCGain

            dNominal = 3.2
            dTolerance = dNominal * 0.05

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "+3.3V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "+3.3V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If
        End If

        er = QuerySignature2000(iData, 6, 0, 0, 0, 0, False, False, False, False, -1)
        If er <> TrackerError.None Then
            sResults = sResults & "-5VA Error: " & ErrorMessage(er) & " FAILED" & vbCrLf
            bPassed = False
        Else
            lGndSum = 0
            For i = 0 To 1000 - 1
                lGndSum = lGndSum + iData(i)
            Next
            dADCGain = 10.090909090909092
            dMeasured = ((lGndSum / 1000 - 2048) / 2048 - dADCGndComp) * dADCGain

            dNominal = -5.1
            ' For -5.1 the band is ±0.255, so measured values from -5.355 to -4.845 pass.
            dTolerance = Math.Abs(dNominal) * 0.05

            If Math.Abs(dMeasured - dNominal) > dTolerance Then
                sResults = sResults & "-5V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V FAILED" & vbCrLf
                bPassed = False
            Else
                sResults = sResults & "-5V (" & dNominal & "V Nominal) Analog Measured " & Math.Round(dMeasured, 3) & "V Tolerance (5%) +/- " & Math.Round(dTolerance, 3) & "V PASSED" & vbCrLf
            End If
        End If

        ' The result reflects every step above, including setup errors that did not stop the
        ' measurements.
        Return bPassed

    End Function

    ''' <summary>
    ''' sTrackers is filled ByRef by PXIInterface.GetTrackers. Error mapping matches the other
    ''' wrappers.
    ''' </summary>
    Public Function GetTrackers(ByRef sTrackers As String) As TrackerError
        Try
            Dim iError As Integer = PXIInterface.GetTrackers(sTrackers)
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
            Return TrackerError.None
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Returns plain integers instead of TrackerError: 0 on success, 33 when PXIInterface reports a
    ''' nonzero code (kept in iHardwareError), and 1 when the call throws.
    ''' </summary>
    Public Function SetDebugMode(ByVal bOrignal As Boolean, ByVal bHV As Boolean) As Integer
        Dim iError As Integer

        Try
            iError = PXIInterface.SetDebugMode(bOrignal, bHV)
            If iError Then
                iHardwareError = iError
                Return 33
            End If
            Return 0
        Catch ex As Exception
            Return 1
        End Try
    End Function
    ''' <summary>
    ''' Passes the three enable flags straight through. Success falls out of the Try block to the
    ''' final Return.
    ''' </summary>
    Public Function ScannerEnable(ByVal bAOn As Boolean, ByVal bBOn As Boolean, ByVal bCOMOn As Boolean) As TrackerError
        Dim iError As Integer

        Try
            iError = PXIInterface.ScannerEnable(bAOn, bBOn, bCOMOn)
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
        ' Reached only when the call neither threw nor returned a nonzero code.
        Return TrackerError.None
    End Function
    ''' <summary>
    ''' The second SetLCD argument depends on the model and, for Tracker2800, on giInterfaceType.
    ''' Models with no call, or not listed, return None without contacting the hardware.
    ''' </summary>
    Public Function SetLCD(ByVal iLCD As Integer) As TrackerError
        Dim iError As Integer

        Try
            iError = 0
            Select Case ttTracker
                Case TrackerType.Tracker2800
                    If giInterfaceType = 1 Then
                        iError = PXIInterface.SetLCD(iLCD, 2)
                    Else
                        iError = PXIInterface.SetLCD(iLCD, 23)
                    End If
                ' Tracker30 and TrackerAccess make no call, so iError stays 0 and the result is
                ' None.
                Case TrackerType.Tracker30, TrackerType.TrackerAccess

                Case TrackerType.Tracker32
                    iError = PXIInterface.SetLCD(iLCD, 2)

                Case TrackerType.Tracker3200S
                    iError = PXIInterface.SetLCD(iLCD, 2)

                Case TrackerType.Tracker3200SHV
                    iError = PXIInterface.SetLCD(iLCD, 2)

            End Select
            ' With Option Strict Off, any nonzero iError converts to True here, just as in the
            ' other wrappers.
            If iError Then
                iHardwareError = iError
                Return TrackerError.Hardware
            End If
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
        Return TrackerError.None
    End Function
End Class
