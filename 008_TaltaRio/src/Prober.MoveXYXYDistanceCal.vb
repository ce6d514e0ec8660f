Imports System.Math
Imports System.IO.Ports
Imports System.Management
Imports System.Runtime.InteropServices
Imports DorrovelSerial.clsDorrovelSerial
Imports DorrovelSerial.clsDorrovelSerial.ErrorCode
Imports ProberController.clsProberController
Imports System.IO.File

Partial Public Class Prober

    ''' <summary>
    ''' Moves up to four XY axes of two heads by relative distances in microns for calibration.
    ''' After the init and key checks, the dual-head type passes distances straight to the
    ''' controller object. The THP type converts each distance to motor steps and sends one ordered
    ''' group command. Every other type falls back to the single-head MoveXYDistanceCal. The result
    ''' is the status of the last step run, a hardware or resolution error from a failing step, or
    ''' SoftwareError on an exception.
    ''' </summary>
    Public Function MoveXYXYDistanceCal(ByVal sSecure As String, ByVal dX1Distance As Double, ByVal dY1Distance As Double, ByVal dX2Distance As Double, ByVal dY2Distance As Double, Optional ByVal bAck As Boolean = True, Optional ByVal iResolution As Integer = -1, Optional ByVal dResolutionFactor As Double = 0) As ProberError
        Dim eStatus As ProberError
        ' Stays True only while every axis move is correction-sized, and is forced True when the
        ' caller gives a resolution. While True, the move runs at miDHCalSpacing and the rate is
        ' restored afterwards.
        Dim bMultiDHMoveSerial As Boolean = True
        ' Four slots, one per axis, filled in order with motor-and-step entries. iArray keeps the
        ' signed step count at the same index for sorting, and iIndex1 counts the slots used.
        Dim sGroup(3) As String
        Dim iArray(3) As Int64
        Dim iIndex1 As Integer
        ' Step counts for X1, Y1, X2 and Y2. They start at zero, so an axis skipped in the
        ' given-resolution branch adds no entry.
        Dim iIndex2 As Int64
        Dim iIndex3 As Int64
        Dim iIndex4 As Int64
        Dim iIndex5 As Int64
        Dim eProberError As ProberController.clsProberController.ErrorCode
        Dim sGroupCommand As String
        Try
            If gbInit = False Then
                Return ProberError.NotInit
            End If

            ' Any other key leaves the stage untouched and returns Calibration.
            If sSecure <> "MFGRV1" Then
                Return ProberError.Calibration
            End If


            Select Case ptProber
                ' The dual-head controller takes distances in microns directly, so no resolution
                ' choice or step conversion happens here.
                Case ProberType.ProberDH2
                    If gZ1Enabled = True Then
                        If gZ2Enabled = True Then
                            'Dual probers connected so we send both sets of movement coordinates
                            eProberError = pcProber.TravelDistance(miXMotor, dX1Distance, miYMotor, dY1Distance, miX2Motor, dX2Distance, miY2Motor, dY2Distance)
                            ' A failed call records its text through HarwareErrorText and is
                            ' reported to the caller as Hardware.
                            If eProberError <> ProberController.clsProberController.ErrorCode.ecNoError Then
                                HarwareErrorText(eProberError)
                                Return ProberError.Hardware
                            End If
                        Else
                            'Second prober is not connected so only send coordinates it is using
                            eProberError = pcProber.TravelDistance(miXMotor, dX1Distance, miYMotor, dY1Distance, -1, 0, -1, 0)
                            If eProberError <> ProberController.clsProberController.ErrorCode.ecNoError Then
                                HarwareErrorText(eProberError)
                                Return ProberError.Hardware
                            End If
                        End If
                    Else
                        ' With the first head off, the second head's motors and distances go in
                        ' the first pair of arguments. If neither head is enabled, nothing is
                        ' sent.
                        If gZ2Enabled = True Then

                            'First prober is not connected so only send coordinates it is using
                            eProberError = pcProber.TravelDistance(miX2Motor, dX2Distance, miY2Motor, dY2Distance, -1, 0, -1, 0)
                            If eProberError <> ProberController.clsProberController.ErrorCode.ecNoError Then
                                HarwareErrorText(eProberError)
                                Return ProberError.Hardware

                            End If
                        End If
                    End If


                ' The THP path picks a resolution per axis, converts the distance to steps,
                ' collects the non-zero axes, then orders and sends them as one command.
                Case ProberType.ProberTHP
                    ' Next free slot in sGroup and iArray. After all axes are processed it equals
                    ' the number of axes that will move, from 0 to 4.
                    iIndex1 = 0
                    'If the iResolution parameter equals -1 then each axis gets the long, short or correction
                    'resolution according to its move distance (compared with mdXYShortDistanceMicrons and
                    'mdXYCorrectionDistanceMicrons) and the matching resolution factor.
                    'If iResolution is given (not -1) then it is set on each enabled axis and dResolutionFactor is used.
                    If iResolution = -1 Then
                        '
                        'No resolution parameter was specified, so choose the resolution by distance
                        '
                        If Abs(dX1Distance) > mdXYShortDistanceMicrons Then
                            'Large move - use long resolution
                            eStatus = SetXResolution(miXYLongResolution)
                            ' Each resolution change is checked. A failure returns at once, so
                            ' axes already changed keep their new resolution and nothing is moved.
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            ' Example with thresholds of 1000 and 50 microns: a 2000 micron X move
                            ' gets the long resolution and factor, 500 gets the short ones, and 30
                            ' or -30 gets the correction ones. A long or short move also clears
                            ' bMultiDHMoveSerial.
                            iIndex2 = MicronsToSteps(dX1Distance, mdXLongResolutionFactor)
                            bMultiDHMoveSerial = False
                        ElseIf Abs(dX1Distance) > mdXYCorrectionDistanceMicrons Then
                            'Medium move - use short resolution
                            eStatus = SetXResolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex2 = MicronsToSteps(dX1Distance, mdXShortResolutionFactor)
                            bMultiDHMoveSerial = False
                        Else
                            'Small move - use correction resolution
                            eStatus = SetXResolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            ' Correction-sized moves leave bMultiDHMoveSerial as it is, so only a
                            ' move whose every axis is this small runs at the calibration rate.
                            iIndex2 = MicronsToSteps(dX1Distance, mdXCorrectionResolutionFactor)
                        End If
                        ' Y is banded independently of X, so the two axes of one head can use
                        ' different resolutions in the same move.
                        If Abs(dY1Distance) > mdXYShortDistanceMicrons Then
                            'Large move - use long resolution
                            eStatus = SetYResolution(miXYLongResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex3 = MicronsToSteps(dY1Distance, mdYLongResolutionFactor)
                            bMultiDHMoveSerial = False
                        ElseIf Abs(dY1Distance) > mdXYCorrectionDistanceMicrons Then
                            'Medium move - use short resolution
                            eStatus = SetYResolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex3 = MicronsToSteps(dY1Distance, mdYShortResolutionFactor)
                            bMultiDHMoveSerial = False
                        Else
                            'Small move - use correction resolution
                            eStatus = SetYResolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex3 = MicronsToSteps(dY1Distance, mdYCorrectionResolutionFactor)
                        End If
                        ' Axes whose step count is zero get no entry. A zero move on every axis
                        ' leaves iIndex1 at 0, and no group command is sent.
                        If iIndex2 <> 0 Then
                            ' Each entry is the motor number, a space, the signed step count and a
                            ' trailing space, so entries can be concatenated straight into the
                            ' command.
                            sGroup(iIndex1) = CStr(miXMotor) & " " & CStr(iIndex2) & " "
                            iArray(iIndex1) = iIndex2
                            iIndex1 = iIndex1 + 1
                        End If
                        If iIndex3 <> 0 Then
                            sGroup(iIndex1) = CStr(miYMotor) & " " & CStr(iIndex3) & " "
                            iArray(iIndex1) = iIndex3
                            iIndex1 = iIndex1 + 1
                        End If
                        '
                        'X2, Y2
                        '
                        If Abs(dX2Distance) > mdXYShortDistanceMicrons Then
                            'Large move - use long resolution
                            eStatus = SetX2Resolution(miXYLongResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            ' In this branch X2 and Y2 get a resolution and steps whether or not
                            ' the second head is enabled.
                            iIndex4 = MicronsToSteps(dX2Distance, mdX2LongResolutionFactor)
                            bMultiDHMoveSerial = False
                        ElseIf Abs(dX2Distance) > mdXYCorrectionDistanceMicrons Then
                            'Medium move - use short resolution
                            eStatus = SetX2Resolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex4 = MicronsToSteps(dX2Distance, mdX2ShortResolutionFactor)
                            bMultiDHMoveSerial = False
                        Else
                            'Small move - use correction resolution
                            eStatus = SetX2Resolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex4 = MicronsToSteps(dX2Distance, mdX2CorrectionResolutionFactor)
                        End If
                        If Abs(dY2Distance) > mdXYShortDistanceMicrons Then
                            'Large move - use long resolution
                            eStatus = SetY2Resolution(miXYLongResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex5 = MicronsToSteps(dY2Distance, mdY2LongResolutionFactor)
                            bMultiDHMoveSerial = False
                        ElseIf Abs(dY2Distance) > mdXYCorrectionDistanceMicrons Then
                            'Medium move - use short resolution
                            eStatus = SetY2Resolution(miXYShortResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex5 = MicronsToSteps(dY2Distance, mdY2ShortResolutionFactor)
                            bMultiDHMoveSerial = False
                        Else
                            'Small move - use correction resolution
                            eStatus = SetY2Resolution(miXYCorrectionResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex5 = MicronsToSteps(dY2Distance, mdY2CorrectionResolutionFactor)
                        End If
                        ' The second head's entries follow the first head's. With four moving
                        ' axes, slots 0 to 3 hold X1, Y1, X2 and Y2 before sorting.
                        If iIndex4 <> 0 Then
                            sGroup(iIndex1) = CStr(miX2Motor) & " " & CStr(iIndex4) & " "
                            iArray(iIndex1) = iIndex4
                            iIndex1 = iIndex1 + 1
                        End If
                        If iIndex5 <> 0 Then
                            sGroup(iIndex1) = CStr(miY2Motor) & " " & CStr(iIndex5) & " "
                            iArray(iIndex1) = iIndex5
                            iIndex1 = iIndex1 + 1
                        End If
                    Else 'Resolution and resolution factor given
                        ' A caller-given resolution always runs at the calibration rate, whatever
                        ' the distances.
                        bMultiDHMoveSerial = True
                        ' Only enabled heads get the resolution and their steps. A disabled head's
                        ' step counts stay zero and add no entry.
                        If gZ1Enabled Then
                            eStatus = SetXResolution(iResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            ' The same dResolutionFactor converts every axis, so it has to suit
                            ' iResolution on all of them.
                            iIndex2 = MicronsToSteps(dX1Distance, dResolutionFactor)
                            eStatus = SetYResolution(iResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex3 = MicronsToSteps(dY1Distance, dResolutionFactor)
                            If iIndex2 <> 0 Then
                                sGroup(iIndex1) = CStr(miXMotor) & " " & CStr(iIndex2) & " "
                                iArray(iIndex1) = iIndex2
                                iIndex1 = iIndex1 + 1
                            End If
                            If iIndex3 <> 0 Then
                                sGroup(iIndex1) = CStr(miYMotor) & " " & CStr(iIndex3) & " "
                                iArray(iIndex1) = iIndex3
                                iIndex1 = iIndex1 + 1
                            End If
                        End If
                        If gZ2Enabled = True Then
                            eStatus = SetX2Resolution(iResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex4 = MicronsToSteps(dX2Distance, dResolutionFactor)
                            eStatus = SetY2Resolution(iResolution)
                            If eStatus <> ProberError.None Then
                                Return eStatus
                            End If
                            iIndex5 = MicronsToSteps(dY2Distance, dResolutionFactor)
                            If iIndex4 <> 0 Then
                                sGroup(iIndex1) = CStr(miX2Motor) & " " & CStr(iIndex4) & " "
                                iArray(iIndex1) = iIndex4
                                iIndex1 = iIndex1 + 1
                            End If
                            If iIndex5 <> 0 Then
                                sGroup(iIndex1) = CStr(miY2Motor) & " " & CStr(iIndex5) & " "
                                iArray(iIndex1) = iIndex5
                                iIndex1 = iIndex1 + 1
                            End If
                        End If
                    End If
                    '
                    'Send move command
                    '
                    Select Case ptProber
                        Case ProberType.ProberDH2

                        Case Else
                            ' Before the move the rate is switched to miDHCalSpacing and "RN " is
                            ' sent. That command's status is replaced by the group send's status
                            ' below.
                            If bMultiDHMoveSerial = True Then
                                SetMotorRate(miDHCalSpacing, -1)
                                eStatus = SendSerialCommand("RN ")
                            End If
                            ' The command is "V" plus the entry count, then the entries ordered by
                            ' signed step count from largest to smallest, then "WC ". When iIndex1
                            ' is 0 nothing is sent here.
                            Select Case iIndex1
                                Case 0

                                Case 1
                                    ' A single entry needs no ordering.
                                    sGroupCommand = "V1 " & sGroup(0) & "WC "
                                    eStatus = SendSerialCommand(sGroupCommand)
                                    ' If the group send fails, "RY " is sent and its status is
                                    ' what the method returns.
                                    If eStatus <> ProberError.None Then
                                        eStatus = SendSerialCommand("RY ")

                                        Return eStatus
                                    End If
                                Case 2
                                    ' Example: X1 at 300 steps and Y1 at -800 steps give iArray
                                    ' {300, -800}; since 300 >= -800, X1 stays first. The
                                    ' comparison keeps the sign, so a large negative move sorts
                                    ' after any positive one.
                                    If iArray(0) >= iArray(1) Then
                                        'pass
                                        sGroupCommand = "V2 " & sGroup(0) & sGroup(1) & "WC "
                                    Else
                                        'swap
                                        sGroupCommand = "V2 " & sGroup(1) & sGroup(0) & "WC "
                                    End If
                                    eStatus = SendSerialCommand(sGroupCommand)
                                    If eStatus <> ProberError.None Then
                                        eStatus = SendSerialCommand("RY ")
                                        Return eStatus
                                    End If
                                Case 3
                                    ' The nested tests pick one of the six orderings of three
                                    ' entries, placing the largest signed step count first.
                                    If iArray(0) >= iArray(1) Then
                                        If iArray(0) >= iArray(2) Then
                                            If iArray(1) >= iArray(2) Then
                                                sGroupCommand = "V3 " & sGroup(0) & sGroup(1) & sGroup(2) & "WC "
                                            Else
                                                sGroupCommand = "V3 " & sGroup(0) & sGroup(2) & sGroup(1) & "WC "
                                            End If
                                        Else
                                            sGroupCommand = "V3 " & sGroup(2) & sGroup(0) & sGroup(1) & "WC "
                                        End If
                                    Else
                                        If iArray(1) >= iArray(2) Then
                                            If iArray(0) >= iArray(2) Then
                                                sGroupCommand = "V3 " & sGroup(1) & sGroup(0) & sGroup(2) & "WC "
                                            Else
                                                sGroupCommand = "V3 " & sGroup(1) & sGroup(2) & sGroup(0) & "WC "
                                            End If
                                        Else
                                            sGroupCommand = "V3 " & sGroup(2) & sGroup(1) & sGroup(0) & "WC "
                                        End If
                                    End If
                                    eStatus = SendSerialCommand(sGroupCommand)
                                    If eStatus <> ProberError.None Then
                                        eStatus = SendSerialCommand("RY ")
                                        Return eStatus
                                    End If
                                Case 4
                                    ' Four entries are ordered the same way by a decision tree
                                    ' over pairwise comparisons. Example: {100, 400, -50, 250}
                                    ' fails 0 >= 1, passes 0 >= 2, fails 0 >= 3, passes 1 >= 3,
                                    ' and gives slots 1, 3, 0, 2, that is 400, 250, 100, -50.
                                    If iArray(0) >= iArray(1) Then
                                        If iArray(0) >= iArray(2) Then
                                            If iArray(0) >= iArray(3) Then
                                                If iArray(1) >= iArray(2) Then
                                                    If iArray(1) >= iArray(3) Then
                                                        If iArray(2) >= iArray(3) Then
                                                            sGroupCommand = "V4 " & sGroup(0) & sGroup(1) & sGroup(2) & sGroup(3) & "WC "
                                                        Else
                                                            sGroupCommand = "V4 " & sGroup(0) & sGroup(1) & sGroup(3) & sGroup(2) & "WC "
                                                        End If
                                                    Else
                                                        sGroupCommand = "V4 " & sGroup(0) & sGroup(3) & sGroup(1) & sGroup(2) & "WC "
                                                    End If
                                                Else
                                                    If iArray(1) >= iArray(3) Then
                                                        sGroupCommand = "V4 " & sGroup(0) & sGroup(2) & sGroup(1) & sGroup(3) & "WC "
                                                    Else
                                                        If iArray(2) >= iArray(3) Then
                                                            sGroupCommand = "V4 " & sGroup(0) & sGroup(2) & sGroup(3) & sGroup(1) & "WC "
                                                        Else
                                                            sGroupCommand = "V4 " & sGroup(0) & sGroup(3) & sGroup(2) & sGroup(1) & "WC "
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                If iArray(1) >= iArray(2) Then
                                                    sGroupCommand = "V4 " & sGroup(3) & sGroup(0) & sGroup(1) & sGroup(2) & "WC "
                                                Else
                                                    sGroupCommand = "V4 " & sGroup(3) & sGroup(0) & sGroup(2) & sGroup(1) & "WC "
                                                End If
                                            End If
                                        Else
                                            If iArray(2) >= iArray(3) Then
                                                If iArray(0) >= iArray(3) Then
                                                    If iArray(1) >= iArray(3) Then
                                                        sGroupCommand = "V4 " & sGroup(2) & sGroup(0) & sGroup(1) & sGroup(3) & "WC "
                                                    Else
                                                        sGroupCommand = "V4 " & sGroup(2) & sGroup(0) & sGroup(3) & sGroup(1) & "WC "
                                                    End If
                                                Else
                                                    sGroupCommand = "V4 " & sGroup(2) & sGroup(3) & sGroup(0) & sGroup(1) & "WC "
                                                End If
                                            Else
                                                sGroupCommand = "V4 " & sGroup(3) & sGroup(2) & sGroup(0) & sGroup(1) & "WC "
                                            End If
                                        End If
                                    Else
                                        If iArray(0) >= iArray(2) Then
                                            If iArray(0) >= iArray(3) Then
                                                If iArray(2) >= iArray(3) Then
                                                    sGroupCommand = "V4 " & sGroup(1) & sGroup(0) & sGroup(2) & sGroup(3) & "WC "
                                                Else
                                                    sGroupCommand = "V4 " & sGroup(1) & sGroup(0) & sGroup(3) & sGroup(2) & "WC "
                                                End If
                                            Else
                                                If iArray(1) >= iArray(3) Then
                                                    sGroupCommand = "V4 " & sGroup(1) & sGroup(3) & sGroup(0) & sGroup(2) & "WC "
                                                Else
                                                    sGroupCommand = "V4 " & sGroup(3) & sGroup(1) & sGroup(0) & sGroup(2) & "WC "
                                                End If
                                            End If
                                        Else
                                            If iArray(0) >= iArray(3) Then
                                                If iArray(1) >= iArray(2) Then
                                                    sGroupCommand = "V4 " & sGroup(1) & sGroup(2) & sGroup(0) & sGroup(3) & "WC "
                                                Else
                                                    sGroupCommand = "V4 " & sGroup(2) & sGroup(1) & sGroup(0) & sGroup(3) & "WC "
                                                End If
                                            Else
                                                If iArray(1) >= iArray(2) Then
                                                    If iArray(2) >= iArray(3) Then
                                                        sGroupCommand = "V4 " & sGroup(1) & sGroup(2) & sGroup(3) & sGroup(0) & "WC "
                                                    Else
                                                        If iArray(1) >= iArray(3) Then
                                                            sGroupCommand = "V4 " & sGroup(1) & sGroup(3) & sGroup(2) & sGroup(0) & "WC "
                                                        Else
                                                            sGroupCommand = "V4 " & sGroup(3) & sGroup(1) & sGroup(2) & sGroup(0) & "WC "
                                                        End If
                                                    End If
                                                Else
                                                    If iArray(2) >= iArray(3) Then
                                                        If iArray(1) >= iArray(3) Then
                                                            sGroupCommand = "V4 " & sGroup(2) & sGroup(1) & sGroup(3) & sGroup(0) & "WC "
                                                        Else
                                                            sGroupCommand = "V4 " & sGroup(2) & sGroup(3) & sGroup(1) & sGroup(0) & "WC "
                                                        End If
                                                    Else
                                                        sGroupCommand = "V4 " & sGroup(3) & sGroup(2) & sGroup(1) & sGroup(0) & "WC "
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' As with fewer entries, a failed send is followed by "RY ",
                                    ' and that status is returned.
                                    eStatus = SendSerialCommand(sGroupCommand)
                                    If eStatus <> ProberError.None Then
                                        eStatus = SendSerialCommand("RY ")
                                        Return eStatus
                                    End If
                            End Select

                            ' After the move command the rate goes back to mgiXYRate and "RY " is
                            ' sent; its status replaces the group send's status.
                            If bMultiDHMoveSerial = True Then
                                'Reset the motor rate otherwise it can affect future movements
                                SetMotorRate(mgiXYRate, -1)
                                eStatus = SendSerialCommand("RY ")
                            End If

                            ' A failed acknowledgement is tried once more, and the second result
                            ' becomes the returned status.
                            If bAck = True Then
                                eStatus = Acknowledge()
                                If eStatus <> ProberError.None Then
                                    eStatus = Acknowledge()
                                End If
                            End If

                            ' The rate is set back to mgiXYRate once more, after the
                            ' acknowledgement.
                            If bMultiDHMoveSerial = True Then
                                'Reset the motor rate otherwise it can affect future movements
                                SetMotorRate(mgiXYRate, -1)
                            End If
                    End Select
                ' Here only X1 and Y1 are forwarded, with the same key, acknowledgement and
                ' resolution arguments; X2 and Y2 are not used.
                Case Else
                    eStatus = MoveXYDistanceCal(sSecure, dX1Distance, dY1Distance, bAck, iResolution, dResolutionFactor)
            End Select

            ' On the dual-head path eStatus is never assigned, so what comes back there is the
            ' enum's default value.
            Return eStatus

        Catch excError As Exception
            ' Any exception, including one from the controller object or the serial layer, becomes
            ' SoftwareError, with its message kept in gLastErrorInfo.
            gLastErrorInfo = "Move XYXY Distance Error: " & excError.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>Repeatedly moves the stage toward the given X,Y position until it is within the XY accuracy
    ''' or the number of XY corrections is used up.</summary>
    ''' <param name="dXPosition">X coordinate (in microns) of the target position; receives the final X position.</param>
    ''' <param name="dYPosition">Y coordinate (in microns) of the target position; receives the final Y position.</param>
    Private Function CorrectXY(ByRef dXPosition As Double, ByRef dYPosition As Double) As ProberError
        Dim bReturn As Boolean = False
        Dim dQueryXPositionMicrons As Double
        Dim dQueryYPositionMicrons As Double
        Dim dXDeltaMicrons As Double
        Dim dYDeltaMicrons As Double
        Dim iCorrectionIndex As Integer
        Dim eStatus As ProberError
        Try
            If gbInit = False Then
                Return ProberError.NotInit
            End If
            ' Only the Access family and the custom type are corrected; every other type returns
            ' None without querying or moving.
            Select Case ptProber
                Case ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberCustom
                    ' Starts True so that zero passes count as success. Each pass clears it, and
                    ' only reaching the tolerance sets it again.
                    bReturn = True
                    For iCorrectionIndex = 1 To miXYCorrections
                        bReturn = False
                        ' The position is read fresh on each pass, so every move aims at the
                        ' remaining error rather than reusing the previous delta.
                        eStatus = QueryXY(dQueryXPositionMicrons, dQueryYPositionMicrons, False) 'False since we do not want error
                        If eStatus <> ProberError.None Then
                            Return eStatus
                        End If
                        ' Example: a target X of 60000 with the stage at 10000 gives a delta of
                        ' 50000. That is clamped to 25400, so at least two passes are needed to
                        ' cover it.
                        dXDeltaMicrons = dXPosition - dQueryXPositionMicrons
                        If dXDeltaMicrons < -mcMaxCorrectionXY Then dXDeltaMicrons = -mcMaxCorrectionXY
                        If dXDeltaMicrons > mcMaxCorrectionXY Then dXDeltaMicrons = mcMaxCorrectionXY
                        dYDeltaMicrons = dYPosition - dQueryYPositionMicrons
                        If dYDeltaMicrons < -mcMaxCorrectionXY Then dYDeltaMicrons = -mcMaxCorrectionXY
                        If dYDeltaMicrons > mcMaxCorrectionXY Then dYDeltaMicrons = mcMaxCorrectionXY
                        ' Both axes must be within mgiXYAccuracy, inclusive. For example, with a
                        ' tolerance of 2, deltas of 2 and -1 end the loop, but 3 and 0 do not.
                        If Abs(dXDeltaMicrons) <= mgiXYAccuracy And Abs(dYDeltaMicrons) <= mgiXYAccuracy Then
                            '
                            'Are we centered?
                            '
                            bReturn = True
                            Exit For
                        End If
                        '
                        'Initial move did not get us centered, so reposition the stage
                        '
                        eStatus = MoveXYDistance(dXDeltaMicrons, dYDeltaMicrons, True)
                        If eStatus <> ProberError.None Then
                            Return eStatus
                        End If
                    Next iCorrectionIndex
                    ' The ByRef arguments are overwritten with the measured position, so the
                    ' caller gets where the stage ended rather than the target. A move made on the
                    ' last pass is tested against the tolerance here before the overwrite.
                    eStatus = QueryXY(dQueryXPositionMicrons, dQueryYPositionMicrons, False) 'False since we do not want error
                    If eStatus <> ProberError.None Then
                        Return eStatus
                    End If
                    If Abs(dXPosition - dQueryXPositionMicrons) <= mgiXYAccuracy And Abs(dYPosition - dQueryYPositionMicrons) <= mgiXYAccuracy Then
                        bReturn = True
                    End If
                    dXPosition = dQueryXPositionMicrons
                    dYPosition = dQueryYPositionMicrons
                    ' When gbAccuracyErrors is False, a stage that never came within tolerance
                    ' still returns None.
                    If gbAccuracyErrors = True And bReturn = False Then
                        Return ProberError.XYPositionAccuracy
                    End If
            End Select
            Return ProberError.None
        Catch excError As Exception
            gLastErrorInfo = "Correct XY Error: " & excError.Message
            Return ProberError.SoftwareError
        End Try
    End Function
End Class
