Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.CompilerServices

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Partial Public Class DorrovelTracker

#Region "Variables"
  
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Checks one test relay with only the common line selected, and judges it by the spread of a
    ''' 1000-sample signature. Reports the result through sMessage and bPassed. The return value is
    ''' Hardware only when a hardware call fails, and None otherwise, whatever the relay verdict.
    ''' </summary>
    Private Function TestRelayCheck(ByVal iRelayNumber As Integer, ByRef sMessage As String, ByRef bChannelA As Boolean, ByRef bPassed As Boolean, ByVal bScannerNumber As Boolean) As TrackerError

        Dim iSigData(1999) As Integer
        Dim iCount As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iReadValue As Integer
        Dim iScanner As Integer
        Dim iRelay As Integer
        Dim iRealRelay As Integer
        Dim iOffsetHigh As Integer
        Dim iOffsetLow As Integer
        Dim iReturn As Integer

        ' Cleared first so that any early Hardware return leaves the caller with a failed relay.
        bPassed = False

        ' Relays are numbered 1-based across scanners of 128 each; iRelayNumber 200 gives scanner
        ' (199\128)+1 = 2 and relay (199 Mod 128)+1 = 72. An input of 0 gives scanner 1 and relay
        ' 0, because VB's Mod keeps the sign of the dividend.
        iScanner = ((iRelayNumber - 1) \ 128) + 1
        iRelay = ((iRelayNumber - 1) Mod 128) + 1

        ' Each setup step runs only if the one before it returned 0; the first nonzero code is
        ' stored in iHardwareError and the function stops with Hardware, so later steps never run
        ' on a half-configured tester.
        iReturn = PXIInterface.BNCEnable(False, True, True)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        ' The 32/3200S families clear all channels and then route through ScannerEnable, while the
        ' other listed types route through SetChannel directly; a tracker type in neither list
        ' skips channel routing entirely.
        Select Case ttTracker
            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                iReturn = PXIInterface.SetChannel(False, False, False, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
                iReturn = PXIInterface.ScannerEnable(bChannelA, Not bChannelA, True)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
            Case TrackerType.None, TrackerType.TrackerAccess, TrackerType.TrackerCypress, TrackerType.ProTrack, _
                 TrackerType.Tracker30, TrackerType.PXITracker
                iReturn = PXIInterface.SetChannel(bChannelA, False, Not bChannelA, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
        End Select
        ' Scanner test 0 with the full iRelayNumber (not the 1-128 iRelay) on the common side
        ' isolates a single relay path; CommonRelayCheck swaps these two arguments.
        iReturn = PXIInterface.SetScannerTest(0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetScannerCommon(iRelayNumber, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetVoltageResistance("2", "20K", False)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetFrequency("200")
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        ' Only entries 0 to 999 of the 2000-element buffer are examined below.
        iReturn = PXIInterface.QuerySignature2000(0, 1000, iSigData, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        ' The signature is normalized before the offsets are read, and only iOffsetHigh is added
        ' to each sample, so the pass window applies to normalized values shifted by that offset.
        NormalizeSignature(iSigData)
        PXIInterface.GetADOffsets(iOffsetHigh, iOffsetLow)

        ' 0 and 9999 are starting sentinels; the first sample replaces both as long as it lies
        ' between them.
        iMax = 0
        iMin = 9999
        For iCount = 0 To 999
            iReadValue = iSigData(iCount) + iOffsetHigh

            If iReadValue > iMax Then
                iMax = iReadValue
            End If

            If iReadValue < iMin Then
                iMin = iReadValue
            End If
        Next iCount

        ' On the 32/3200S families the K numbering runs backwards within each half of the board:
        ' relay 10 maps to K55 (65-10) and relay 72 maps to K121 (193-72). Other types use the
        ' relay number unchanged.
        If ttTracker = TrackerType.Tracker32 Or ttTracker = TrackerType.Tracker3200S Or ttTracker = TrackerType.Tracker3200SHV Then
            If iRelay > 64 Then
                iRealRelay = 193 - iRelay
            Else
                iRealRelay = 65 - iRelay
            End If
        Else
            iRealRelay = iRelay
        End If

        ' Str puts a leading space before positive numbers, so a relay 5 message reads "Test Relay
        ' 5 (K 60)" with doubled spaces.
        sMessage = "Scanner"

        If bScannerNumber = True Then
            sMessage = sMessage & " " & Str(iScanner)
        End If

        ' Passes only when both extremes fall in their windows; for example min 450 and max 3650
        ' passes, while min 1000 fails as shorted even if the max is in range.
        If iMin >= 384 And iMin <= 512 And iMax >= 3584 And iMax <= 3712 Then
            sMessage = sMessage & " Test Relay " & Str(iRelay) & " (K" & Str(iRealRelay) & _
               ") Min(384-512)=" & iMin & " Max(3584-3712)=" & iMax & " Passed"
            bPassed = True
        Else
            sMessage = sMessage & " Test Relay " & Str(iRelay) & " (K" & Str(iRealRelay) & ") Min(384-512)=" & _
               iMin & " Max(3584-3712)=" & iMax & " Shorted Failed***"
        End If

        ' None only means the measurement completed; the relay verdict is carried by bPassed and
        ' sMessage.
        Return TrackerError.None

    End Function

    ''' <summary>
    ''' Mirrors TestRelayCheck, but drives the test side instead of the common side, and reports the
    ''' common relay's K number in the upper bank.
    ''' </summary>
    Private Function CommonRelayCheck(ByVal iRelayNumber As Integer, ByRef sMessage As String, ByRef bChannelA As Boolean, ByRef bPassed As Boolean, ByVal bSannerNumber As Boolean) As TrackerError

        Dim iSigData(1999) As Integer
        Dim iCount As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iReadValue As Integer
        Dim iReturn As Integer
        Dim iScanner As Integer
        Dim iRelay As Integer
        Dim iTestRelayNumber As Integer
        Dim iOffsetHigh As Integer
        Dim iOffsetLow As Integer

        bPassed = False

        iScanner = ((iRelayNumber - 1) \ 128) + 1
        iRelay = ((iRelayNumber - 1) Mod 128) + 1

        iReturn = PXIInterface.BNCEnable(False, True, True)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        Select Case ttTracker
            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                iReturn = PXIInterface.SetChannel(False, False, False, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
                iReturn = PXIInterface.ScannerEnable(bChannelA, Not bChannelA, True)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
            Case TrackerType.None, TrackerType.TrackerAccess, TrackerType.TrackerCypress, TrackerType.ProTrack, _
                 TrackerType.Tracker30, TrackerType.PXITracker
                iReturn = PXIInterface.SetChannel(bChannelA, False, Not bChannelA, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
        End Select
        ' The test line carries the full relay number and common is 0, the reverse of
        ' TestRelayCheck.
        iReturn = PXIInterface.SetScannerTest(iRelayNumber)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetScannerCommon(0, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetVoltageResistance("2", "20K", False)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetFrequency("200")
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.QuerySignature2000(0, 1000, iSigData, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        NormalizeSignature(iSigData)
        PXIInterface.GetADOffsets(iOffsetHigh, iOffsetLow)

        iMax = 0
        iMin = 9999
        For iCount = 0 To 999
            iReadValue = iSigData(iCount) + iOffsetHigh

            If iReadValue > iMax Then
                iMax = iReadValue
            End If

            If iReadValue < iMin Then
                iMin = iReadValue
            End If
        Next iCount

        ' The common bank is numbered 128 above the test bank: on a Tracker32, relay 10 gives
        ' K(65-10+128) = K183; on other types relay 10 gives K138.
        If ttTracker = TrackerType.Tracker32 Or ttTracker = TrackerType.Tracker3200S Or ttTracker = TrackerType.Tracker3200SHV Then
            If iRelay > 64 Then
                iTestRelayNumber = 193 - iRelay + 128
            Else
                iTestRelayNumber = 65 - iRelay + 128
            End If
        Else
            iTestRelayNumber = iRelay + 128
        End If

        sMessage = "Scanner"

        If bSannerNumber = True Then
            sMessage = sMessage & " " & Str(iScanner)
        End If

        ' Uses the same window and sample handling as TestRelayCheck, so a short on either relay
        ' type is judged identically.
        If iMin >= 384 And iMin <= 512 And iMax >= 3584 And iMax <= 3712 Then
            sMessage = sMessage & " Common Relay " & Str(iRelay) & " (K" & Str(iTestRelayNumber) & _
               ") Min(384-512)=" & iMin & " Max(3584-3712)=" & iMax & " Passed"
            bPassed = True
        Else
            sMessage = sMessage & " Common Relay " & Str(iRelay) & " (K" & Str(iTestRelayNumber) & _
               ") Min(384-512)=" & iMin & " Max(3584-3712)=" & iMax & " Shorted Failed***"
        End If

        Return TrackerError.None

    End Function

    ''' <summary>
    ''' Closes the test and common relays together and uses a different range string ("10" instead
    ''' of "20K") to look for an open path. Here a pass needs a tight signature around the middle of
    ''' the scale rather than a wide swing.
    ''' </summary>
    Private Function TestCommonRelayCheck(ByVal iRelayNumber As Integer, ByRef sMessage As String, ByRef bChannelA As Boolean, ByRef bPassed As Boolean, ByVal bScannerNumber As Boolean) As TrackerError

        Dim iSigData(1999) As Integer
        Dim iCount As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iReadValue As Integer
        Dim iScanner As Integer
        Dim iRelay As Integer
        Dim iRealRelay As Integer
        Dim iOffsetHigh As Integer
        Dim iOffsetLow As Integer
        Dim iReturn As Integer

        bPassed = False

        iScanner = ((iRelayNumber - 1) \ 128) + 1
        iRelay = ((iRelayNumber - 1) Mod 128) + 1

        iReturn = PXIInterface.BNCEnable(False, True, True)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        Select Case ttTracker
            Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                iReturn = PXIInterface.SetChannel(False, False, False, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
                iReturn = PXIInterface.ScannerEnable(bChannelA, Not bChannelA, True)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
            Case TrackerType.None, TrackerType.TrackerAccess, TrackerType.TrackerCypress, TrackerType.ProTrack, _
                 TrackerType.Tracker30, TrackerType.PXITracker
                iReturn = PXIInterface.SetChannel(bChannelA, False, Not bChannelA, False)
                If iReturn Then
                    iHardwareError = iReturn
                    Return TrackerError.Hardware
                End If
        End Select
        ' Both sides select the same iRelayNumber, so the path runs through both the test relay
        ' and its common partner.
        iReturn = PXIInterface.SetScannerTest(iRelayNumber)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetScannerCommon(iRelayNumber, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetVoltageResistance("2", "10", False)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.SetFrequency("200")
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        iReturn = PXIInterface.QuerySignature2000(0, 1000, iSigData, 0)
        If iReturn Then
            iHardwareError = iReturn
            Return TrackerError.Hardware
        End If

        NormalizeSignature(iSigData)
        PXIInterface.GetADOffsets(iOffsetHigh, iOffsetLow)

        iMax = 0
        iMin = 9999
        For iCount = 0 To 999
            iReadValue = iSigData(iCount) + iOffsetHigh

            If iReadValue > iMax Then
                iMax = iReadValue
            End If

            If iReadValue < iMin Then
                iMin = iReadValue
            End If
        Next iCount

        If ttTracker = TrackerType.Tracker32 Or ttTracker = TrackerType.Tracker3200S Or ttTracker = TrackerType.Tracker3200SHV Then
            If iRelay > 64 Then
                iRealRelay = 193 - iRelay
            Else
                iRealRelay = 65 - iRelay
            End If
        Else
            iRealRelay = iRelay
        End If

        sMessage = "Scanner"

        If bScannerNumber = True Then
            sMessage = sMessage & " " & Str(iScanner)
        End If

        ' Example: min 1900 and max 2200 passes; min 1700 fails as open. A value of exactly 2048
        ' is accepted as either the min or the max.
        If iMin >= 1768 And iMin <= 2048 And iMax >= 2048 And iMax <= 2336 Then
            ' Unlike the other two checks, this message joins the numbers with plain
            ' concatenation, so they carry no leading space; "+ 128" binds before "&", giving the
            ' upper-bank K number.
            sMessage = sMessage & " Common Relay " & iRelay & " (K" & iRealRelay + 128 & _
            ") and Test Relay " & iRelay & " (K" & iRealRelay & ") Min(1768-2048)=" & _
            iMin & " Max(2048-2336)=" & iMax & " Passed"
            bPassed = True
        Else
            sMessage = sMessage & " Common Relay " & iRelay & " (K" & iRealRelay + 128 & _
            ") or Test Relay " & iRelay & " (K" & iRealRelay & ") Min(1768-2048)=" & _
            iMin & " Max(2048-2336)=" & iMax & " Open Failed***"
        End If

        Return TrackerError.None

    End Function

#End Region

#Region "Public Methods"

#Region "Channelized Funcitons"

    ''' <summary>
    ''' Returns the voltage range names as one tab-separated string; the caller splits on vbTab to
    ''' recover the list.
    ''' </summary>
    Public Function GetVoltages() As String

        Select Case iHardwareTracker
            Case TrackerType.Tracker2800
                Return Join(gVoltage2800, vbTab)
            Case Else
                Return Join(gVoltage, vbTab)
        End Select

    End Function

    ''' <summary>
    ''' Works like GetVoltages, choosing the resistance list by iHardwareTracker.
    ''' </summary>
    Public Function GetResistances() As String

        Select Case iHardwareTracker
            Case TrackerType.Tracker2800
                Return Join(gResistance2800, vbTab)
            Case Else
                Return Join(gResistance, vbTab)
        End Select

    End Function

    ''' <summary>
    ''' Works like GetVoltages, choosing the frequency list by iHardwareTracker.
    ''' </summary>
    Public Function GetFrequencies() As String

        Select Case iHardwareTracker
            Case TrackerType.Tracker2800
                Return Join(gFrequency2800, vbTab)
            Case Else
                Return Join(gFrequency, vbTab)
        End Select

    End Function

#End Region

#Region "Non Channelized Funcions"

    ''' <summary>
    ''' Maps a TrackerError to user-facing text. For SoftwareError and Hardware the text depends on
    ''' state left by the failing call (exError, or iHardwareError with iHardwareTracker and
    ''' tpPort), so this must be called before another operation replaces that state.
    ''' </summary>
    Public Function ErrorMessage(ByVal teError As TrackerError) As String

        Try
            Select Case teError
                Case TrackerError.AlreadyClosed
                    Return "The Tracker connection is already closed"
                Case TrackerError.AlreadyInit
                    Return "The Tracker is already initialized. Close tracker connection and then Init again."
                Case TrackerError.InvalidPort
                    Return "The Tracker port specified is invalid"
                Case TrackerError.InvalidTacker
                    Return "The Tracker type specified is invalid"
                Case TrackerError.MissingLoopCompFile
                    Return " The Loop Compensation file is missing. Go to Tools->Maintenance->ProTrack Diagnostics. Click the Loop Calc button."
                Case TrackerError.None
                    Return "No Error"
                Case TrackerError.NotInit
                    Return "The Tracker connection has not been initialized"
                Case TrackerError.Read
                    Return "The Tracker read failed"
                Case TrackerError.Timeout
                    Return "The process timed out waiting for data"
                Case TrackerError.TooManyBytes
                    Return "The Tracker returned more data than could be read"
                Case TrackerError.InvalidRange
                    Return "The range specified was invalid, Make sure all ranges are valid for the Tracker being used. (i.e. HIGH Resistance Ranges should not be enabled.)"
                Case TrackerError.Write
                    Return "The Tracker write failed"
                Case TrackerError.AlreadyOpen
                    Return "Tracker already open"

                Case TrackerError.NotOpen
                    Return "Tracker not open"
                Case TrackerError.NoDevice
                    Return "Tracker failure to find device"
                Case TrackerError.NoIRQ
                    Return "Tracker cannot auto detect IRQ"

                Case TrackerError.IOTestFail
                    Return "Tracker parallel IO self-test failure"
                Case TrackerError.InterfaceOwned
                    Return "Tracker interface not available"
                Case TrackerError.File
                    Return "Tracker file failure"
                Case TrackerError.FunctionNotSupported
                    Return "The Tracker selected does not support the function called"
                Case TrackerError.Download
                    Return "Tracker can't find download file"
                Case TrackerError.Command
                    Return "Tracker I/F not available to PC"
                Case TrackerError.Argument
                    Return "Tracker bad argument to command"
                Case TrackerError.PIAPIAlreadyOpen
                    Return "Tracker PIAPI is already initialized"
                Case TrackerError.PIAPINotOpen
                    Return "Tracker PIAPI is not yet initialized"
                Case TrackerError.PIAPIBadParameter
                    Return "Tracker bad parameter passed to PIAPI"
                Case TrackerError.PIAPIWrite
                    Return "Tracker sending packet fails"
                Case TrackerError.PIAPIRead
                    Return "Tracker receiving packet fails"
                Case TrackerError.PIAPIBadError
                    Return "Tracker bad error code passed"

                Case TrackerError.ScannerTestFailed
                    Return "Scanner Test failed"
                Case TrackerError.SelfTestFailed
                    Return "Tracker Alignment Verification failed"
                Case TrackerError.Shorted
                    Return "Banana Jack and/or BNCs shorted"
                Case TrackerError.StatusInvalidCommand
                    Return "Tracker invalid command"
                Case TrackerError.StatusInvalidParameters
                    Return "Tracker invalid command parameters"
                Case TrackerError.StatusMaxV
                    Return "Tracker voltage exceeds MaxV setting"
                Case TrackerError.StatusSTAR
                    Return "Tracker range locked out by STAR"
                Case TrackerError.CalibrationFailed
                    Return "Tracker Alignment Failed"
                   
                Case TrackerError.LocalMode
                    Return "Tracker is no longer in Remote Mode. Go to Tools->Options->Hardware and Disconnect and then Connect the Tracker."

                Case TrackerError.UpdateFirmware
                    Return "Tracker Firmware Update Required. Click OK, then click the Update Firmware button to update the Tracker."

                Case TrackerError.Old30Cypress
                    Return "Tracker Model 30 firmware is too old, update the firmware."

                Case TrackerError.SetDCLevel
                    Return "Unable to set DC Level."
                
                ' When exError is Nothing there is no exception to report, and a fixed text is
                ' returned instead.
                Case TrackerError.SoftwareError
                    If exError Is Nothing Then
                        Return "Software Error - No Exception"
                    Else
                        Return "Software Error - " & exError.Message
                    End If
                ' The hardware code is translated by whichever interface the tracker type uses; a
                ' type missing from the inner list matches no case and falls through to the final
                ' "Undefined Error".
                Case TrackerError.Hardware
                    Select Case iHardwareTracker
                        Case TrackerType.None
                            Return "Hardware Error with Tracker Type of None"
                        Case TrackerType.ProTrack
                            ' ProTrack errors come from different code tables depending on the
                            ' port, so tpPort must still describe the connection that failed.
                            If tpPort = TrackerPort.USB Then
                                Return USBInterface.HUSBIGetErrorString(iHardwareError)
                            Else
                                Return piTracker.HPIGetErrorString(iHardwareError)
                            End If
                        Case TrackerType.TrackerAccess, TrackerType.Tracker30, TrackerType.PXITracker, TrackerType.TrackerCypress, _
                             TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                            Return "Hardware Error: " & PXIInterface.ErrorMessage(iHardwareError)
                        Case TrackerType.Tracker5100DS
                            Return "Tracker 5100DS Not Supported"
                    End Select
                Case TrackerError.Cancel
                    Return "Operation Canceled by the user"

                Case Else
                    Return "Undefined Error"
            End Select

            ' Reached only when the Hardware branch matches no tracker type.
            Return "Undefined Error"

        Catch ex As Exception
            ' Any exception thrown while looking up a hardware error string is kept in exError,
            ' replacing the previous one, and its message is returned instead of a TrackerError.
            exError = ex
            Return "Problem Getting the Error String " & ex.Message
        End Try

    End Function

#End Region

#Region "UN-Comprehensive"
    ''' <summary>
    ''' COM-facing wrapper around QuerySignature: the integer passed ByRef is taken as the address
    ''' of a caller-owned buffer that must hold at least 200 bytes. Any exception becomes
    ''' SoftwareError, with the exception kept in exError.
    ''' </summary>
    Public Function QuerySignatureC(ByRef ipSigData As Integer, ByVal bSetFix As Boolean, ByVal bSetOffset As Boolean, ByVal bSetLoopComp As Boolean, _
                                    ByVal bSetFilter As Boolean, ByVal bUseLoopCalcFile As Boolean) As TrackerError

        Dim bySigData(200) As Byte
        Dim teReturn As TrackerError
        Dim ptDataPointer As IntPtr

        Try
            teReturn = QuerySignature(bySigData, bSetFix, bSetOffset, bSetLoopComp, bSetFilter, bUseLoopCalcFile)

            ' Copies into the caller's memory only on success, so after an error the caller's
            ' buffer keeps its old contents.
            If teReturn = TrackerError.None Then
                ptDataPointer = ipSigData
                ' Copies exactly 200 bytes, the first 200 of the 201-element local array.
                Marshal.Copy(bySigData, 0, ptDataPointer, 200)
            End If

            Return teReturn

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' COM-facing wrapper around CompareSignatures. It reads 200 bytes from each of the two caller
    ''' addresses into local arrays, and iArea and iDeviation are passed through ByRef to receive
    ''' the comparison results.
    ''' </summary>
    Public Function CompareSignaturesC(ByVal ctCompare As CompareType, ByVal csCompareSignature As CompareSignatureType, ByRef ipSigData As Integer, ByVal iTolerance As Short, ByRef iArea As Short, _
    ByRef iDeviation As Short, ByRef ipRefSigData As Integer) As TrackerError

        Dim bySigData(200) As Byte
        Dim bySigRefData(200) As Byte
        Dim ptDataArea As IntPtr
        Dim ptRefDataArea As IntPtr
        Dim teReturn As TrackerError

        ptDataArea = ipSigData
        ptRefDataArea = ipRefSigData

        ' Both addresses must point at 200 readable bytes; the copies are not inside a Try, so an
        ' exception reaches the caller instead of becoming SoftwareError.
        Marshal.Copy(ptDataArea, bySigData, 0, 200)
        Marshal.Copy(ptRefDataArea, bySigRefData, 0, 200)

        teReturn = CompareSignatures(ctCompare, csCompareSignature, bySigData, iTolerance, iArea, iDeviation, bySigRefData)

        ' Assigning to the function name sets the value returned when the function ends.
        CompareSignaturesC = teReturn

    End Function

    ''' <summary>
    ''' Detects external jacks shorted together: it selects all four channels and captures a
    ''' signature. It returns Shorted when the whole trace stays in a narrow band, None otherwise,
    ''' and Hardware or SoftwareError when a step fails.
    ''' </summary>
    Private Function CheckForShort() As TrackerError
        Dim iSigData(1999) As Integer
        Dim iCount As Integer
        Dim iMax As Integer
        Dim iMin As Integer
        Dim iReadValue As Integer
        Dim iReturn As Integer

        Try
            ' Unlike the relay checks, this routes through SetChannel for every tracker type and
            ' does not enable BNCs first.
            iReturn = PXIInterface.SetChannel(True, True, True, True)
            If iReturn Then
                iHardwareError = iReturn
                Return TrackerError.Hardware
            End If

            iReturn = PXIInterface.SetVoltageResistance("2", "10", False)
            If iReturn Then
                iHardwareError = iReturn
                Return TrackerError.Hardware
            End If

            iReturn = PXIInterface.SetFrequency("200")
            If iReturn Then
                iHardwareError = iReturn
                Return TrackerError.Hardware
            End If

            iReturn = PXIInterface.QuerySignature2000(0, 1000, iSigData, 0)
            If iReturn Then
                iHardwareError = iReturn
                Return TrackerError.Hardware
            End If

            NormalizeSignature(iSigData)

            ' No AD offset is added here, so the band below applies to normalized samples as they
            ' are.
            iMax = 0
            iMin = 9999
            For iCount = 0 To 999
                iReadValue = iSigData(iCount)

                If iReadValue > iMax Then
                    iMax = iReadValue
                End If

                If iReadValue < iMin Then
                    iMin = iReadValue
                End If
            Next iCount


            ' A flat trace is treated as a short: min 2000 and max 2100 returns Shorted, while min
            ' 1900 or max 2200 returns None.
            If iMin >= 1948 And iMax <= 2148 Then
                Return TrackerError.Shorted
            End If

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

#End Region

#End Region

End Class
