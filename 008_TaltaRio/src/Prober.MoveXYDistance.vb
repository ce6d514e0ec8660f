Imports ProberController
Imports DorrovelSerial
Partial Public Class Prober

    ''' <summary>
    ''' Normal relative move. Controller types make a single TravelMove call, and serial types go
    ''' through band selection, one motion command and an optional acknowledgement. Returns None on
    ''' success, otherwise the first failing status. Each step exits immediately on failure, so an
    ''' axis whose resolution was already changed keeps that resolution.
    ''' </summary>
    Private Function MoveXYDistance(ByVal dXDistance As Double, ByVal dYDistance As Double, Optional ByVal bAck As Boolean = True) As ProberError
        Dim lX As Long, lY As Long, eStatus As ProberError
        Try
            If gbInit = False Then
                MoveXYDistance = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Dim eDHC As ProberController.clsProberController.ErrorCode

                    ' CInt rounds to the nearest integer with ties to even, so 12.5 becomes 12 and
                    ' 13.5 becomes 14. A distance outside the Integer range throws
                    ' OverflowException, which the Catch turns into SoftwareError. The two unused
                    ' motor slots are passed as -1 with a distance of 0.
                    eDHC = pcProber.TravelMove(gbAccuracyErrors, miXMotor, CInt(dXDistance), miYMotor, CInt(dYDistance), -1, 0, -1, 0)
                    ' Any nonzero controller code is handed to HarwareErrorText before Hardware is
                    ' returned.
                    If eDHC <> 0 Then
                        HarwareErrorText(eDHC)
                        MoveXYDistance = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberDH2
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    ' Worked example with a short distance of 1000 and a correction distance of
                    ' 50: an X move of -1200 uses the long band, 300 uses the short band, and
                    ' exactly 50 uses the correction band, since the tests are strict
                    ' greater-than.
                    If Math.Abs(dXDistance) > mdXYShortDistanceMicrons Then
                        ' The resolution is set before the steps are computed, so the controller
                        ' is already in the mode the step count was calculated for.
                        eStatus = SetXResolution(miXYLongResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lX = MicronsToSteps(dXDistance, mdXLongResolutionFactor)
                    ElseIf Math.Abs(dXDistance) > mdXYCorrectionDistanceMicrons Then
                        eStatus = SetXResolution(miXYShortResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lX = MicronsToSteps(dXDistance, mdXShortResolutionFactor)
                    Else
                        eStatus = SetXResolution(miXYCorrectionResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lX = MicronsToSteps(dXDistance, mdXCorrectionResolutionFactor)
                    End If
                    ' Y picks its band independently of X. For example, X at 1500 and Y at 20 move
                    ' in different bands with different factors within the same command.
                    If Math.Abs(dYDistance) > mdXYShortDistanceMicrons Then
                        eStatus = SetYResolution(miXYLongResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lY = MicronsToSteps(dYDistance, mdYLongResolutionFactor)
                    ElseIf Math.Abs(dYDistance) > mdXYCorrectionDistanceMicrons Then
                        eStatus = SetYResolution(miXYShortResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lY = MicronsToSteps(dYDistance, mdYShortResolutionFactor)
                    Else
                        eStatus = SetYResolution(miXYCorrectionResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                        lY = MicronsToSteps(dYDistance, mdYCorrectionResolutionFactor)
                    End If
                    ' A zero step count on an axis leaves that motor out of the command. When both
                    ' counts are zero, no motion command is sent at all, though the
                    ' acknowledgement below still runs if requested.
                    If lX <> 0 Then
                        If lY <> 0 Then
                            ' The axis with the larger absolute step count is listed first, and
                            ' ties go to X. For example, lX = -400 and lY = 300 produces "V2 <X
                            ' motor> -400 <Y motor> 300 WC".
                            If Math.Abs(lX) >= Math.Abs(lY) Then
                                eStatus = SendSerialCommand("V2 " & miXMotor & " " & lX & " " & miYMotor & " " & lY & " WC")
                                If eStatus <> ProberError.None Then
                                    MoveXYDistance = eStatus
                                    Exit Function
                                End If
                            Else
                                eStatus = SendSerialCommand("V2 " & miYMotor & " " & lY & " " & miXMotor & " " & lX & " WC")
                                If eStatus <> ProberError.None Then
                                    MoveXYDistance = eStatus
                                    Exit Function
                                End If
                            End If
                        Else
                            eStatus = SendSerialCommand("V1 " & miXMotor & " " & lX & " WC")
                            If eStatus <> ProberError.None Then
                                MoveXYDistance = eStatus
                                Exit Function
                            End If
                        End If
                    ElseIf lY <> 0 Then
                        eStatus = SendSerialCommand("V1 " & miYMotor & " " & lY & " WC")
                        If eStatus <> ProberError.None Then
                            MoveXYDistance = eStatus
                            Exit Function
                        End If
                    End If

                    ' The acknowledgement is tried twice. Only a second failure is returned, so a
                    ' single missed reply does not fail the move.
                    If bAck = True Then
                        eStatus = Acknowledge()
                        If eStatus <> ProberError.None Then
                            eStatus = Acknowledge()
                            If eStatus <> ProberError.None Then
                                MoveXYDistance = eStatus
                                Exit Function
                            End If
                        End If
                    End If
                ' Any prober type not listed above is treated as not initialized.
                Case Else
                    MoveXYDistance = ProberError.NotInit
                    Exit Function
            End Select
            MoveXYDistance = ProberError.None
        Catch ex As Exception
            ' Any exception, including a CInt overflow or a failure inside a helper, is recorded
            ' here and reported as SoftwareError.
            gLastErrorInfo = "Move XY Distance Error: " & ex.Message
            MoveXYDistance = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Calibration move, refused unless sSecure matches a fixed string. It uses TravelDistance on
    ''' controller types and also drives ProberAccessHF through the controller. Every remaining type
    ''' takes the serial path, where iResolution other than -1 replaces band selection on both axes.
    ''' </summary>
    Public Function MoveXYDistanceCal(ByVal sSecure As String, ByVal dXDistance As Double, ByVal dYDistance As Double, _
        Optional ByVal bAck As Boolean = True, Optional ByVal iResolution As Integer = -1, _
        Optional ByVal dResolutionFactor As Double = 0) As ProberError
        Dim lX As Long, lY As Long, eStatus As ProberError
        Try
            If gbInit = False Then
                MoveXYDistanceCal = ProberError.NotInit
                Exit Function
            End If
            ' The string check happens only after the initialization check, so an uninitialized
            ' prober reports NotInit even when the string is wrong.
            If sSecure <> "MFGRV1" Then
                MoveXYDistanceCal = ProberError.Calibration
                Exit Function
            End If
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC
                    Dim eDHC As ProberController.clsProberController.ErrorCode

                    ' TravelDistance takes the same motor and distance layout as TravelMove, minus
                    ' the accuracy flag, and uses the same CInt rounding.
                    eDHC = pcProber.TravelDistance(miXMotor, CInt(dXDistance), miYMotor, CInt(dYDistance), -1, 0, -1, 0)
                    If eDHC <> 0 Then
                        HarwareErrorText(eDHC)
                        MoveXYDistanceCal = ProberError.Hardware
                        Exit Function
                    End If
                Case ProberType.ProberDH2
                Case ProberType.ProberAccessHF
                    Dim eDHC As ProberController.clsProberController.ErrorCode

                    eDHC = pcProber.TravelDistance(miXMotor, CInt(dXDistance), miYMotor, CInt(dYDistance), -1, 0, -1, 0)
                    If eDHC <> 0 Then
                        HarwareErrorText(eDHC)
                        MoveXYDistanceCal = ProberError.Hardware
                        Exit Function
                    End If
                ' Unlike MoveXYDistance, every type not named above, unknown ones included, falls
                ' through to the serial stepper path instead of returning NotInit.
                Case Else
                    ' The default of -1 selects the same three-band logic as MoveXYDistance.
                    If iResolution = -1 Then
                        If Math.Abs(dXDistance) > mdXYShortDistanceMicrons Then
                            eStatus = SetXResolution(miXYLongResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lX = MicronsToSteps(dXDistance, mdXLongResolutionFactor)
                        ElseIf Math.Abs(dXDistance) > mdXYCorrectionDistanceMicrons Then
                            eStatus = SetXResolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lX = MicronsToSteps(dXDistance, mdXShortResolutionFactor)
                        Else
                            eStatus = SetXResolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lX = MicronsToSteps(dXDistance, mdXCorrectionResolutionFactor)
                        End If
                        If Math.Abs(dYDistance) > mdXYShortDistanceMicrons Then
                            eStatus = SetYResolution(miXYLongResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lY = MicronsToSteps(dYDistance, mdYLongResolutionFactor)
                        ElseIf Math.Abs(dYDistance) > mdXYCorrectionDistanceMicrons Then
                            eStatus = SetYResolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lY = MicronsToSteps(dYDistance, mdYShortResolutionFactor)
                        Else
                            eStatus = SetYResolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                            lY = MicronsToSteps(dYDistance, mdYCorrectionResolutionFactor)
                        End If
                    Else
                        ' A caller-chosen resolution is applied to both axes with one shared
                        ' factor. dResolutionFactor must match iResolution, and it stays at 0 if
                        ' the caller omits it.
                        eStatus = SetXResolution(iResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistanceCal = eStatus
                            Exit Function
                        End If
                        lX = MicronsToSteps(dXDistance, dResolutionFactor)
                        eStatus = SetYResolution(iResolution)
                        If eStatus <> ProberError.None Then
                            MoveXYDistanceCal = eStatus
                            Exit Function
                        End If
                        lY = MicronsToSteps(dYDistance, dResolutionFactor)
                    End If
                    ' Command building and ordering are identical to MoveXYDistance: larger
                    ' absolute count first, ties to X, and zero-step axes omitted.
                    If lX <> 0 Then
                        If lY <> 0 Then
                            If Math.Abs(lX) >= Math.Abs(lY) Then
                                eStatus = SendSerialCommand("V2 " & miXMotor & " " & lX & " " & miYMotor & " " & lY & " WC")
                                If eStatus <> ProberError.None Then
                                    MoveXYDistanceCal = eStatus
                                    Exit Function
                                End If
                            Else
                                eStatus = SendSerialCommand("V2 " & miYMotor & " " & lY & " " & miXMotor & " " & lX & " WC")
                                If eStatus <> ProberError.None Then
                                    MoveXYDistanceCal = eStatus
                                    Exit Function
                                End If
                            End If
                        Else
                            eStatus = SendSerialCommand("V1 " & miXMotor & " " & lX & " WC")
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                        End If
                    ElseIf lY <> 0 Then
                        eStatus = SendSerialCommand("V1 " & miYMotor & " " & lY & " WC")
                        If eStatus <> ProberError.None Then
                            MoveXYDistanceCal = eStatus
                            Exit Function
                        End If
                    End If

                    ' The same two-attempt acknowledgement as MoveXYDistance.
                    If bAck = True Then
                        eStatus = Acknowledge()
                        If eStatus <> ProberError.None Then
                            eStatus = Acknowledge()
                            If eStatus <> ProberError.None Then
                                MoveXYDistanceCal = eStatus
                                Exit Function
                            End If
                        End If
                    End If
            End Select
            MoveXYDistanceCal = ProberError.None
        Catch ex As Exception
            ' The message prefix distinguishes calibration failures from normal move failures in
            ' gLastErrorInfo.
            gLastErrorInfo = "Move XY Distance Cal Error: " & ex.Message
            MoveXYDistanceCal = ProberError.SoftwareError
        End Try
    End Function

End Class
