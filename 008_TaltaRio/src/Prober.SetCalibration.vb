Option Explicit On
Imports DorrovelSerial
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class Prober

#Region " Variables "
#End Region

#Region " Move, Query & Reset "

    ''' <summary>
    ''' Moves Z by a relative distance in microns. Library types make one TravelMove call; ProberDH2
    ''' does nothing and returns None; serial types convert to steps, send one move command and,
    ''' when bAck is True, acknowledge.
    ''' </summary>
    Private Function MoveZDistance(ByVal dZDistance As Double, Optional ByVal bAck As Boolean = True) As ProberError

        Dim s As String
        Dim iSteps As Long
        Dim eResults As ProberError

        Try

            If Not gbInit Then
                MoveZDistance = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC, ProberType.ProberAccess3, ProberType.ProberAccessHF
                    Dim e As ProberController.clsProberController.ErrorCode
                    ' Only the Z motor and distance are filled in; the other argument pairs get -1
                    ' and 0. A non-zero code goes to HarwareErrorText and returns Hardware, and
                    ' this path never acknowledges.
                    e = pcProber.TravelMove(gbAccuracyErrors, miZMotor, dZDistance, -1, 0, -1, 0, -1, 0)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.Hardware

                Case ProberType.ProberDH2

                Case Else

                    ' A distance that converts to zero steps skips the rate changes and the move,
                    ' but bAck still triggers the acknowledgement below.
                    iSteps = MicronsToSteps(dZDistance, mdZResolutionFactor)
                    If iSteps <> 0 Then


                        If mgiZRate <> mgiXYRate Then
                            eResults = SetMotorRate(mgiZRate, -1) ' No Ack
                        End If


                        ' Example: motor 3 and 1200 steps give "V1 3 1200 WC"; a negative distance
                        ' gives a negative step count in the same slot.
                        s = "V1 " & miZMotor & " " & iSteps & " WC"

                        eResults = SendSerialCommand(s)
                        If eResults <> ProberError.None Then
                            MoveZDistance = eResults
                            Exit Function
                        End If


                        ' Reset the motor rate to the current sample rate
                        If mgiZRate <> mgiXYRate Then
                            eResults = SetMotorRate(mgiXYRate, -1) ' No Ack
                        End If

                    End If
                    ' Send the acknowledge only if needed
                    If bAck Then
                        ' The acknowledgement is tried twice; only the second failure is returned
                        ' to the caller.
                        eResults = Acknowledge()
                        If eResults <> ProberError.None Then
                            eResults = Acknowledge() ' Send it again
                            If eResults <> ProberError.None Then
                                MoveZDistance = eResults
                                Exit Function
                            End If
                        End If
                    End If

            End Select


            MoveZDistance = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Move Z Distance Error: " & ex.Message
            MoveZDistance = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Reads the Z position into dZLocation. Access3 and HF read the encoder, NMC types read the
    ''' motor step count, and both keep that raw integer; only the serial path converts to microns.
    ''' ProberDH2 leaves dZLocation as passed.
    ''' </summary>
    Public Function QueryZ(ByRef dZLocation As Double, Optional ByVal bUseCorrectionDelay As Boolean = False) As ProberError
        Dim s As String = ""
        Dim eResults As ProberError
        Dim iLocation As Integer

        Try
            If Not gbInit Then
                QueryZ = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

                    ' bUseCorrectionDelay picks miCorrectQueryDelay over miQueryDelay; a failed
                    ' delay aborts the query with QueryInvalid before any position is read.
                    If bUseCorrectionDelay Then
                        Dim e As ProberController.clsProberController.ErrorCode
                        e = pcProber.ControllerDelay(miCorrectQueryDelay)
                        If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    Else
                        Dim e As ProberController.clsProberController.ErrorCode
                        e = pcProber.ControllerDelay(miQueryDelay)
                        If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    End If

                    Dim e1 As ProberController.clsProberController.ErrorCode
                    ' Z motor filled in, -1 and 0 in the remaining argument pairs; the encoder
                    ' count comes back through iLocation.
                    e1 = pcProber.EncoderQuery(miZMotor, iLocation, -1, 0, -1, 0, -1, 0)
                    If e1 <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e1) : Return ProberError.QueryInvalid
                    dZLocation = iLocation

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                    If bUseCorrectionDelay Then
                        Dim e As ProberController.clsProberController.ErrorCode
                        e = pcProber.ControllerDelay(miCorrectQueryDelay)
                        If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    Else
                        Dim e As ProberController.clsProberController.ErrorCode
                        e = pcProber.ControllerDelay(miQueryDelay)
                        If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    End If

                    Dim e1 As ProberController.clsProberController.ErrorCode
                    ' Same delay rule as above, but the position comes from MotorSteps instead of
                    ' EncoderQuery.
                    e1 = pcProber.MotorSteps(miZMotor, iLocation, False, -1, 0, False, -1, 0, False, -1, 0, False)
                    If e1 <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e1) : Return ProberError.QueryInvalid
                    dZLocation = iLocation


                Case ProberType.ProberDH2

                Case Else

                    If bUseCorrectionDelay Then
                        If miCorrectQueryDelay > 0 Then Thread.Sleep(miCorrectQueryDelay)
                    Else
                        If miQueryDelay > 0 Then Thread.Sleep(miQueryDelay)
                    End If

                    ' Emptying the buffer first makes the six characters read below belong to this
                    ' query and not to an earlier reply.
                    ClearSerialReadBuffer()

                    eResults = SendSerialCommand("!QL" & miZMotor)
                    If eResults <> ProberError.None Then
                        QueryZ = eResults
                        Exit Function
                    End If

                    ' Expects six characters with a 2000 timeout; a failed read falls to the
                    ' single retry in the Else branch.
                    eResults = RecieveSerialData(6, s, 2000)
                    If eResults = ProberError.None Then
                        Try
                            ' Right keeps the last six characters, so extra leading characters in
                            ' the reply are dropped; the "&H" prefix makes CDbl parse them as hex.
                            ' Non-hex text throws and returns QueryInvalid with the raw reply
                            ' saved in gLastErrorInfo.
                            dZLocation = CDbl("&H" & Right(s, 6))
                        Catch exVal As Exception
                            gLastErrorInfo = "Z[" & s & "][&H" & Right(s, 6) & "]"
                            QueryZ = ProberError.QueryInvalid
                            Exit Function
                        End Try
                        ' The six hex digits hold a 24-bit two's-complement count: values above
                        ' 8388607 are negative. Example: FFFFFE is 16777214, giving -(16777215 -
                        ' 16777214 + 1) = -2; 000010 stays 16.
                        If dZLocation > 8388607 Then
                            dZLocation = -(16777215 - dZLocation + 1)
                        Else
                            dZLocation = dZLocation
                        End If
                    Else

                        ' On a failed read the buffer is cleared again and the same query and
                        ' parse are repeated once.
                        ClearSerialReadBuffer()

                        eResults = SendSerialCommand("!QL" & miZMotor)
                        If eResults <> ProberError.None Then
                            QueryZ = eResults
                            Exit Function
                        End If

                        eResults = RecieveSerialData(6, s, 2000)
                        If eResults = ProberError.None Then
                            Try
                                dZLocation = CDbl("&H" & Right(s, 6))
                            Catch exVal As Exception
                                gLastErrorInfo = "Z[" & s & "][&H" & Right(s, 6) & "]"
                                QueryZ = ProberError.QueryInvalid
                                Exit Function
                            End Try
                            If dZLocation > 8388607 Then
                                dZLocation = -(16777215 - dZLocation + 1)
                            Else
                                dZLocation = dZLocation
                            End If
                        Else
                            ' After two failed reads dZLocation is set to 0 and the read error is
                            ' returned, so callers must check the result before using the value.
                            dZLocation = 0
                            QueryZ = eResults
                            Exit Function
                        End If
                    End If

                    ' Reached only when one of the two reads parsed; the signed step count is
                    ' converted to microns with the True flag.
                    dZLocation = StepsToMicrons(dZLocation, mdZResolutionFactor, True)

            End Select


            QueryZ = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Query Z Error: " & ex.Message
            QueryZ = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Library types ask pcProber for the version, HF and DH2 with the third flag True and the
    ''' others with False. Serial types send "!QV" with the Z motor number and format a
    ''' four-character reply as two decimal parts joined by a dot.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String) As ProberError
        Dim s As String = ""
        Dim eResults As ProberError
        Try

            ' Get new return
            If Not gbInit Then
                QueryVersion = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber


                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberAccess2NMC
                    Dim e As ProberController.clsProberController.ErrorCode
                    e = pcProber.QueryVersion(sVersion, True, False)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                Case ProberType.ProberAccessHF, ProberType.ProberDH2
                    Dim e As ProberController.clsProberController.ErrorCode
                    e = pcProber.QueryVersion(sVersion, True, True)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                Case Else

                    ClearSerialReadBuffer()

                    eResults = SendSerialCommand("!QV" & miZMotor)
                    If eResults <> ProberError.None Then
                        QueryVersion = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(4, s, 2000)
                    If eResults = ProberError.None Then
                        ' Example: reply "0312" gives Val("03") = 3 and Val("12") = 12, so "3.12".
                        ' A reply shorter than four characters makes Substring throw, which is
                        ' returned as SoftwareError.
                        sVersion = Val(s.Substring(0, 2)).ToString & "." & Val(s.Substring(2, 2)).ToString
                    Else

                        ' The retry clears the buffer, sends a second query and reads four
                        ' characters, formatting them the same way; a second failure is returned
                        ' and sVersion is left as passed.
                        ClearSerialReadBuffer()

                        eResults = SendSerialCommand("!QV" & miZMotor)
                        If eResults <> ProberError.None Then
                            QueryVersion = eResults
                            Exit Function
                        End If

                        eResults = RecieveSerialData(4, s, 2000)
                        If eResults = ProberError.None Then
                            sVersion = Val(s.Substring(0, 2)).ToString & "." & Val(s.Substring(2, 2)).ToString
                        Else
                            QueryVersion = eResults
                            Exit Function
                        End If
                    End If

            End Select

            QueryVersion = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Query Version Error: " & ex.Message
            QueryVersion = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Only the library-backed types are handled; any other type leaves sModel unchanged and still
    ''' returns None.
    ''' </summary>
    Public Function QueryModel(ByRef sModel As String) As ProberError

        Try

            ' Get new return
            If Not gbInit Then
                QueryModel = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Dim e As ProberController.clsProberController.ErrorCode
                    e = pcProber.QueryModel(sModel)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

            End Select

            QueryModel = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Query Version Error: " & ex.Message
            QueryModel = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Stops or resets the controller. THP runs the serial sequence on the current controller and
    ''' again on controller "1", serial Access types run it once, and library types call Abort.
    ''' </summary>
    Public Function Reset() As ProberError

        Dim s As String
        Dim eResults As ProberError

        Try

            If Not gbInit Then
                Reset = ProberError.NotInit
                Exit Function
            End If


            Select Case ptProber

                Case ProberType.ProberTHP

                    ' THP sequence: send "PX0 ", wait 5000 ms, clear the buffer, send "AK~ " and
                    ' read three characters. The read's result is replaced on the next line, so
                    ' only sends and controller switches decide the outcome.
                    s = "PX0 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        Reset = eResults
                        Exit Function
                    End If

                    Thread.Sleep(miMoveLimitTolerance)

                    ClearSerialReadBuffer()

                    eResults = SendSerialCommand("AK~ ")
                    If eResults <> ProberError.None Then
                        Reset = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(3, s, 2000)
                    eResults = SetMotorController("1")
                    If eResults <> ProberError.None Then
                        ' Once controller "1" is selected, every failure exit switches back to "0"
                        ' before returning, and the success path ends on "0" as well.
                        SetMotorController("0")
                        Reset = eResults
                        Exit Function
                    End If

                    s = "PX0 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetMotorController("0")
                        Reset = eResults
                        Exit Function
                    End If

                    Thread.Sleep(miMoveLimitTolerance)

                    ClearSerialReadBuffer()

                    eResults = SendSerialCommand("AK~ ")
                    If eResults <> ProberError.None Then
                        SetMotorController("0")
                        Reset = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(3, s, 2000)
                    eResults = SetMotorController("0")
                    If eResults <> ProberError.None Then
                        Reset = eResults
                        Exit Function
                    End If

                ' Same send, wait and clear steps as THP, on one controller only, reading a single
                ' character whose result is not checked.
                Case ProberType.ProberAccess, ProberType.ProberCustom, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin

                    s = "PX0 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        Reset = eResults
                        Exit Function
                    End If

                    Thread.Sleep(miMoveLimitTolerance)

                    ClearSerialReadBuffer()

                    eResults = SendSerialCommand("AK~ ")
                    If eResults <> ProberError.None Then
                        Reset = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(1, s, 2000)

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    Dim e As ProberController.clsProberController.ErrorCode
                    ' Any non-zero code from Abort returns QueryInvalid after HarwareErrorText
                    ' records it.
                    e = pcProber.Abort
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

            End Select

            Reset = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Reset Error: " & ex.Message
            Reset = ProberError.SoftwareError
        End Try

    End Function


