Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Math
Imports LibUsbDotNet
Imports LibUsbDotNet.Main
Partial Public Class clsProberController
    ' variable declarations
    ''' <summary>
    ''' Reads the four speed rates of one motor with four queries in a fixed order: RL, RH, HR and
    ''' CR, each sent with "M" and "?". Each reply carries up to four ASCII fields, one per motor
    ''' position on the addressed controller, and each is parsed into its own array. The selected
    ''' motor's slot is copied to the ByRef outputs only after all four replies came back MessageOk.
    ''' If any query fails, the chain stops, that code is returned, and the outputs keep what the
    ''' caller passed in.
    ''' </summary>
    Public Function QueryMotorRates(ByVal iMotor As Integer, ByRef iLowRate As Integer, ByRef iHighRate As Integer, ByRef iHomeRate As Integer, ByRef iCorrectionRate As Integer) As ErrorCode

        ' Each array is declared with upper bound 3, so it holds four Integers at indices 0 to 3,
        ' all starting at zero. A reply field that is missing or empty therefore reads back as 0,
        ' never as a value from an earlier call.
        Dim bCorrectionArray(3), bHomeArray(3), bHighArray(3), bLowArray(3) As Integer

        Dim bBufOut() As Byte = Nothing
        Dim eBuffer As ErrorCode
        Dim eErr() As ErrorCode = Nothing
        ' lCmdList starts as Nothing, and the same variable is handed to all four ProcessCommand
        ' calls. Each reply's fields are copied into their own array before the next call is made
        ' with this variable.
        Dim lCmdList As List(Of Byte()) = Nothing
        ' sTemp holds the controller identifier passed as the first argument of every query in
        ' this method. It is decided once, so all four queries go to the same controller.
        Dim sTemp As String = ""

        Try
            ' Only the upper bound is tested, so motors below 4 go to controller "1", including
            ' any negative number, and everything else goes to "2". Example: iMotor 2 gives "1",
            ' iMotor 6 gives "2", and iMotor 9 also gives "2".
            If (iMotor < 4) Then
                sTemp = "1" 'controller 1
            Else
                sTemp = "2" 'controller 2
            End If

            ' The Lowspeed values were requested with "?M RL" and the answer was 4 Integers or up to 16 Bytes. 4 for iMotor1
            ' 4 for Imotor 2, 4 for iMotor3 and 4 for iMotor4. If the Motor is not selected, the four bytes will be empty
            ' and the result is zero. This ist easy handle 
            eBuffer = ProcessCommand(sTemp, "M", "RL", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)
            ' The four queries are nested, and each one is sent only when the previous one
            ' returned MessageOk. The first failure ends the chain and falls through to the final
            ' Return carrying that failing code.
            If (eBuffer = ErrorCode.MessageOk) Then
                ' The reply list may be Nothing or shorter than four entries. Each slot is guarded
                ' by a Count check and a null-or-empty check, so an unfilled slot simply keeps its
                ' zero.
                If lCmdList IsNot Nothing Then
                    If lCmdList.Count > 0 Then
                        If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                            ' Val reads the ASCII field as a number, ignoring blanks and stopping
                            ' at the first character it cannot use. CInt then rounds to the
                            ' nearest Integer, with halves going to the even neighbour. Example:
                            ' "250" gives 250, "12.5" gives 12, "13.5" gives 14, and a field
                            ' without leading digits gives 0. A value beyond Integer range makes
                            ' CInt throw, which ends in the Catch with ErrorCode.Exception.
                            bLowArray(0) = CInt(Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))) ' LowRateArray for iMotor1
                        End If
                    End If
                    If lCmdList.Count > 1 Then
                        If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                            ' Slot 1 is the second motor position of the addressed controller. It
                            ' is later read for iMotor 1 on controller "1" and for iMotor 5 on
                            ' controller "2".
                            bLowArray(1) = CInt(Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))) 'LowRateArray for iMotor2
                        End If
                    End If
                    If lCmdList.Count > 2 Then
                        If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                            ' Slot 2 serves iMotor 2 or iMotor 6, depending on which controller
                            ' sTemp chose.
                            bLowArray(2) = CInt(Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))) 'LowRateArray for iMotor3
                        End If
                    End If
                    If lCmdList.Count > 3 Then
                        If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                            ' Slot 3 is the last field used. Any fields beyond the fourth in a
                            ' reply are never read.
                            bLowArray(3) = CInt(Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))) 'LowRateArray for iMotor4
                        End If
                    End If
                End If

                ' The Highspeed rates will be queried with "?M RH" and the result contains again for Integers or up to 16 Bytes for all four Motors.
                ' In this case the values will be stored into the highspeed array.
                eBuffer = ProcessCommand(sTemp, "M", "RH", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)
                ' The high-rate query reuses the controller string and the result variable. It is
                ' reached only when the low-rate reply was MessageOk, so bLowArray is already
                ' complete at this point.
                If (eBuffer = ErrorCode.MessageOk) Then
                    If lCmdList IsNot Nothing Then
                        If lCmdList.Count > 0 Then
                            If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                ' The parse works the same as for the low rates, but each reply
                                ' stands on its own. A motor can end up with a nonzero low rate
                                ' and a zero high rate when only the high-rate field came back
                                ' empty.
                                bHighArray(0) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(0)))) 'HighAarray for iMotor1
                            End If
                        End If
                        If lCmdList.Count > 1 Then
                            If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                ' Slot 1 of the high-rate reply pairs with slot 1 of the low-rate
                                ' reply, so both describe the same motor position.
                                bHighArray(1) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(1)))) 'HighAarray for iMotor2
                            End If
                        End If
                        If lCmdList.Count > 2 Then
                            If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                ' Slot 2 is guarded the same way, so a two-field reply leaves this
                                ' entry at zero.
                                bHighArray(2) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(2)))) 'HighAarray for iMotor3
                            End If
                        End If
                        If lCmdList.Count > 3 Then
                            If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                ' Slot 3 of the high-rate reply is the fourth motor position on
                                ' the controller.
                                bHighArray(3) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(3)))) 'HighAarray for iMotor4
                            End If
                        End If
                    End If

                    'The Homerates will be queried with "?M HR". The Result will be stored in the arrayHomeRate
                    eBuffer = ProcessCommand(sTemp, "M", "HR", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)
                    ' The home-rate query is the third in the chain and is sent only after both
                    ' the low-rate and high-rate replies succeeded.
                    If (eBuffer = ErrorCode.MessageOk) Then
                        If lCmdList IsNot Nothing Then
                            If lCmdList.Count > 0 Then
                                If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                    ' Slot 0 of the home-rate reply is the first motor position,
                                    ' read for iMotor 0 or iMotor 4.
                                    bHomeArray(0) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(0)))) 'HomeArray for iMotor1
                                End If
                            End If
                            If lCmdList.Count > 1 Then
                                If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                    ' The same Val and CInt conversion applies, so the rounding
                                    ' and overflow behaviour noted for the low rates holds here as
                                    ' well.
                                    bHomeArray(1) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(1)))) 'HomeArray for iMotor2
                                End If
                            End If
                            If lCmdList.Count > 2 Then
                                If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                    ' An empty field leaves this home rate at zero, not at a value
                                    ' from the previous reply, because each array has its own
                                    ' zeroed storage.
                                    bHomeArray(2) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(2)))) 'HomeArray for iMotor3
                                End If
                            End If
                            If lCmdList.Count > 3 Then
                                If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                    ' Slot 3 completes bHomeArray before the last query is sent.
                                    bHomeArray(3) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(3)))) 'HomeArray for iMotor4
                                End If
                            End If
                        End If

                        'The Correctionrates will be queried with "?M CR"  and the results will be stored in the Array CorrectionArray 
                        eBuffer = ProcessCommand(sTemp, "M", "CR", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)
                        ' The correction-rate reply is the last of the four. The copy into the
                        ' ByRef outputs happens only inside this branch, so the outputs are
                        ' written only when all four queries succeed and this last list is not
                        ' Nothing.
                        If (eBuffer = ErrorCode.MessageOk) Then
                            If lCmdList IsNot Nothing Then
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        ' Slot 0 of the correction-rate reply is read for iMotor 0
                                        ' or iMotor 4.
                                        bCorrectionArray(0) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(0)))) 'CorrectionArray for iMotor1
                                    End If
                                End If
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        ' Slot 1 of the correction-rate reply is read for iMotor 1
                                        ' or iMotor 5.
                                        bCorrectionArray(1) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(1)))) 'CorrectionArray for iMotor2
                                    End If
                                End If
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        ' Slot 2 of the correction-rate reply is read for iMotor 2
                                        ' or iMotor 6.
                                        bCorrectionArray(2) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(2)))) 'correctionArray for iMotor3
                                    End If
                                End If
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        ' Slot 3 is the last correction field parsed. After it,
                                        ' all four arrays are complete and the motor's column can
                                        ' be picked out.
                                        bCorrectionArray(3) = CInt(Val(Text.Encoding.ASCII.GetString(lCmdList(3)))) 'CorrectionArray for iMotor4
                                    End If
                                End If

                                'Now take the values of the selected motor from the Arrays
                                Select Case iMotor
                                    ' The slot is the motor's position on its controller: cases 0
                                    ' to 3 read slots 0 to 3, and cases 4 to 7 read the same slots
                                    ' because their arrays were filled from controller "2".
                                    ' Example: for iMotor 5, a low-rate reply of
                                    ' "120","800","40","10" gives iLowRate 800.
                                    Case 0
                                        iLowRate = bLowArray(0)
                                        iHighRate = bHighArray(0)
                                        iHomeRate = bHomeArray(0)
                                        iCorrectionRate = bCorrectionArray(0)
                                    ' All four outputs come from the same index, so they always
                                    ' describe one motor position, never a mix of positions.
                                    Case 1
                                        iLowRate = bLowArray(1)
                                        iHighRate = bHighArray(1)
                                        iHomeRate = bHomeArray(1)
                                        iCorrectionRate = bCorrectionArray(1)
                                    ' Position 2 on controller "1".
                                    Case 2
                                        iLowRate = bLowArray(2)
                                        iHighRate = bHighArray(2)
                                        iHomeRate = bHomeArray(2)
                                        iCorrectionRate = bCorrectionArray(2)
                                    ' Position 3 on controller "1", the last motor that sTemp
                                    ' sends to "1".
                                    Case 3
                                        iLowRate = bLowArray(3)
                                        iHighRate = bHighArray(3)
                                        iHomeRate = bHomeArray(3)
                                        iCorrectionRate = bCorrectionArray(3)
                                    ' iMotor 4 is the first motor on controller "2", so it reads
                                    ' index 0 of arrays that were filled from that controller's
                                    ' reply.
                                    Case 4
                                        iLowRate = bLowArray(0)
                                        iHighRate = bHighArray(0)
                                        iHomeRate = bHomeArray(0)
                                        iCorrectionRate = bCorrectionArray(0)
                                    ' iMotor 5 reads index 1 of controller "2"'s reply.
                                    Case 5
                                        iLowRate = bLowArray(1)
                                        iHighRate = bHighArray(1)
                                        iHomeRate = bHomeArray(1)
                                        iCorrectionRate = bCorrectionArray(1)
                                    ' iMotor 6 reads index 2 of controller "2"'s reply.
                                    Case 6
                                        iLowRate = bLowArray(2)
                                        iHighRate = bHighArray(2)
                                        iHomeRate = bHomeArray(2)
                                        iCorrectionRate = bCorrectionArray(2)
                                    ' There is no Case Else. An iMotor outside 0 to 7 still has
                                    ' all four queries sent, but it leaves the four outputs as the
                                    ' caller passed them while the method returns MessageOk.
                                    Case 7
                                        iLowRate = bLowArray(3)
                                        iHighRate = bHighArray(3)
                                        iHomeRate = bHomeArray(3)
                                        iCorrectionRate = bCorrectionArray(3)
                                End Select 'End SelectCase iMotor
                            End If 'End If lCMDList not empty
                        End If
                    End If
                End If
            End If

            ' eBuffer holds the result of the last ProcessCommand that ran. That is MessageOk
            ' after a full chain, or otherwise the code of the first query that failed.
            Return eBuffer 'If no value is found eBuffer ist not equal MessageOK

        Catch e As Exception
            ' geLastException keeps the caught exception so a caller can inspect it after an
            ' Exception result. The methods here assign it only in their Catch blocks, so a later
            ' successful call does not clear it.
            geLastException = e
            Return (ErrorCode.Exception)
        End Try
    End Function
    ' *===================================================================================
    ' |
    ' |    Name: EncoderQueryResolution
    ' |
    ' |    Description: Query encoder resolution for up to 4 motors.
    ' |
    ' |    Parameters:
    ' |              iMotor1 - [0-7] = Motor number. -1 = None.
    ' |              dResolution1 - Motor 1's resolution.
    ' |              iMotor2 - [0-7]  = Motor number. -1 = None.
    ' |              dResolution2 - Motor 2's resolution.
    ' |              iMotor3 - [0-7]  = Motor number. -1 = None.
    ' |              dResolution3 - Motor 3's resolution.
    ' |              iMotor4 - [0-7]  = Motor number. -1 = None.
    ' |              dResolution4 - Motor 4's resolution.
    ' |              
    ' *===================================================================================
    Public Function EncoderQueryResolution(ByVal iMotor1 As Integer, ByRef dResolution1 As Double, Optional ByVal iMotor2 As Integer = -1, Optional ByRef dResolution2 As Double = 0, Optional ByVal iMotor3 As Integer = -1, Optional ByRef dResolution3 As Double = 0, Optional ByVal iMotor4 As Integer = -1, Optional ByRef dResolution4 As Double = 0) As ErrorCode

        Dim bBufOut() As Byte = Nothing
        Dim eBuffer As ErrorCode
        Dim eErr() As ErrorCode = Nothing
        Dim lCmdList As List(Of Byte()) = Nothing
        Dim sController As String = ""
        Dim sCmd As String = "?"
        Dim sMotorA As String = "X"
        Dim sMotorB As String = "X"
        Dim sMotorC As String = "X"

        ' GetController picks the controller that owns the listed motors and puts its result code
        ' in eBuffer. One query then fetches the values for all four motor positions of that
        ' controller. Each requested ByRef output is filled from its motor's slot, in the order
        ' motor 1, 2, 3, 4. Because of that order, an unknown motor number in a later position
        ' returns CommandInvalid after the earlier outputs have already been written.
        Try
            ' figure out which controller has the motor(s)
            eBuffer = GetController(iMotor1, iMotor2, iMotor3, iMotor4, sController)

            ' build query encoder resolution command
            If (sController <> "") And eBuffer = ErrorCode.MessageOk Then
                ' The query is sent only when GetController supplied a controller string and
                ' passed every motor. When it did not, the GetController code in eBuffer is what
                ' gets returned. One "E" "R"
                ' "?" reply answers all four positions, so up to four motors cost a single round
                ' trip. This call replaces the GetController code in eBuffer.
                eBuffer = ProcessCommand(sController, "E", "R", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)

                ' parse resolution values
                If eBuffer = ErrorCode.MessageOk Then
                    ' If the reply list is Nothing, all parsing is skipped and MessageOk is
                    ' returned with every output unchanged.
                    If lCmdList IsNot Nothing AndAlso lCmdList IsNot Nothing Then
                        ' parse out motor1 value
                        Select Case iMotor1
                            ' -1 marks an unused position. The optional iMotor2 to iMotor4 default
                            ' to it, so a one-motor call passes through the later Select blocks
                            ' without touching dResolution2 to dResolution4.
                            Case Is = -1
                                ' skip it
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                ' ObjectiveMotor reads reply slot 0. Val returns a Double, so
                                ' fractional resolutions keep their decimals. Val always treats a
                                ' period as the decimal point, whatever the machine's culture.
                                ' Example: "0.25" gives 0.25, and a field without leading digits
                                ' gives 0.
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' SadZMotor reads slot 1, the second field of the reply.
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' PlatenZMotor reads slot 2. If the reply has only two fields, the
                            ' Count test leaves dResolution1 as the caller passed it.
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' SadLinearZMotor reads slot 3, the last field of the reply.
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            ' AfEncoderZMotor reads slot 0, the same slot as ObjectiveMotor. The
                            ' reply has only four slots, so this second group of four names reuses
                            ' slots 0 to 3 in the same order.
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' AlsZMotor shares slot 1 with SadZMotor.
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' MicroscopeZMotor shares slot 2 with PlatenZMotor.
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' OpLiftMotor shares slot 3 with SadLinearZMotor.
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            ' Any other number, including one that matches no eMotorType member,
                            ' returns CommandInvalid at once. The query has already been sent by
                            ' then, and the remaining motors are not parsed.
                            Case Else
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor2 value
                        Select Case iMotor2
                            ' Motor 2 uses the same slot mapping as motor 1; only the output
                            ' variable differs. Two positions may name the same motor, and nothing
                            ' here rejects that, so both outputs then receive the same slot value.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                ' ObjectiveMotor in the second position still reads slot 0,
                                ' whichever position it was passed in.
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' SadZMotor reads slot 1 for the second output.
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' PlatenZMotor reads slot 2 for the second output.
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' SadLinearZMotor reads slot 3 for the second output.
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            ' AfEncoderZMotor reads slot 0 for the second output.
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' AlsZMotor reads slot 1 for the second output.
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' MicroscopeZMotor reads slot 2 for the second output.
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' OpLiftMotor reads slot 3 for the second output.
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' Reaching this return leaves dResolution1 already set while
                                ' dResolution2 to dResolution4 stay untouched.
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor3 value
                        Select Case iMotor3
                            ' Motor 3 is parsed only after motors 1 and 2 passed their Select
                            ' blocks without returning.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        ' Like every resolution field, this is assigned only when
                                        ' the field is present and non-empty.
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' An invalid third motor returns CommandInvalid with the first two
                                ' resolutions already written.
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor4 value
                        Select Case iMotor4
                            ' Motor 4 is the last position. Once it is handled, the method returns
                            ' the MessageOk code from ProcessCommand.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        ' An empty field in the reply leaves dResolution4 at the
                                        ' caller's value, not at zero, because this method has no
                                        ' zeroed arrays of its own.
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dResolution4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' Only an invalid fourth motor reaches this return, so at that
                                ' point the first three outputs may all hold fresh values.
                                Return (ErrorCode.CommandInvalid)
                        End Select
                    End If
                End If
            End If
            ' This is MessageOk after parsing, ProcessCommand's failure code, or GetController's
            ' own code when no controller string came back.
            Return (eBuffer)
        Catch e As Exception
            ' Any exception raised by the calls above becomes ErrorCode.Exception. The exception
            ' object is kept for later inspection, and any outputs already assigned keep their new
            ' values.
            geLastException = e
            Return (ErrorCode.Exception)
        End Try
    End Function
    ' *===================================================================================
    ' |
    ' |    Name: QueryStepSize
    ' |
    ' |    Description: Queries the number of microsteps that make one logical step.
    ' |
    ' |    Parameters:
    ' |              iMotor1 - [0-7] = Motor number. -1 = None.
    ' |              dStepSize1 - StepSize for motor1.
    ' |              iMotor2 - [0-7] = Motor number. -1 = None.
    ' |              dStepSize2 - StepSize for motor2.
    ' |              iMotor3 - [0-7] = Motor number. -1 = None.
    ' |              dStepSize3 - StepSize for motor3.
    ' |              iMotor4 - [0-7] = Motor number. -1 = None.
    ' |              dStepSize4 - StepSize for motor4.
    ' |             
    ' |
    ' *===================================================================================
    Public Function QueryStepSize(ByVal iMotor1 As Integer, ByRef dStepSize1 As Double, Optional ByVal iMotor2 As Integer = -1, Optional ByRef dStepSize2 As Double = 0, Optional ByVal iMotor3 As Integer = -1, Optional ByRef dStepSize3 As Double = 0, Optional ByVal iMotor4 As Integer = -1, Optional ByRef dStepSize4 As Double = 0) As ErrorCode
        Dim bBufOut() As Byte = Nothing
        Dim eBuffer As ErrorCode
        Dim eErr() As ErrorCode = Nothing
        Dim lCmdList As List(Of Byte()) = Nothing
        Dim sController As String = ""
        Dim sCmd As String = "?"
        Dim sMotorA As String = "X"
        Dim sMotorB As String = "X"
        Dim sMotorC As String = "X"

        ' Queries the step size the same way as the encoder resolution, with the "M" "SS" "?"
        ' command. GetController picks the controller, a single reply holds one field per motor
        ' position, and each requested motor reads its slot. Motors in the first group of names
        ' map to slots 0 to 3, and the second group reuses those slots. Parsing runs in order from
        ' motor 1 to motor 4 and stops at the first unknown motor number.
        Try
            ' determine controller number
            eBuffer = GetController(iMotor1, iMotor2, iMotor3, iMotor4, sController)

            ' build QueryStepSize command
            If (sController <> "") And eBuffer = ErrorCode.MessageOk Then
                ' The query is sent only when GetController supplied a controller string and
                ' passed every motor. Otherwise its result code, still in eBuffer, is returned
                ' unchanged.
                eBuffer = ProcessCommand(sController, "M", "SS", "?", "", "", "", gWriteTimeout, gReadTimeout, lCmdList, eErr)

                ' parse step size values
                If eBuffer = ErrorCode.MessageOk Then
                    ' A Nothing reply list skips all parsing, so the step-size outputs keep the
                    ' caller's values even though MessageOk is returned.
                    If lCmdList IsNot Nothing AndAlso lCmdList IsNot Nothing Then
                        ' parse out motor1 value
                        Select Case iMotor1
                            ' A -1 position is passed over without touching its output.
                            Case Is = -1
                                ' skip it
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                ' Step sizes are parsed with Val into Doubles, so a field such as
                                ' "2.5" keeps its fraction instead of being rounded.
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' SadZMotor reads slot 1 of the step-size reply.
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' Example: with iMotor1 = PlatenZMotor and a reply of
                            ' "4","16","8","2", dStepSize1 becomes 8.
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' SadLinearZMotor reads slot 3, the last field; a shorter reply leaves
                            ' dStepSize1 unchanged.
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            ' AfEncoderZMotor reads slot 0, the same field as ObjectiveMotor.
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            ' AlsZMotor reads slot 1, shared with SadZMotor.
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            ' MicroscopeZMotor reads slot 2, shared with PlatenZMotor.
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            ' OpLiftMotor reads slot 3, shared with SadLinearZMotor.
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize1 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' An unmatched first motor returns before any step-size output is
                                ' written.
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor2 value
                        Select Case iMotor2
                            ' The second position follows the same mapping. The same motor named
                            ' twice fills both outputs from one slot.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        ' Example: with iMotor2 = AfEncoderZMotor and the reply
                                        ' "4","16","8","2", dStepSize2 becomes 4.
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize2 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' An unmatched second motor returns CommandInvalid with dStepSize1
                                ' already assigned.
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor3 value
                        Select Case iMotor3
                            ' The third position is reached only when the first two were -1 or
                            ' valid motors.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize3 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' An unmatched third motor returns CommandInvalid with the first
                                ' two step sizes already assigned.
                                Return (ErrorCode.CommandInvalid)
                        End Select

                        ' parse out motor4 value
                        Select Case iMotor4
                            ' The fourth position is parsed last. After it, eBuffer still holds
                            ' MessageOk from ProcessCommand.
                            Case Is = -1
                                ' skip cause not there
                            Case Is = clsProberController.eMotorType.ObjectiveMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        ' As in the other positions, a present but empty field
                                        ' leaves the caller's value in place.
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.PlatenZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.SadLinearZMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AfEncoderZMotor
                                If lCmdList.Count > 0 Then
                                    If lCmdList(0) IsNot Nothing AndAlso lCmdList(0).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(0)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.AlsZMotor
                                If lCmdList.Count > 1 Then
                                    If lCmdList(1) IsNot Nothing AndAlso lCmdList(1).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(1)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.MicroscopeZMotor
                                If lCmdList.Count > 2 Then
                                    If lCmdList(2) IsNot Nothing AndAlso lCmdList(2).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(2)))
                                    End If
                                End If
                            Case Is = clsProberController.eMotorType.OpLiftMotor
                                If lCmdList.Count > 3 Then
                                    If lCmdList(3) IsNot Nothing AndAlso lCmdList(3).Length > 0 Then
                                        dStepSize4 = Val(System.Text.Encoding.ASCII.GetString(lCmdList(3)))
                                    End If
                                End If
                            Case Else
                                ' Reached only for an unmatched fourth motor, so the first three
                                ' outputs may already be written.
                                Return (ErrorCode.CommandInvalid)
                        End Select
                    End If
                End If
            End If
            ' This is MessageOk after parsing, ProcessCommand's failure code, or the GetController
            ' code when no controller was found.
            Return (eBuffer)
        Catch e As Exception
            ' Any exception raised during the call becomes ErrorCode.Exception and is kept in
            ' geLastException.
            geLastException = e
            Return (ErrorCode.Exception)
        End Try
    End Function
    ' *===================================================================================
    ' |
    ' |    Name: DigitalOutput
    ' |
    ' |    Description: Turns on and off the digital output bits.
    ' |
    ' |    Parameters:
    ' |              iControllerNumber - [1-2] = Controller number.
    ' |              sDOA -  [X,0,1,2]      X = Don't change.
    ' |                                     0 = Turn off all the bits.
    ' |                                     1 = Turn on all the bits.
    ' |                                     2 = Turn off all the bits, wait, then turn all the bits on.
    ' |              sDOB -  15 '0' or '1' characters or 'X' characters
    ' |              sDOC -  15 '0' or '1' characters or 'X' characters
    ' |              sDOD -  15 '0' or '1' characters or 'X' characters
    ' |              In order for a bit to be changed, the corresponding pattern character must be a '0' or '1'
    ' |              When a bank pattern character is '0', that bit is explicitly turned off.
    ' |              When a bank pattern character is '1', that bit is explicitly turned on.
    ' |              When a bank pattern character is 'X', that bit is not changed.
    ' *===================================================================================
    Public Function DigitalOutput(ByVal iControllerNumber As Integer, ByVal sDOA As String, ByVal sDOB As String,
                                 ByVal sDOC As String, ByVal sDOD As String) As ErrorCode
        Dim bBufOut() As Byte = Nothing
        Dim eBuffer As ErrorCode
        Dim eErr() As ErrorCode = Nothing
        Dim bCmdList As List(Of Byte()) = Nothing
        Dim sTemp As String
        ' Sends one "C" "DCO" command to a single controller, with the four bank patterns as its
        ' arguments. The controller number is checked first, so an invalid number never reaches
        ' ProcessCommand.
        Try
            ' Controller 1 or 2?
            Select Case iControllerNumber
                ' Controller numbers 1 and 2 map to the same identifiers that the query methods
                ' use.
                Case 1
                    sTemp = "1"
                Case 2
                    sTemp = "2"
                ' Any other controller number, such as 0 or 3, returns CommandInvalid before
                ' anything is sent.
                Case Else
                    Return (ErrorCode.CommandInvalid)
            End Select

            ' The four pattern strings are passed exactly as given, with no length or character
            ' check here. Whatever reply lands in bCmdList is not inspected; only the result code
            ' matters.
            eBuffer = ProcessCommand(sTemp, "C", "DCO", sDOA, sDOB, sDOC, sDOD, gWriteTimeout, gReadTimeout, bCmdList, eErr)

            ' The ProcessCommand result is returned directly, so MessageOk means the command
            ' exchange succeeded.
            Return (eBuffer)

        Catch e As Exception
            ' Any exception from ProcessCommand becomes ErrorCode.Exception, and the exception is
            ' kept in geLastException.
            geLastException = e
            Return (ErrorCode.Exception)
        End Try
    End Function

End Class ' End of ClsProberController Class Definition
