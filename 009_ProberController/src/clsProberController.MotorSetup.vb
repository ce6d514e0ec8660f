Imports System.IO.Ports
Imports LibUsbDotNet
Imports LibUsbDotNet.Main

Partial Public Class clsProberController

    ''' <summary>
    ''' Builds one text line from a list of error codes by passing each code through ErrorMessage
    ''' and joining the results inside a bracketed prefix. For example, two codes give "Prober
    ''' Controller Errors [first message|second message]" and a single code gives "Prober Controller
    ''' Errors [message]". A Nothing array throws on Length, so it ends in the Catch below.
    ''' </summary>
    Public Function ParseErrors(ByVal ecaErrorCodes() As ErrorCode) As String
        Try
            Dim LoopCount As Integer

            ' An empty array skips both bracket steps and the loop, so the result stays this empty
            ' string.
            ParseErrors = ""

            If (ecaErrorCodes.Length > 0) Then
                ParseErrors = "Prober Controller Errors ["
            End If

            For LoopCount = 0 To ecaErrorCodes.Length - 1
                ParseErrors = ParseErrors & ErrorMessage(ecaErrorCodes(LoopCount))
                ' The bar goes after every message except the last. With three codes, LoopCount 0
                ' and 1 each add a bar and LoopCount 2 adds none, so three messages are split by
                ' two bars.
                If (LoopCount <> ecaErrorCodes.Length - 1) Then
                    ParseErrors = ParseErrors & "|"
                End If
            Next LoopCount

            If (ecaErrorCodes.Length > 0) Then
                ParseErrors = ParseErrors & "]"
            End If

        Catch ex As Exception
            ' Like every Catch in these methods, this keeps only the newest exception in
            ' geLastException, replacing any earlier one, and turns the failure into a return
            ' value instead of letting it propagate.
            geLastException = ex
            ParseErrors = ErrorCode.Exception.ToString()
        End Try
    End Function

    ''' <summary>
    ''' Sends a single controller-level delay command. It returns MessageOk without talking to the
    ''' prober when the delay is not positive, and otherwise returns whatever ProcessCommand
    ''' reports.
    ''' </summary>
    Public Function ControllerDelay(ByVal iMilliseconds As Integer) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim sIndex As String
        Dim sDelay As String = "X"

        Try
            ' Preset so that a skipped send still reports success.
            ecErrorCode = ErrorCode.MessageOk

            ' Zero or a negative delay sends nothing. A caller can't use this method to send a
            ' zero delay.
            If (iMilliseconds > 0) Then
                sIndex = "0"
                sDelay = iMilliseconds.ToString

                ' The delay is addressed with index "0" and group "C" rather than the motor
                ' indexes "1" and "2" used elsewhere, and it fills only the first value slot. For
                ' example, 250 ms sends the value "250" with the other three slots as empty
                ' strings.
                ecErrorCode = ProcessCommand(sIndex, "C", "D", sDelay, "", "", "", gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            End If

            ControllerDelay = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            ControllerDelay = ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets up to three timeouts as separate commands, in a fixed order: the prober timeout on
    ''' index "0", then the first motor timeout on index "1", then the optional second one on index
    ''' "2". Any value that is not positive is skipped. Each later command is sent only while every
    ''' earlier one has returned MessageOk. The result is the code of the last command sent, or
    ''' MessageOk if none was sent. Leaving iMotorTimeout2 at its default of -1 means index "2" is
    ''' never sent.
    ''' </summary>
    Public Function ControllerTimeOuts(ByVal iProberTimeout As Integer, ByVal iMotorTimeout1 As Integer, Optional ByVal iMotorTimeout2 As Integer = -1) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim sIndex As String
        Dim sMotor1 As String = "X"
        Dim sMotor2 As String = "X"
        Dim sMotor3 As String = "X"
        Dim sMotor4 As String = "X"

        Try
            ecErrorCode = ErrorCode.MessageOk

            ' The two branches send the same motor-timeout commands. The first branch sends the
            ' prober timeout first and only goes on if it succeeded. The second branch starts
            ' directly with the motor timeouts.
            If (iProberTimeout > 0) Then
                sIndex = "0"
                sMotor1 = iProberTimeout.ToString

                ' The prober timeout uses only the first slot and leaves the other three empty.
                ' The motor commands below instead fill all four slots.
                ecErrorCode = ProcessCommand(sIndex, "C", "TO", sMotor1, "", "", "", gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                If (ecErrorCode = ErrorCode.MessageOk) Then
                    ' One motor timeout value is copied into all four slots of index "1". For
                    ' example, iMotorTimeout1 = 1000 sends "1000" four times, giving every motor
                    ' on that index the same timeout.
                    If (iMotorTimeout1 > 0) Then
                        sIndex = "1"
                        sMotor1 = iMotorTimeout1.ToString
                        sMotor2 = iMotorTimeout1.ToString
                        sMotor3 = iMotorTimeout1.ToString
                        sMotor4 = iMotorTimeout1.ToString

                        ecErrorCode = ProcessCommand(sIndex, "C", "TO", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                    End If
                    ' If iMotorTimeout1 was skipped, ecErrorCode still holds the prober command's
                    ' result here. That result was MessageOk to reach this point, so index "2" can
                    ' still be sent without index "1". For example, (500, 0, 2000) sends index "0"
                    ' and then index "2".
                    If ((ecErrorCode = ErrorCode.MessageOk) AndAlso (iMotorTimeout2 > 0)) Then
                        sIndex = "2"
                        sMotor1 = iMotorTimeout2.ToString
                        sMotor2 = iMotorTimeout2.ToString
                        sMotor3 = iMotorTimeout2.ToString
                        sMotor4 = iMotorTimeout2.ToString

                        ecErrorCode = ProcessCommand(sIndex, "C", "TO", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                    End If
                End If

            Else
                ' With no prober timeout, ecErrorCode is still the MessageOk preset. So each
                ' motor-timeout command in this branch runs on its own positive check, and index
                ' "2" is gated only by the index "1" result.
                If (iMotorTimeout1 > 0) Then
                    sIndex = "1"
                    sMotor1 = iMotorTimeout1.ToString
                    sMotor2 = iMotorTimeout1.ToString
                    sMotor3 = iMotorTimeout1.ToString
                    sMotor4 = iMotorTimeout1.ToString

                    ecErrorCode = ProcessCommand(sIndex, "C", "TO", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                End If
                If ((ecErrorCode = ErrorCode.MessageOk) AndAlso (iMotorTimeout2 > 0)) Then
                    sIndex = "2"
                    sMotor1 = iMotorTimeout2.ToString
                    sMotor2 = iMotorTimeout2.ToString
                    sMotor3 = iMotorTimeout2.ToString
                    sMotor4 = iMotorTimeout2.ToString

                    ecErrorCode = ProcessCommand(sIndex, "C", "TO", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                End If
            End If

            ' Returns the code of the last command sent, not a summary of all of them. A failure
            ' on a later step is reported, and earlier commands have already been sent by then.
            ControllerTimeOuts = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            ControllerTimeOuts = ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Switches one motor, numbered 0 to 7, on or off. It sends a single "E" command in which only
    ''' that motor's slot holds "Y" or "N" and the other three slots stay "X".
    ''' </summary>
    Public Function MotorPower(ByVal iMotorNumber As Integer, ByVal bEnable As Boolean) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim sIndex As String
        Dim sMotor1 As String = "X"
        Dim sMotor2 As String = "X"
        Dim sMotor3 As String = "X"
        Dim sMotor4 As String = "X"

        Try
            ' Motors 0 to 3 go to index "1" and motors 4 to 7 go to index "2". The slot is the
            ' motor number modulo 4, plus one. For example, motor 6 gives index "2" and sMotor3,
            ' so the values sent are "X","X","Y","X" when enabling it. Every method below that
            ' takes a motor number uses this same mapping.
            Select Case iMotorNumber
                Case 0
                    sIndex = "1"
                    If (bEnable = True) Then
                        sMotor1 = "Y"
                    Else
                        sMotor1 = "N"
                    End If
                Case 1
                    sIndex = "1"
                    If (bEnable = True) Then
                        sMotor2 = "Y"
                    Else
                        sMotor2 = "N"
                    End If
                Case 2
                    sIndex = "1"
                    If (bEnable = True) Then
                        sMotor3 = "Y"
                    Else
                        sMotor3 = "N"
                    End If
                Case 3
                    sIndex = "1"
                    If (bEnable = True) Then
                        sMotor4 = "Y"
                    Else
                        sMotor4 = "N"
                    End If
                Case 4
                    sIndex = "2"
                    If (bEnable = True) Then
                        sMotor1 = "Y"
                    Else
                        sMotor1 = "N"
                    End If
                Case 5
                    sIndex = "2"
                    If (bEnable = True) Then
                        sMotor2 = "Y"
                    Else
                        sMotor2 = "N"
                    End If
                Case 6
                    sIndex = "2"
                    If (bEnable = True) Then
                        sMotor3 = "Y"
                    Else
                        sMotor3 = "N"
                    End If
                Case 7
                    sIndex = "2"
                    If (bEnable = True) Then
                        sMotor4 = "Y"
                    Else
                        sMotor4 = "N"
                    End If
                ' Any other motor number returns CommandInvalid without sending anything. This
                ' also ensures sIndex is always assigned before the ProcessCommand call.
                Case Else
                    MotorPower = ErrorCode.CommandInvalid
                    Exit Function

            End Select

            ' Only one command is sent, so the result is exactly what ProcessCommand returns for
            ' it.
            ecErrorCode = ProcessCommand(sIndex, "M", "E", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)

            MotorPower = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            MotorPower = ErrorCode.Exception
        End Try

    End Function


    ''' <summary>
    ''' Sets five rate values for one motor by sending five commands on that motor's index, in a
    ''' fixed order: "RL", "RH", "HR", "CR", then "CRL". The chain stops at the first result that is
    ''' not MessageOk and returns that code. Any commands already sent before the failure stay sent.
    ''' Motor numbers outside 0 to 7 return CommandInvalid and send nothing.
    ''' </summary>
    Public Function MotorRate(ByVal iMotorNumber As Integer, ByVal iRateLow As Integer, ByVal iRateHigh As Integer, ByVal iHomeRate As Integer, ByVal iCorrectionRate As Integer, ByVal iLowCorrectionRate As Integer) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim sIndex As String

        ' Each rate has four slot variables, one per motor on the chosen index. Every slot that
        ' the chosen motor does not use stays "X" in every command.
        Dim sRateLow1 As String = "X"
        Dim sRateLow2 As String = "X"
        Dim sRateLow3 As String = "X"
        Dim sRateLow4 As String = "X"

        Dim sRateHigh1 As String = "X"
        Dim sRateHigh2 As String = "X"
        Dim sRateHigh3 As String = "X"
        Dim sRateHigh4 As String = "X"

        Dim sHomeRate1 As String = "X"
        Dim sHomeRate2 As String = "X"
        Dim sHomeRate3 As String = "X"
        Dim sHomeRate4 As String = "X"

        Dim sCorrectionRate1 As String = "X"
        Dim sCorrectionRate2 As String = "X"
        Dim sCorrectionRate3 As String = "X"
        Dim sCorrectionRate4 As String = "X"

        Dim sLowCorrectionRate1 As String = "X"
        Dim sLowCorrectionRate2 As String = "X"
        Dim sLowCorrectionRate3 As String = "X"
        Dim sLowCorrectionRate4 As String = "X"

        Try
            Select Case iMotorNumber
                Case 0
                    sIndex = "1"
                    ' Only a positive rate replaces the motor's "X". A zero or negative rate
                    ' leaves "X" in its slot, but the command for that rate is still sent. For
                    ' example, motor 6 with iRateLow = 200 and iRateHigh = 0 sends "RL" with
                    ' "X","X","200","X" and then "RH" with all four slots "X".
                    If (iRateLow > 0) Then sRateLow1 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh1 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate1 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate1 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate1 = iLowCorrectionRate.ToString
                Case 1
                    sIndex = "1"
                    If (iRateLow > 0) Then sRateLow2 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh2 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate2 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate2 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate2 = iLowCorrectionRate.ToString
                Case 2
                    sIndex = "1"
                    If (iRateLow > 0) Then sRateLow3 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh3 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate3 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate3 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate3 = iLowCorrectionRate.ToString
                Case 3
                    sIndex = "1"
                    If (iRateLow > 0) Then sRateLow4 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh4 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate4 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate4 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate4 = iLowCorrectionRate.ToString
                Case 4
                    sIndex = "2"
                    If (iRateLow > 0) Then sRateLow1 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh1 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate1 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate1 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate1 = iLowCorrectionRate.ToString
                Case 5
                    sIndex = "2"
                    If (iRateLow > 0) Then sRateLow2 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh2 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate2 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate2 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate2 = iLowCorrectionRate.ToString
                Case 6
                    sIndex = "2"
                    If (iRateLow > 0) Then sRateLow3 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh3 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate3 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate3 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate3 = iLowCorrectionRate.ToString
                Case 7
                    sIndex = "2"
                    If (iRateLow > 0) Then sRateLow4 = iRateLow.ToString
                    If (iRateHigh > 0) Then sRateHigh4 = iRateHigh.ToString
                    If (iHomeRate > 0) Then sHomeRate4 = iHomeRate.ToString
                    If (iCorrectionRate > 0) Then sCorrectionRate4 = iCorrectionRate.ToString
                    If (iLowCorrectionRate > 0) Then sLowCorrectionRate4 = iLowCorrectionRate.ToString
                Case Else
                    MotorRate = ErrorCode.CommandInvalid
                    Exit Function

            End Select

            ' The order of these nested checks sets both which commands reach the controller and
            ' which code is returned. If "HR" fails, for example, "RL" and "RH" have been sent,
            ' "CR" and "CRL" are not, and the "HR" error is returned.
            ecErrorCode = ProcessCommand(sIndex, "M", "RL", sRateLow1, sRateLow2, sRateLow3, sRateLow4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            If (ecErrorCode = ErrorCode.MessageOk) Then
                ecErrorCode = ProcessCommand(sIndex, "M", "RH", sRateHigh1, sRateHigh2, sRateHigh3, sRateHigh4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                If (ecErrorCode = ErrorCode.MessageOk) Then
                    ecErrorCode = ProcessCommand(sIndex, "M", "HR", sHomeRate1, sHomeRate2, sHomeRate3, sHomeRate4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                    If (ecErrorCode = ErrorCode.MessageOk) Then
                        ecErrorCode = ProcessCommand(sIndex, "M", "CR", sCorrectionRate1, sCorrectionRate2, sCorrectionRate3, sCorrectionRate4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                        If (ecErrorCode = ErrorCode.MessageOk) Then
                            ecErrorCode = ProcessCommand(sIndex, "M", "CRL", sLowCorrectionRate1, sLowCorrectionRate2, sLowCorrectionRate3, sLowCorrectionRate4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                        End If
                    End If
                End If
            End If

            MotorRate = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            MotorRate = ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets polarity and ramp time for one motor by sending a "P" command and then a "T" command on
    ''' the motor's index. "T" is sent only if "P" returned MessageOk. Unlike MotorRate, both values
    ''' are always written into the motor's slot.
    ''' </summary>
    Public Function MotorConfig(ByVal iMotorNumber As Integer, ByVal bPolarity As Boolean, ByVal iRampTime As Integer) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim sIndex As String
        Dim sPolarity1 As String = "X"
        Dim sPolarity2 As String = "X"
        Dim sPolarity3 As String = "X"
        Dim sPolarity4 As String = "X"
        Dim sRampTime1 As String = "X"
        Dim sRampTime2 As String = "X"
        Dim sRampTime3 As String = "X"
        Dim sRampTime4 As String = "X"

        Try
            Select Case iMotorNumber
                Case 0
                    sIndex = "1"
                    ' The Boolean is sent as "Y" for True and "N" for False, the same encoding
                    ' MotorPower uses.
                    If (bPolarity = True) Then
                        sPolarity1 = "Y"
                    Else
                        sPolarity1 = "N"
                    End If
                    ' The ramp time is written with no range check, so zero or a negative value is
                    ' sent as its text. For example, -5 becomes "-5" in the motor's slot instead
                    ' of "X".
                    sRampTime1 = iRampTime.ToString
                Case 1
                    sIndex = "1"
                    If (bPolarity = True) Then
                        sPolarity2 = "Y"
                    Else
                        sPolarity2 = "N"
                    End If
                    sRampTime2 = iRampTime.ToString
                Case 2
                    sIndex = "1"
                    If (bPolarity = True) Then
                        sPolarity3 = "Y"
                    Else
                        sPolarity3 = "N"
                    End If
                    sRampTime3 = iRampTime.ToString
                Case 3
                    sIndex = "1"
                    If (bPolarity = True) Then
                        sPolarity4 = "Y"
                    Else
                        sPolarity4 = "N"
                    End If
                    sRampTime4 = iRampTime.ToString
                Case 4
                    sIndex = "2"
                    If (bPolarity = True) Then
                        sPolarity1 = "Y"
                    Else
                        sPolarity1 = "N"
                    End If
                    sRampTime1 = iRampTime.ToString
                Case 5
                    sIndex = "2"
                    If (bPolarity = True) Then
                        sPolarity2 = "Y"
                    Else
                        sPolarity2 = "N"
                    End If
                    sRampTime2 = iRampTime.ToString
                Case 6
                    sIndex = "2"
                    If (bPolarity = True) Then
                        sPolarity3 = "Y"
                    Else
                        sPolarity3 = "N"
                    End If
                    sRampTime3 = iRampTime.ToString
                Case 7
                    sIndex = "2"
                    If (bPolarity = True) Then
                        sPolarity4 = "Y"
                    Else
                        sPolarity4 = "N"
                    End If
                    sRampTime4 = iRampTime.ToString
                Case Else
                    MotorConfig = ErrorCode.CommandInvalid
                    Exit Function

            End Select

            ' Polarity goes first. A failure there returns that code and no ramp time is sent.
            ecErrorCode = ProcessCommand(sIndex, "M", "P", sPolarity1, sPolarity2, sPolarity3, sPolarity4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            If (ecErrorCode = ErrorCode.MessageOk) Then
                ecErrorCode = ProcessCommand(sIndex, "M", "T", sRampTime1, sRampTime2, sRampTime3, sRampTime4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            End If

            MotorConfig = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            MotorConfig = ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sends three correction settings for one motor, on the motor's index, in a fixed order: "CX"
    ''' for distance, "CT" for ramp time, then "COF" for offset. Each step runs only if the one
    ''' before it returned MessageOk. All three values are written as given, with no positive check,
    ''' so zero and negative values reach the controller as text.
    ''' </summary>
    Public Function MotorCorrectionConfig(ByVal iMotorNumber As Integer, ByVal iDistance As Integer, ByVal iRampTime As Integer, ByVal iOffset As Integer) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim sIndex As String

        Dim sDistance1 As String = "X"
        Dim sDistance2 As String = "X"
        Dim sDistance3 As String = "X"
        Dim sDistance4 As String = "X"

        Dim sRampTime1 As String = "X"
        Dim sRampTime2 As String = "X"
        Dim sRampTime3 As String = "X"
        Dim sRampTime4 As String = "X"

        Dim sOffset1 As String = "X"
        Dim sOffset2 As String = "X"
        Dim sOffset3 As String = "X"
        Dim sOffset4 As String = "X"

        Try
            Select Case iMotorNumber
                Case 0
                    sIndex = "1"
                    ' For example, motor 2 with distance 40, ramp 10 and offset -15 uses index
                    ' "1", slot 3, and sends "X","X","40","X", then "X","X","10","X", then
                    ' "X","X","-15","X".
                    sDistance1 = iDistance.ToString
                    sRampTime1 = iRampTime.ToString
                    sOffset1 = iOffset.ToString
                Case 1
                    sIndex = "1"
                    sDistance2 = iDistance.ToString
                    sRampTime2 = iRampTime.ToString
                    sOffset2 = iOffset.ToString
                Case 2
                    sIndex = "1"
                    sDistance3 = iDistance.ToString
                    sRampTime3 = iRampTime.ToString
                    sOffset3 = iOffset.ToString
                Case 3
                    sIndex = "1"
                    sDistance4 = iDistance.ToString
                    sRampTime4 = iRampTime.ToString
                    sOffset4 = iOffset.ToString
                Case 4
                    sIndex = "2"
                    sDistance1 = iDistance.ToString
                    sRampTime1 = iRampTime.ToString
                    sOffset1 = iOffset.ToString
                Case 5
                    sIndex = "2"
                    sDistance2 = iDistance.ToString
                    sRampTime2 = iRampTime.ToString
                    sOffset2 = iOffset.ToString
                Case 6
                    sIndex = "2"
                    sDistance3 = iDistance.ToString
                    sRampTime3 = iRampTime.ToString
                    sOffset3 = iOffset.ToString
                Case 7
                    sIndex = "2"
                    sDistance4 = iDistance.ToString
                    sRampTime4 = iRampTime.ToString
                    sOffset4 = iOffset.ToString
                ' Out-of-range motor numbers return before any of the three commands is sent.
                Case Else
                    MotorCorrectionConfig = ErrorCode.CommandInvalid
                    Exit Function
            End Select

            ' The returned code is from the first command that failed, or from "COF" if all three
            ' succeeded.
            ecErrorCode = ProcessCommand(sIndex, "M", "CX", sDistance1, sDistance2, sDistance3, sDistance4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            If (ecErrorCode = ErrorCode.MessageOk) Then
                ecErrorCode = ProcessCommand(sIndex, "M", "CT", sRampTime1, sRampTime2, sRampTime3, sRampTime4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                If (ecErrorCode = ErrorCode.MessageOk) Then
                    ecErrorCode = ProcessCommand(sIndex, "M", "COF", sOffset1, sOffset2, sOffset3, sOffset4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
                End If
            End If

            MotorCorrectionConfig = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            MotorCorrectionConfig = ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sets one motor's step size and angle flag by sending "SS" and then "A" on the motor's index.
    ''' "A" is sent only after "SS" returned MessageOk.
    ''' </summary>
    Public Function MotorResolution(ByVal iMotorNumber As Integer, ByVal iStepSize As Integer, ByVal bStepAngle As Boolean) As ErrorCode
        Dim baMessage() As Byte = Nothing
        Dim baaResponseFromProber As List(Of Byte()) = Nothing
        Dim ecErrorCode As ErrorCode
        Dim saErrorParams() As ErrorCode = Nothing
        Dim sIndex As String

        Dim sStepSize1 As String = "X"
        Dim sStepSize2 As String = "X"
        Dim sStepSize3 As String = "X"
        Dim sStepSize4 As String = "X"

        Dim sAngle1 As String = "X"
        Dim sAngle2 As String = "X"
        Dim sAngle3 As String = "X"
        Dim sAngle4 As String = "X"

        Try
            Select Case iMotorNumber
                Case 0
                    sIndex = "1"
                    ' Here zero counts as a valid step size and is sent as "0". Only a negative
                    ' value leaves "X", which differs from the strictly positive check in
                    ' MotorRate. For example, -1 sends "SS" with all four slots "X", while 0 sends
                    ' "0" in the motor's slot.
                    If (iStepSize >= 0) Then sStepSize1 = iStepSize.ToString
                    ' The angle flag is always written as "Y" or "N", so "A" always carries a
                    ' value for the chosen motor even when the step size was left as "X".
                    If (bStepAngle = True) Then
                        sAngle1 = "Y"
                    Else
                        sAngle1 = "N"
                    End If
                Case 1
                    sIndex = "1"
                    If (iStepSize >= 0) Then sStepSize2 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle2 = "Y"
                    Else
                        sAngle2 = "N"
                    End If
                Case 2
                    sIndex = "1"
                    If (iStepSize >= 0) Then sStepSize3 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle3 = "Y"
                    Else
                        sAngle3 = "N"
                    End If
                Case 3
                    sIndex = "1"
                    If (iStepSize >= 0) Then sStepSize4 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle4 = "Y"
                    Else
                        sAngle4 = "N"
                    End If
                Case 4
                    sIndex = "2"
                    If (iStepSize >= 0) Then sStepSize1 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle1 = "Y"
                    Else
                        sAngle1 = "N"
                    End If
                Case 5
                    sIndex = "2"
                    If (iStepSize >= 0) Then sStepSize2 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle2 = "Y"
                    Else
                        sAngle2 = "N"
                    End If
                Case 6
                    sIndex = "2"
                    If (iStepSize >= 0) Then sStepSize3 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle3 = "Y"
                    Else
                        sAngle3 = "N"
                    End If
                Case 7
                    sIndex = "2"
                    If (iStepSize >= 0) Then sStepSize4 = iStepSize.ToString
                    If (bStepAngle = True) Then
                        sAngle4 = "Y"
                    Else
                        sAngle4 = "N"
                    End If
                Case Else
                    MotorResolution = ErrorCode.CommandInvalid
                    Exit Function
            End Select

            ' A failed step-size command returns its code without sending the angle flag.
            ' Otherwise the result of "A" is returned.
            ecErrorCode = ProcessCommand(sIndex, "M", "SS", sStepSize1, sStepSize2, sStepSize3, sStepSize4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            If (ecErrorCode = ErrorCode.MessageOk) Then
                ecErrorCode = ProcessCommand(sIndex, "M", "A", sAngle1, sAngle2, sAngle3, sAngle4, gWriteTimeout, gReadTimeout, baaResponseFromProber, saErrorParams)
            End If

            MotorResolution = ecErrorCode

        Catch ex As Exception
            geLastException = ex
            MotorResolution = ErrorCode.Exception
        End Try
    End Function


End Class
