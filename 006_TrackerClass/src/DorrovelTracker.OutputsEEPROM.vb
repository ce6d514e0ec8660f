Imports System

Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

Partial Public Class DorrovelTracker

#Region "Variables"

#End Region

    ''' <summary>
    ''' Checks run in a fixed order: NotInit, then model, then table lookup, then the hardware call,
    ''' so a bad value is reported as InvalidRange before anything is written; the ByRef strings are
    ''' passed on to PXIInterface unchanged by this method itself.
    ''' </summary>
    Public Function SetVoltageResistance(ByRef sSetVoltage As String, ByRef sSetResistance As String, ByVal bOverrideVoltage As Boolean, Optional ByVal b2800DiagOverride As Boolean = False) As TrackerError
        Dim iStatus As Integer

        Try

            If gbInit = False Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                ' ProTrack has no statements, so control leaves the Select and reaches Return
                ' TrackerError.None without any hardware call.
                Case TrackerType.ProTrack
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ' Only the voltage is looked up for these models and the resistance string
                    ' goes to the hardware unchecked; Array.IndexOf compares strings exactly, so
                    ' "5" and "5.0" are different values, and a gVoltage that was never filled
                    ' makes IndexOf throw, which the Catch turns into SoftwareError.
                    If Array.IndexOf(gVoltage, sSetVoltage) = -1 Then Return TrackerError.InvalidRange

                    ' Any nonzero status counts as failure and becomes TrackerError.Write; zero is
                    ' the only success value.
                    iStatus = PXIInterface.SetVoltageResistance(sSetVoltage, sSetResistance, bOverrideVoltage)
                    If iStatus <> 0 Then Return TrackerError.Write

                Case TrackerType.Tracker2800
                    ' With the diagnostic override set, both 2800 table lookups are skipped and
                    ' any voltage and resistance strings reach the hardware.
                    If b2800DiagOverride = False Then
                        If Array.IndexOf(gVoltage2800, sSetVoltage) = -1 Then Return TrackerError.InvalidRange
                        ' Both values must be present: a voltage found in gVoltage2800 with a
                        ' resistance missing from gResistance2800 still returns InvalidRange and
                        ' nothing is written.
                        If Array.IndexOf(gResistance2800, sSetResistance) = -1 Then Return TrackerError.InvalidRange
                    End If

                    iStatus = PXIInterface.SetVoltageResistance(sSetVoltage, sSetResistance, bOverrideVoltage)
                    If iStatus <> 0 Then Return TrackerError.Write

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                ' TrackerCypress and TrackerAnyUSB are not listed above, so they land here and get
                ' InvalidTacker.
                Case Else
                    Return TrackerError.InvalidTacker
            End Select

            Return TrackerError.None

        Catch ex As Exception
            ' The exception is kept in exError and replaced by a return code, so no exception ever
            ' reaches the caller of this method.
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' The parameter hides the class field of the same name, so this method neither reads nor
    ''' changes that field.
    ''' </summary>
    Public Function SetFrequency(ByVal sFrequency As String) As TrackerError
        Dim iStatus As Integer

        Try

            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ' These models take any frequency string; only the Tracker2800 branch checks
                    ' it against a table first.
                    iStatus = PXIInterface.SetFrequency(sFrequency)
                    If iStatus <> 0 Then Return TrackerError.Write

                Case TrackerType.Tracker2800
                    ' The 2800 accepts only strings found exactly in gFrequency2800; anything else
                    ' returns InvalidRange before the hardware call.
                    If Array.IndexOf(gFrequency2800, sFrequency) = -1 Then Return TrackerError.InvalidRange
                    iStatus = PXIInterface.SetFrequency(sFrequency)
                    If iStatus <> 0 Then Return TrackerError.Write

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
    ''' Unlike the other model-aware setters, this one also accepts TrackerCypress and treats
    ''' Tracker2800 like the PXI models.
    ''' </summary>
    Public Function SetSineTable(ByVal saSineTable() As Short, ByVal iLength As Integer) As TrackerError
        Dim iStatus As Integer

        Try

            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.TrackerCypress, TrackerType.Tracker3200SHV

                    ' iLength is passed separately from the array and is not compared with
                    ' saSineTable.Length here, so the callee decides how many entries it uses.
                    iStatus = PXIInterface.SetSineTable(saSineTable, iLength)
                    If iStatus <> 0 Then Return TrackerError.Write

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
    ''' No init or model check: the call goes straight to PXIInterface, and because bA and bB
    ''' default to True, passing only bOn sends True for both.
    ''' </summary>
    Public Function BNCEnable(ByVal bOn As Boolean, Optional ByVal bA As Boolean = True, Optional ByVal bB As Boolean = True) As TrackerError
        Dim iStatus As Integer

        Try

            ' Nonzero status maps to Write; any exception is kept in exError and returned as
            ' SoftwareError, the same pattern used by the output and self test methods below.
            iStatus = PXIInterface.BNCEnable(bOn, bA, bB)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as BNCEnable, with the same True defaults for bA and bB and no check of gbInit
    ''' or ttTracker.
    ''' </summary>
    Public Function BananaEnable(ByVal bOn As Boolean, Optional ByVal bA As Boolean = True, Optional ByVal bB As Boolean = True) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.BananaEnable(bOn, bA, bB)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Forwards bOn without any init or model check; nonzero status becomes Write.
    ''' </summary>
    Public Function ShortOutput(ByVal bOn As Boolean) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.ShortOutput(bOn)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' iTest is passed through without range checking, so an unsupported test number is only caught
    ''' if PXIInterface returns a nonzero status.
    ''' </summary>
    Public Function SetSelfTest(ByVal iTest As Integer, ByVal bOn As Boolean) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.SetSelfTest(iTest, bOn)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Neither iMuxNumber nor iValue is validated here, and there is no init or model check.
    ''' </summary>
    Public Function SetTrimDAC(ByVal iMuxNumber As Integer, ByVal iValue As Integer) As TrackerError
        Dim iStatus As Integer
        Try

            iStatus = PXIInterface.SetTrimDAC(iMuxNumber, iValue)
            If iStatus <> 0 Then Return TrackerError.Write
            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function


    ''' <summary>
    ''' Same forwarding pattern as ShortOutput: no init or model check, nonzero status becomes
    ''' Write.
    ''' </summary>
    Public Function SinewaveEnable(ByVal bOn As Boolean) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.SinewaveEnable(bOn)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Same forwarding pattern; bOn goes to PXIInterface unchanged.
    ''' </summary>
    Public Function SetLineOut(ByVal bOn As Boolean) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.SetLineOut(bOn)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Same forwarding pattern; bOn goes to PXIInterface unchanged.
    ''' </summary>
    Public Function SetTriggerOut(ByVal bOn As Boolean) As TrackerError
        Dim iStatus As Integer

        Try

            iStatus = PXIInterface.SetTriggerOut(bOn)
            If iStatus <> 0 Then Return TrackerError.Write

            Return TrackerError.None

        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Has no Try block, so an exception from PXIInterface reaches the caller instead of becoming
    ''' SoftwareError; failure is reported as Hardware with the raw status saved in iHardwareError.
    ''' </summary>
    Public Function WriteEEPROM(ByVal iAddress As Integer, ByVal baBuffer() As Byte) As TrackerError

        Dim iStatus As Integer

        iStatus = PXIInterface.WriteCalEEPROM(iAddress, baBuffer)
        If iStatus <> 0 Then
            iHardwareError = iStatus
            Return TrackerError.Hardware
        Else
            Return TrackerError.None
        End If

    End Function

    ''' <summary>
    ''' Works like WriteEEPROM: no init check, no Try, nonzero status saved in iHardwareError and
    ''' returned as Hardware; baBuffer is ByRef so the callee can hand back a different array.
    ''' </summary>
    Public Function ReadEEPROM(ByVal iAddress As Integer, ByRef baBuffer() As Byte, ByVal iLength As Integer) As TrackerError

        Dim iStatus As Integer

        iStatus = PXIInterface.ReadCalEEPROM(iAddress, baBuffer, iLength)
        If iStatus <> 0 Then
            iHardwareError = iStatus
            Return TrackerError.Hardware
        Else
            Return TrackerError.None
        End If

    End Function

    ''' <summary>
    ''' ProTrack builds and sends a raw command through SendCommand, while the PXI-family models and
    ''' TrackerAnyUSB ask PXIInterface directly; a failure on the ProTrack path returns
    ''' SendCommand's own error code unchanged.
    ''' </summary>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As TrackerError
        ' baCommand(64) holds 65 bytes and baBuffer(255) holds 256, but only the first two command
        ' bytes are sent, because SendCommand is given a count of 2.
        Dim baCommand(64) As Byte
        Dim baBuffer(255) As Byte
        Dim sLength As Short
        Dim teError As TrackerError

        Try

            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack

                    baCommand(0) = 1
                    baCommand(1) = 1

                    ' 255 is passed as the reply length to SendCommand and the same variable then
                    ' goes to ConvertSerialNumber along with the reply buffer.
                    sLength = 255
                    teError = SendCommand(baCommand, 2, baBuffer, sLength, 0, 0)
                    If teError <> TrackerError.None Then Return teError
                    ' Runs only when SendCommand returned None, so a failed exchange leaves
                    ' sSerialNumber untouched.
                    sSerialNumber = ConvertSerialNumber(baBuffer, sLength)

                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    Dim iStatus As Integer = PXIInterface.QuerySerialNumber(sSerialNumber)
                    ' A nonzero status from the PXI path is reported as Read, and sSerialNumber
                    ' then holds whatever the callee left in it.
                    If iStatus <> 0 Then Return TrackerError.Read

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
    ''' ProTrack has no calibration-date query here and returns FunctionNotSupported, whereas
    ''' TrackerAnyUSB is supported for this read.
    ''' </summary>
    Public Function QueryCalDate(ByRef sCalDate As String) As TrackerError
        Try
            If gbInit = False Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    Dim iStatus As Integer = PXIInterface.QueryCalDate(sCalDate)
                    If iStatus <> 0 Then Return TrackerError.Read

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
    ''' Same model list and error mapping as QueryCalDate; only the PXIInterface call differs.
    ''' </summary>
    Public Function QueryCalVerifyDate(ByRef sCalVerifyDate As String) As TrackerError
        Try
            If gbInit = False Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    Dim iStatus As Integer = PXIInterface.QueryCalVerifyDate(sCalVerifyDate)
                    If iStatus <> 0 Then Return TrackerError.Read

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
    ''' Same model list and error mapping as QueryCalDate, reading the manufacture date.
    ''' </summary>
    Public Function QueryMfgDate(ByRef sMfgDate As String) As TrackerError
        Try
            If gbInit = False Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    Dim iStatus As Integer = PXIInterface.QueryMfgDate(sMfgDate)
                    If iStatus <> 0 Then Return TrackerError.Read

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
    ''' Same model list and error mapping as QueryCalDate, reading the meter date.
    ''' </summary>
    Public Function QueryMeterDate(ByRef sMeterDate As String) As TrackerError
        Try
            If gbInit = False Then Return TrackerError.NotInit
            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    Dim iStatus As Integer = PXIInterface.QueryMeterDate(sMeterDate)
                    If iStatus <> 0 Then Return TrackerError.Read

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
    ''' sSecure is passed through unchanged with the new serial number; TrackerAnyUSB can read a
    ''' serial number but is not in this list, so writing one returns InvalidTacker.
    ''' </summary>
    Public Function WriteSerialNumber(ByVal sSecure As String, ByVal sSerialNumber As String) As TrackerError
        Dim iStatus As Integer
        Try
            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iStatus = PXIInterface.WriteSerialNumber(sSecure, sSerialNumber)
                    If iStatus <> 0 Then Return TrackerError.Write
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
    ''' Same model list as WriteSerialNumber.
    ''' </summary>
    Public Function WriteMfgDate(ByVal sSecure As String, ByVal sMfgDate As String) As TrackerError
        Dim iStatus As Integer
        Try
            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iStatus = PXIInterface.WriteMfgDate(sSecure, sMfgDate)
                    ' A nonzero status is returned as TrackerError.Write.
                    If iStatus <> 0 Then Return TrackerError.Write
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
    ''' Same model list as WriteMfgDate, with sSecure passed through unchanged.
    ''' </summary>
    Public Function WriteMeterDate(ByVal sSecure As String, ByVal sMeterDate As String) As TrackerError
        Dim iStatus As Integer
        Try
            If gbInit = False Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iStatus = PXIInterface.WriteMeterDate(sSecure, sMeterDate)
                    ' As in WriteMfgDate, a nonzero status is returned as TrackerError.Write.
                    If iStatus <> 0 Then Return TrackerError.Write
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

End Class