#End Region

#Region " Calibration "

    ''' <summary>
    ''' Writes calibration text to the controller. Serial types send sInfo as a space-padded quoted
    ''' string and, for most types, a save command; NMC types instead write a serial number and nine
    ''' numeric fields parsed from sInfo2. Access3 and HF write nothing.
    ''' </summary>
    Public Function SetCalibrationSettings(ByVal sSecure As String, ByRef sInfo As String, Optional ByRef sInfo2 As String = "") As ProberError
        Dim s As String = ""
        Dim eResults As ProberError
        Dim sa() As String

        Try
            ' sSecure must match a fixed literal; this check comes before gbInit, so a wrong key
            ' returns Calibration even when the prober is not initialised.
            If sSecure <> "MFGRV1" Then SetCalibrationSettings = ProberError.Calibration : Exit Function

            If Not gbInit Then
                SetCalibrationSettings = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP
                    ' THP writes sInfo on controller "0" and sInfo2 on controller "1", each
                    ' followed by "SAV 1 " and a one-character reply with a 10000 timeout, and
                    ' ends on controller "0".
                    eResults = SetMotorController("0")
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    s = "PL1 OSS """
                    ' sInfo is ByRef, so the caller gets the padded text back. PadRight only
                    ' lengthens: 100 characters gain 20 spaces, while 150 characters are sent
                    ' whole.
                    sInfo = sInfo.PadRight(120)
                    s = s & sInfo & """"
                    s = s & " ."

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    ClearSerialReadBuffer()

                    s = "SAV 1 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    ' Waits for the one-character reply to the save command; a missing reply stops
                    ' the method before the second controller is touched.
                    eResults = RecieveSerialData(1, s, 10000)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    eResults = SetMotorController("1")
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    s = "PL1 OSS """
                    sInfo2 = sInfo2.PadRight(120)
                    s = s & sInfo2 & """"
                    s = s & " ."

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        ' From here on every failure switches back to controller "0" before
                        ' returning, matching the final switch at the end of the branch.
                        SetMotorController("0")
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    ClearSerialReadBuffer()

                    s = "SAV 1 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetMotorController("0")
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(1, s, 10000)
                    If eResults <> ProberError.None Then
                        SetMotorController("0")
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    SetMotorController("0")

                Case ProberType.ProberAccess


                    ' ProberAccess sends "MUC MUD " and then the text padded to 80, with no save
                    ' command and no reply read, unlike the USB branch below.
                    s = "MUC MUD "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    s = "PL1 OSS """
                    sInfo = sInfo.PadRight(80)
                    s = s & sInfo & """"
                    s = s & " ."

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If


                Case ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin


                    ' Same as ProberAccess, then "SAV 1 " is sent and one reply character is
                    ' awaited with a 10000 timeout.
                    s = "MUC MUD "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    s = "PL1 OSS """
                    sInfo = sInfo.PadRight(80)
                    s = s & sInfo & """"
                    s = s & " ."

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    ClearSerialReadBuffer()

                    s = "SAV 1 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(1, s, 10000)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If


                Case ProberType.ProberCustom

                    ' For the serial number in constMicroSystemsEngPCI1 the "MUC MUD " prefix is
                    ' skipped and "MPC " then "MPD " are sent after the text instead of the save;
                    ' every other serial number follows the USB sequence.
                    Select Case msSerialNumber
                        Case constMicroSystemsEngPCI1

                        Case Else
                            s = "MUC MUD "

                            eResults = SendSerialCommand(s)
                            If eResults <> ProberError.None Then
                                SetCalibrationSettings = eResults
                                Exit Function
                            End If
                    End Select

                    s = "PL1 OSS """
                    sInfo = sInfo.PadRight(80)
                    s = s & sInfo & """"
                    s = s & " ."

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationSettings = eResults
                        Exit Function
                    End If

                    Select Case msSerialNumber
                        Case constMicroSystemsEngPCI1
                            eResults = SendSerialCommand("MPC ")
                            If eResults <> ProberError.None Then
                                SetCalibrationSettings = eResults
                                Exit Function
                            End If

                            eResults = SendSerialCommand("MPD ")
                            If eResults <> ProberError.None Then
                                SetCalibrationSettings = eResults
                                Exit Function
                            End If

                        Case Else
                            ClearSerialReadBuffer()

                            s = "SAV 1 "

                            eResults = SendSerialCommand(s)
                            If eResults <> ProberError.None Then
                                SetCalibrationSettings = eResults
                                Exit Function
                            End If

                            eResults = RecieveSerialData(1, s, 10000)
                            If eResults <> ProberError.None Then
                                SetCalibrationSettings = eResults
                                Exit Function
                            End If

                    End Select

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                    ' sInfo2 must split on "|" into exactly 12 fields; any other count, including
                    ' the default empty string (one field), leaves the Select with nothing written
                    ' and returns None.
                    sa = sInfo2.Split("|")
                    If sa.Length() <> 12 Then
                        Exit Select
                    End If

                    Dim e As ProberController.clsProberController.ErrorCode

                    'Serial Number
                    e = pcProber.WriteSerialNumber(sInfo)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                    ' Set Resolution
                    e = pcProber.EncoderResolution(miXMotor, Val(sa(0)), miYMotor, Val(sa(1)), miZMotor, Val(sa(2)), -1, 0)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                    ' Set Home
                    e = pcProber.HomeBack(miXMotor, Val(sa(4)), miYMotor, Val(sa(5)), miZMotor, Val(sa(6)), -1, 0)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                    ' Set Resolution
                    e = pcProber.MotorResolution(miXMotor, Val(sa(8)), False)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    e = pcProber.MotorResolution(miYMotor, Val(sa(9)), False)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid
                    e = pcProber.MotorResolution(miZMotor, Val(sa(10)), False)
                    If e <> ProberController.clsProberController.ErrorCode.NoError Then HarwareErrorText(e) : Return ProberError.QueryInvalid

                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

            End Select


            SetCalibrationSettings = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Calibration Settings Error: " & ex.Message
            SetCalibrationSettings = ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Only ProberTHP writes anything: it builds a location number from slot, head, position and
    ''' axis, sends the padded text and the save in one command, and waits for a one-character
    ''' reply. NMC, Access3 and HF return None with nothing sent.
    ''' </summary>
    Public Function SetCalibrationPointOffsets(ByVal sSecure As String, ByVal iSlot As Integer, ByVal iHead As Integer, ByVal iPos As Integer, ByVal iXY As Integer, ByVal sInfo As String) As ProberError

        Dim s As String
        Dim i As Integer
        Dim eResults As ProberError

        s = ""

        Try
            If sSecure <> "MFGRV1" Then SetCalibrationPointOffsets = ProberError.Calibration : Exit Function

            If Not gbInit Then
                SetCalibrationPointOffsets = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' Example: slot 1, head 1, pos 2, XY 1 gives 16 + 8 + 4 + 1 + 10 = 39, so
                    ' "PL39 OSS". Numbers stay distinct only while iXY is 0 or 1, iPos is 0 to 3
                    ' and iHead is 0 or 1; outside that, two inputs can share a location.
                    i = iSlot * 16 + iHead * 8 + iPos * 2 + iXY + 10
                    s = "PL" & i.ToString & " OSS"""
                    ' sInfo is ByVal here, so the 200-character padding is not seen by the caller;
                    ' longer text is sent whole.
                    sInfo = sInfo.PadRight(200)
                    s = s & sInfo & """"
                    ' The text and ". SAV1 " travel in one command, so a single one-character
                    ' reply with a 10000 timeout confirms the whole write.
                    s = s & ". SAV1 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationPointOffsets = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(1, s, 10000)
                    If eResults <> ProberError.None Then
                        SetCalibrationPointOffsets = eResults
                        Exit Function
                    End If

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

            End Select

            SetCalibrationPointOffsets = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Calibration Point Offsets Error: " & ex.Message
            SetCalibrationPointOffsets = ProberError.SoftwareError
        End Try

    End Function
    ''' <summary>
    ''' For ProberTHP only, selects controller iController and writes sInfo padded to 240 characters
    ''' into location iLocation with the save in the same command. The controller is not switched
    ''' back afterward, so later serial commands go to iController.
    ''' </summary>
    Public Function SetCalibrationLocation(ByVal sSecure As String, ByVal iController As Integer, ByVal iLocation As Integer, ByVal sInfo As String) As ProberError

        Dim s As String
        Dim eResults As ProberError

        s = ""

        Try
            If sSecure <> "MFGRV1" Then SetCalibrationLocation = ProberError.Calibration : Exit Function

            If Not gbInit Then
                SetCalibrationLocation = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    SetMotorController(iController.ToString)

                    ' Example: iLocation 5 gives "PL5 OSS" followed by the quoted text and ". SAV1
                    ' ".
                    s = "PL" & iLocation.ToString & " OSS"""
                    sInfo = sInfo.PadRight(240)
                    s = s & sInfo & """"
                    s = s & ". SAV1 "

                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        SetCalibrationLocation = eResults
                        Exit Function
                    End If

                    eResults = RecieveSerialData(1, s, 10000)
                    If eResults <> ProberError.None Then
                        SetCalibrationLocation = eResults
                        Exit Function
                    End If

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

            End Select

            SetCalibrationLocation = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Calibration Point Offsets Error: " & ex.Message
            SetCalibrationLocation = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' For ProberTHP only, selects controller iController, sends "PX" with the location number and
    ''' a trailing quote, and reads the reply into sInfo. Other types return None without sending
    ''' anything.
    ''' </summary>
    Public Function GetCalibrationLocation(ByVal sSecure As String, ByVal iController As Integer, ByVal iLocation As Integer, ByRef sInfo As String) As ProberError

        Dim s As String
        Dim eResults As ProberError

        Try
            If sSecure <> "MFGRV1" Then GetCalibrationLocation = ProberError.Calibration : Exit Function
            If Not gbInit Then
                GetCalibrationLocation = ProberError.NotInit
                Exit Function
            End If

            Select Case ptProber

                Case ProberType.ProberTHP

                    ' sInfo is cleared before the read so that only this reply lands in it.
                    sInfo = ""
                    SetMotorController(iController.ToString)
                    s = "PX" & iLocation.ToString & """"
                    eResults = SendSerialCommand(s)
                    If eResults <> ProberError.None Then
                        GetCalibrationLocation = eResults
                        Exit Function
                    End If

                    ' A length of -1 is passed instead of a fixed count, with the same 10000
                    ' timeout as the writes; a failed read returns its error directly.
                    eResults = RecieveSerialData(-1, sInfo, 10000)
                    If eResults <> ProberError.None Then
                        GetCalibrationLocation = eResults
                        Exit Function
                    End If

                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC

                Case ProberType.ProberAccess3, ProberType.ProberAccessHF

            End Select
            GetCalibrationLocation = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Calibration Point Offsets Error: " & ex.Message
            GetCalibrationLocation = ProberError.SoftwareError
        End Try

    End Function

#End Region

End Class
