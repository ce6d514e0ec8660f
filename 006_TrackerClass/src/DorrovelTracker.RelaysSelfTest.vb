Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Convert
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class DorrovelTracker

#Region "Public functions and routines"

    ''' <summary>
    ''' Only the ProTrack gets a command: the three bytes 02 03 01 to enable or 02 03 00 to disable.
    ''' The PXI, 30, 32, 3200S, 3200SHV and 2800 cases have empty branches, so they do nothing and
    ''' return None.
    ''' </summary>
    Public Function RelayEnable(ByVal bEnable As Boolean) As TrackerError
        Dim oBitArray(64) As Byte
        Dim oFromArray(255) As Byte
        Dim iLenFrom As Short

        Try
            If Not gbInit Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    Dim oE As TrackerError
                    oBitArray(0) = &H2S
                    oBitArray(1) = &H3S
                    If bEnable Then
                        oBitArray(2) = &H1S
                    Else
                        oBitArray(2) = &H0S
                    End If
                    iLenFrom = 255S
                    ' An error from SendCommand is passed back unchanged, so the caller sees the
                    ' transport's own code rather than a generic failure.
                    oE = SendCommand(oBitArray, 3S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                Case TrackerType.PXITracker

                Case TrackerType.Tracker30

                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV

                Case TrackerType.Tracker2800

                Case TrackerType.TrackerAccess
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Selects one test relay. The ProTrack receives a relay bitmap and then the output-enable
    ''' command, while the 2800, 30, 32, 3200S and 3200SHV hand the number to
    ''' PXIInterface.SetScannerTest.
    ''' </summary>
    Public Function SetTestRelay(ByVal iRelayNumber As Short) As TrackerError
        Dim oBitArray(64) As Byte
        Dim oFromArray(255) As Byte
        Dim iLenFrom As Short
        Dim iHardErr As Integer

        Try
            If Not gbInit Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    oBitArray(0) = &H2S
                    oBitArray(1) = &H1S
                    ' Bytes 2 to 9 are cleared so that only the requested relay is set in the
                    ' bitmap sent next.
                    oBitArray(2) = &H0S
                    oBitArray(3) = &H0S
                    oBitArray(4) = &H0S
                    oBitArray(5) = &H0S
                    oBitArray(6) = &H0S
                    oBitArray(7) = &H0S
                    oBitArray(8) = &H0S
                    oBitArray(9) = &H0S
                    ' Maps relays 1 to 64 onto bytes 9 down to 2, eight per byte, lowest relay in
                    ' the lowest bit. For relay 10, Int(9/8) = 1, so byte 8 gets 2^(10-8-1) = 2
                    ' (bit 1). Relay 1 gives byte 9 = 1, and relay 64 gives byte 2 = 128. The
                    ' Double result is narrowed to Byte implicitly under Option Strict Off.
                    oBitArray(Int(9.0# - Int((iRelayNumber - 1.0#) / 8.0#))) = (2.0# ^ (iRelayNumber - Int((iRelayNumber - 1.0#) / 8.0#) * 8.0# - 1.0#))
                    iLenFrom = 255S
                    Dim oE As TrackerError
                    oE = SendCommand(oBitArray, 10S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                    ' After the bitmap is sent, the same 02 03 01 enable command as
                    ' RelayEnable(True) follows. If the bitmap send fails, this step is skipped.
                    oBitArray(0) = &H2S
                    oBitArray(1) = &H3S
                    oBitArray(2) = &H1S
                    iLenFrom = 255S
                    oE = SendCommand(oBitArray, 3S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                Case TrackerType.Tracker2800, TrackerType.Tracker30, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iHardErr = PXIInterface.SetScannerTest(iRelayNumber)
                    ' The Integer is tested as a Boolean, so any nonzero return counts as a
                    ' hardware failure.
                    If iHardErr Then
                        iHardwareError = iHardErr
                        Return TrackerError.Hardware
                    End If

                ' VB cases do not fall through, so the PXITracker does nothing and returns None
                ' rather than FunctionNotSupported.
                Case TrackerType.PXITracker
                Case TrackerType.TrackerAccess
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Selects two common relays at once, using the same bitmap layout and enable sequence as
    ''' SetTestRelay but with command 02 02. The 2800 and PXITracker branches are empty and return
    ''' None without switching anything.
    ''' </summary>
    Public Function SetCommonRelays(ByVal iCommon1 As Short, ByVal iCommon2 As Short) As TrackerError
        Dim oBitArray(64) As Byte
        Dim oFromArray(255) As Byte
        Dim iLenFrom As Short
        Dim iHardErr As Integer

        Try
            If Not gbInit Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    oBitArray(0) = &H2S
                    oBitArray(1) = &H2S
                    oBitArray(2) = &H0S
                    oBitArray(3) = &H0S
                    oBitArray(4) = &H0S
                    oBitArray(5) = &H0S
                    oBitArray(6) = &H0S
                    oBitArray(7) = &H0S
                    oBitArray(8) = &H0S
                    oBitArray(9) = &H0S
                    ' The first relay's bit replaces the cleared byte.
                    oBitArray(Int(9.0# - Int((iCommon1 - 1.0#) / 8.0#))) = (2.0# ^ (iCommon1 - Int((iCommon1 - 1.0#) / 8.0#) * 8.0# - 1.0#))
                    ' The second relay's bit is ORed in, so two relays in the same byte both stay
                    ' set. For commons 3 and 5, byte 9 becomes 4 Or 16 = 20. Passing the same
                    ' number twice sets a single bit.
                    oBitArray(Int(9.0# - Int((iCommon2 - 1.0#) / 8.0#))) = oBitArray(Int(9.0# - Int((iCommon2 - 1.0#) / 8.0#))) Or (2.0# ^ (iCommon2 - Int((iCommon2 - 1.0#) / 8.0#) * 8.0# - 1.0#))
                    iLenFrom = 255S
                    Dim oE As TrackerError
                    oE = SendCommand(oBitArray, 10S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                    oBitArray(0) = &H2S
                    oBitArray(1) = &H3S
                    oBitArray(2) = &H1S
                    iLenFrom = 255S
                    oE = SendCommand(oBitArray, 3S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                Case TrackerType.PXITracker

                Case TrackerType.Tracker30, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ' Both common numbers go to the scanner in one call, and any nonzero result is
                    ' recorded the same way as in SetTestRelay.
                    iHardErr = PXIInterface.SetScannerCommon(iCommon1, iCommon2)
                    If iHardErr Then
                        iHardwareError = iHardErr
                        Return TrackerError.Hardware
                    End If

                Case TrackerType.TrackerAccess
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                Case TrackerType.Tracker2800

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Reads one analog channel from the ProTrack and returns it in volts through dMeasurement.
    ''' Every other model is rejected. On any error return, dMeasurement is left as the caller
    ''' passed it.
    ''' </summary>
    Public Function QueryMeasurement(ByVal mtMeasurement As MeasurementType, ByVal bAC As Boolean, ByVal bDIV10 As Boolean, ByRef dMeasurement As Double) As TrackerError
        Dim oBitArray(64) As Byte
        Dim oFromArray(255) As Byte
        Dim iLenFrom As Short
        Dim lCalc As Long
        Dim l1, l2 As Long

        Try
            If Not gbInit Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    oBitArray(0) = &H1S
                    oBitArray(1) = &HES
                    ' A MeasurementType with no case here leaves byte 2 at zero, so channel code 0
                    ' is requested, plus any AC or DIV10 flags.
                    Select Case mtMeasurement
                        Case MeasurementType.AX
                            oBitArray(2) = &H24S
                        Case MeasurementType.AY
                            oBitArray(2) = &H25S
                        Case MeasurementType.BX
                            oBitArray(2) = &H26S
                        Case MeasurementType.BY
                            oBitArray(2) = &H27S
                        Case MeasurementType.G1S
                            oBitArray(2) = &H13S
                        Case MeasurementType.G2S
                            oBitArray(2) = &H15S
                        Case MeasurementType.O1S
                            oBitArray(2) = &H12S
                        Case MeasurementType.O2S
                            oBitArray(2) = &H14S
                        Case MeasurementType.Temp
                            oBitArray(2) = &H21S
                        Case MeasurementType.VMA2
                            oBitArray(2) = &H22S
                        Case MeasurementType.VMA3
                            oBitArray(2) = &H23S
                        Case MeasurementType.VSA
                            oBitArray(2) = &H10S
                        Case MeasurementType.VSB
                            oBitArray(2) = &H11S
                        Case MeasurementType.VSA10
                            oBitArray(2) = &H16S
                        Case MeasurementType.VSB10
                            oBitArray(2) = &H17S
                        Case MeasurementType.YRef
                            oBitArray(2) = &H20S
                    End Select
                    ' The flags are added to the channel code: AC adds 0x40 and DIV10 adds 0x08.
                    ' For example, VSA in AC with DIV10 sends 0x10 + 0x40 + 0x08 = 0x58.
                    If bAC Then oBitArray(2) += &H40S
                    If bDIV10 Then oBitArray(2) += &H8S
                    iLenFrom = 255S
                    Dim oE As TrackerError
                    ' Ten bytes are sent even though only three are set; bytes 3 to 9 stay zero.
                    oE = SendCommand(oBitArray, 10S, oFromArray, iLenFrom, 0S, 0S)
                    If oE <> TrackerError.None Then Return oE

                    ' The reply's first two bytes form a big-endian 16-bit value, high byte first;
                    ' for example, 08 00 gives 2048.
                    l1 = (CLng(oFromArray(0)))
                    lCalc = l1 * 256&
                    l2 = (CLng(oFromArray(1)))
                    lCalc += l2

                    ' Values of 32768 and above are read as two's complement, so FF FF gives -1.
                    If lCalc >= 32768 Then lCalc = -(65536 - lCalc)
                    dMeasurement = lCalc
                    ' Each count is worth 4.5/4096 volts, so 2048 gives 2.25 V.
                    dMeasurement = dMeasurement * 4.5# / 4096.0#
                    ' DIV10 readings keep four decimals and the others three. Int floors, so
                    ' adding 0.5 rounds half up, negatives included: a count of -1 is -0.0010986
                    ' V, which rounds to -0.001.
                    If bDIV10 = True Then
                        dMeasurement *= 10000.0#
                        dMeasurement = Int(dMeasurement + 0.5) / 10000.0#
                    Else
                        dMeasurement *= 1000.0#
                        dMeasurement = Int(dMeasurement + 0.5) / 1000.0#
                    End If

                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
    ''' <summary>
    ''' Runs the model's own self-test routine and returns its result unchanged. The PXI, 30, Access
    ''' and 2800 models share one routine, the 32 and 3200S share another, and the 3200SHV has its
    ''' own. The ProTrack and None are not supported.
    ''' </summary>
    Public Function SelfTest(ByRef sTestErrors As TextBox, Optional ByRef sStatus As TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing, Optional ByVal bFactory As Boolean = False, Optional ByVal bPrompts As Boolean = True) As TrackerError
        Dim oRet As TrackerError
        Try
            If Not gbInit Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    oRet = TrackerError.FunctionNotSupported

                Case TrackerType.ProTrack
                    oRet = TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess
                    ' The TrackerAccess also uses the PXI/30/2800 routine here, although the relay
                    ' and measurement functions reject it.
                    oRet = SelfTestPXIAnd30And2800(sTestErrors, sStatus, swLogFile, bFactory, bPrompts)

                Case TrackerType.Tracker32, TrackerType.Tracker3200S
                    oRet = SelfTest32and3200S(sTestErrors, sStatus, swLogFile, bFactory, bPrompts)

                Case TrackerType.Tracker3200SHV
                    oRet = SelfTest3200SHV(sTestErrors, sStatus, swLogFile, bFactory, bPrompts)
                Case TrackerType.Tracker5100DS
                    oRet = TrackerError.InvalidTacker

                Case TrackerType.Tracker2800
                    oRet = SelfTestPXIAnd30And2800(sTestErrors, sStatus, swLogFile, bFactory, bPrompts)
                Case Else
                    oRet = TrackerError.InvalidTacker
            End Select
            Return (oRet)
        Catch ex As Exception
            exError = ex
            Return (TrackerError.SoftwareError)
        End Try
    End Function

#End Region

End Class
