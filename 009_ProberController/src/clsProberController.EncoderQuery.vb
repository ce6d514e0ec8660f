Imports System.IO.Ports
Imports LibUsbDotNet
Imports LibUsbDotNet.Main

Partial Public Class clsProberController

#Region " Private Member Data "
    ' When an exception gets thrown in one of the public Function calls, this
    ' information is set to the exception that was thrown.

    ' Adjustable timeouts for Write and Reads to the USB device.
#End Region

#Region " Public USB Functions "
    '--------------------------------------------------------------------------------
    ' Encoder Commands
    '--------------------------------------------------------------------------------
    Public Function EncoderQuery(ByVal iMotor1 As Integer, ByRef iPosition1 As Integer, Optional ByVal iMotor2 As Integer = -1, Optional ByRef iPosition2 As Integer = Nothing, Optional ByVal iMotor3 As Integer = -1, Optional ByRef iPosition3 As Integer = Nothing, Optional ByVal iMotor4 As Integer = -1, Optional ByRef iPosition4 As Integer = Nothing) As ErrorCode
        ' sChannel stays empty only when iMotor1 is -1. In that case the query further down is
        ' skipped and the function returns MessageOk without touching the device or any position.
        Dim sChannel As String = "" ' Motor channel 1 or 2 (if it contains the commas), else the value does not matter.
        Dim sMotor1 As String = "X" ' Motor code to fill into command, or empty.
        Dim sMotor2 As String = "X" ' Motor code to fill into command, or empty.
        Dim sMotor3 As String = "X" ' Motor code to fill into command, or empty.
        Dim sMotor4 As String = "X" ' Motor code to fill into command, or empty.

        Dim aryMessageHeader As Byte() = Nothing
        ' ProcessCommand fills this list from the reply. It is read by slot index 0 to 3, one
        ' entry per motor slot on the queried channel, and each entry holds ASCII text.
        Dim gListMessageData As List(Of Byte()) = Nothing
        ' Per-motor codes from ProcessCommand are collected here, but the query path never reads
        ' them; only the overall code in eErrorCode decides the result.
        Dim gAryErrorCode As ErrorCode() = Nothing
        Dim eErrorCode As ErrorCode

        Try
            ' MessageOk is the starting value, so a call that sends no command (iMotor1 = -1)
            ' still reports success and leaves every position unchanged.
            eErrorCode = ErrorCode.MessageOk

            ' Set sMotor1 according to its passed value.
            Select Case iMotor1
                ' Motors 0 to 3 belong to channel 1 and motors 4 to 7 to channel 2. Within a
                ' channel the reply slot is the motor number modulo 4, so motor 6 uses slot 2.
                Case -1 : sChannel = ""
                Case 0 : sChannel = "1"
                Case 1 : sChannel = "1"
                Case 2 : sChannel = "1"
                Case 3 : sChannel = "1"
                Case 4 : sChannel = "2"
                Case 5 : sChannel = "2"
                Case 6 : sChannel = "2"
                Case 7 : sChannel = "2"
                ' Any motor number outside -1..7 returns CommandInvalid here, before any USB
                ' traffic, and no ByRef position is written.
                Case Else : Return ErrorCode.CommandInvalid ' inavlid reference
            End Select

            ' Verify that sMotor2 is a valid motor with respect to sMotor1's channel, and set accordingly.
            Select Case iMotor2
                ' No need for an update of sMotor1 command letter (already set),
                ' and no motor to be updated either.
                Case -1
                ' The remaining motors must share iMotor1's channel, because one query covers only
                ' one channel. For example, iMotor1 = 2 sets channel "1", and iMotor2 = 5 is then
                ' rejected. When iMotor1 was -1 the channel is empty, so neither test matches, any
                ' value 0 to 7 passes, and still nothing is sent.
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                ' An out-of-range second motor is rejected the same way as the first, again before
                ' anything is sent.
                Case Else : Return ErrorCode.CommandInvalid
            End Select

            ' Verify that sMotor3 is a valid motor with respect to sMotor1/sMotor2's channel, and set accordingly.
            Select Case iMotor3
                ' -1 is the default for an omitted iMotor3, so that slot is simply left out of the
                ' result.
                Case -1
                ' No need for an update of sMotor1 or sMotor2 command letters (already set),
                ' and no motor to be updated either.
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                ' Same range rule as for motors 1 and 2: anything other than -1..7 stops the call
                ' with CommandInvalid.
                Case Else : Return ErrorCode.CommandInvalid
            End Select

            ' Verify that sMotor4 is a valid motor with respect to sMotor1/sMotor2/sMotor3's channel, and set accordingly.
            Select Case iMotor4
                ' -1 is the default for an omitted iMotor4, so nothing is checked or read for it.
                Case -1
                ' No need for an update of sMotor1, sMotor2, or sMotor3 command letters (already set),
                ' and no motor to be updated either.
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid
                ' Once this check passes, every motor given is known to be in -1..7 and on one
                ' channel. Duplicates are allowed: iMotor1 = iMotor3 = 3 is accepted, and both
                ' read slot 3.
                Case Else : Return ErrorCode.CommandInvalid
            End Select

            ' This function needs to set the return value, but will also have
            ' an array of commands after it is called if there is a valid channel.
            If sChannel <> "" Then
                ' One query command ("E", "Q", "?" with empty remaining fields) is sent for the
                ' whole channel. The reply carries all four slots, so up to four motors are served
                ' by a single round trip.
                eErrorCode = Me.ProcessCommand(sChannel, "E", "Q", "?", "", "", "", Me.gWriteTimeout, Me.gReadTimeout, gListMessageData, gAryErrorCode)
                ' Positions are written only on MessageOk with a reply list present. Any other
                ' code from ProcessCommand is returned as is, with the ByRef positions holding
                ' whatever the caller passed in.
                If eErrorCode = ErrorCode.MessageOk AndAlso gListMessageData IsNot Nothing Then
                    ' Valid command and got an answer from the encoder, depending on the Motor#, this is stored in a different value
                    ' The value in the first dat is the iPostion1 variable, second data is iPosition2 and the value in the third
                    ' is iPosition3 and in the fourth is always iPosition4...
                    Select Case iMotor1
                        ' An unused first motor leaves iPosition1 untouched.
                        Case -1
                        ' Each read is guarded three times: the slot must exist in the list, must
                        ' not be Nothing, and must be non-empty. If any guard fails, the output
                        ' keeps its incoming value and no error is reported.
                        Case 0
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    ' Val parses the leading numeric part of the ASCII text and
                                    ' ignores what follows. "1234" gives 1234, "-56 steps" gives
                                    ' -56, and text with no leading number gives 0. CInt then
                                    ' rounds half to even, so "12.5" becomes 12. A value beyond
                                    ' Int32 range throws, which ends in the Catch below.
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 1
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 2
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 3
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        ' Motor 4 is slot 0 of channel 2's reply, so it reads index 0 just as
                        ' motor 0 does on channel 1.
                        Case 4
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 5
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 6
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 7
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition1 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        ' Values outside -1..7 were already returned above, so this branch is not
                        ' reached after the validation.
                        Case Else : Return ErrorCode.CommandInvalid
                    End Select
                    ' The same slot mapping is applied again, this time to iPosition2. If the
                    ' caller omitted this optional ByRef argument, the value written here is not
                    ' seen by the caller.
                    Select Case iMotor2
                        Case -1
                        Case 0
                            ' Motor 0 reads slot 0, guarded by the same count, Nothing and length
                            ' checks as for the first motor.
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 1
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 2
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 3
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        ' Channel 2's motor 4 maps back to slot 0 here as well.
                        Case 4
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 5
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 6
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 7
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition2 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        Case Else : Return ErrorCode.CommandInvalid
                    End Select
                    ' The same mapping again, filling iPosition3 from slot (iMotor3 mod 4).
                    Select Case iMotor3
                        Case -1
                        Case 0
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 1
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 2
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 3
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        ' Motor 4 again shares slot 0 with motor 0, because the slot is relative
                        ' to the channel that was queried.
                        Case 4
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 5
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 6
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 7
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition3 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        Case Else : Return ErrorCode.CommandInvalid
                    End Select
                    ' The last motor follows the identical rule and fills iPosition4 from slot
                    ' (iMotor4 mod 4).
                    Select Case iMotor4
                        Case -1
                        Case 0
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 1
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 2
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 3
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        ' Motor 4 reads slot 0, matching the other three motor blocks.
                        Case 4
                            If gListMessageData.Count > 0 Then
                                If Not gListMessageData(0) Is Nothing Then
                                    If gListMessageData(0).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(0))))
                                End If
                            End If
                        Case 5
                            If gListMessageData.Count > 1 Then
                                If Not gListMessageData(1) Is Nothing Then
                                    If gListMessageData(1).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(1))))
                                End If
                            End If
                        Case 6
                            If gListMessageData.Count > 2 Then
                                If Not gListMessageData(2) Is Nothing Then
                                    If gListMessageData(2).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(2))))
                                End If
                            End If
                        Case 7
                            If gListMessageData.Count > 3 Then
                                If Not gListMessageData(3) Is Nothing Then
                                    If gListMessageData(3).Length > 0 Then _
                                        iPosition4 = CInt(Val(System.Text.Encoding.ASCII.GetString(gListMessageData(3))))
                                End If
                            End If
                        Case Else : Return ErrorCode.CommandInvalid
                    End Select
                End If ' ELSE Unknwon response or doesn't apply to clsProberController
            End If

            ' The return value is either MessageOk from the start, when no channel was set, or the
            ' code ProcessCommand returned.
            Return eErrorCode
        Catch ex As Exception
            ' The exception is only kept for later inspection; the caller sees
            ' ErrorCode.Exception. Any positions written before the throw, for example iPosition1
            ' before a CInt overflow on iPosition2, stay written.
            Me.geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ' Sets the encoder delay, in milliseconds, for a given motor.
    Public Function EncoderDelay(ByVal iMotorNumber As Integer, ByVal iDelay As Integer) As ErrorCode
        ' sChannel has no initializer, but every branch of the Select below either assigns it or
        ' returns, so it is always set before it is read.
        Dim sChannel As String  ' Motor channel 1 or 2 (if it contains the commas), else the value does not matter.
        ' Slots not targeted stay "X" and the chosen one gets the delay as decimal text. For
        ' example, iMotorNumber = 6 and iDelay = 250 give channel "2" with fields "X", "X", "250",
        ' "X".
        Dim sMotor1 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor2 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor3 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor4 As String = "X"  ' Motor code to fill into command, or empty.

        Dim aryMessageHeader As Byte() = Nothing
        ' This list and gAryErrorCode only satisfy ProcessCommand's signature; this function reads
        ' neither of them.
        Dim gListMessageData As List(Of Byte()) = Nothing
        Dim gAryErrorCode As ErrorCode() = Nothing
        Dim CommandResponse As ErrorCode

        Try
            ' Set sMotor1 according to its passed value.
            Select Case iMotorNumber
                ' Unlike EncoderQuery, a -1 motor here ends in CommandInvalid at the Else branch
                ' below, not in MessageOk.
                Case -1 : sChannel = ""
                ' iDelay is not range-checked; a negative delay is sent with its minus sign, e.g.
                ' -5 becomes "-5".
                Case 0 : sChannel = "1" : sMotor1 = iDelay.ToString
                Case 1 : sChannel = "1" : sMotor2 = iDelay.ToString
                Case 2 : sChannel = "1" : sMotor3 = iDelay.ToString
                Case 3 : sChannel = "1" : sMotor4 = iDelay.ToString
                Case 4 : sChannel = "2" : sMotor1 = iDelay.ToString
                Case 5 : sChannel = "2" : sMotor2 = iDelay.ToString
                Case 6 : sChannel = "2" : sMotor3 = iDelay.ToString
                Case 7 : sChannel = "2" : sMotor4 = iDelay.ToString
                ' Motor numbers outside -1..7 return before anything is sent.
                Case Else : Return ErrorCode.CommandInvalid
            End Select

            If sChannel <> "" Then
                ' Sub-command "D" carries the four slot fields, so one call changes exactly one
                ' motor's delay.
                CommandResponse = Me.ProcessCommand(sChannel, "E", "D", sMotor1, sMotor2, sMotor3, sMotor4, Me.gWriteTimeout, Me.gReadTimeout, gListMessageData, gAryErrorCode)
            Else
                ' This branch is reached only for iMotorNumber = -1.
                CommandResponse = ErrorCode.CommandInvalid
            End If
            ' The code from ProcessCommand is passed straight through; no per-motor code is
            ' examined.
            Return CommandResponse
        Catch ex As Exception
            ' Only the last exception is kept, and it replaces any earlier one.
            Me.geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ' Sets the encoder first delay, in milliseconds, for a given motor.
    Public Function EncoderFirstDelay(ByVal iMotorNumber As Integer, ByVal iDelay As Integer) As ErrorCode
        ' Every branch of the Select below assigns sChannel or returns, so it is set before it is
        ' compared.
        Dim sChannel As String  ' Motor channel 1 or 2 (if it contains the commas), else the value does not matter.
        ' As in EncoderDelay, only one slot gets the delay text and the other three stay "X".
        Dim sMotor1 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor2 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor3 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor4 As String = "X"  ' Motor code to fill into command, or empty.

        Dim aryMessageHeader As Byte() = Nothing
        Dim gListMessageData As List(Of Byte()) = Nothing
        Dim gAryErrorCode As ErrorCode() = Nothing
        Dim CommandResponse As ErrorCode

        Try
            ' Set sMotor1 according to its passed value.
            Select Case iMotorNumber
                Case -1 : sChannel = ""
                ' Motor 0 writes slot 1 of channel "1". For example, iDelay = 40 gives fields
                ' "40", "X", "X", "X".
                Case 0 : sChannel = "1" : sMotor1 = iDelay.ToString
                Case 1 : sChannel = "1" : sMotor2 = iDelay.ToString
                Case 2 : sChannel = "1" : sMotor3 = iDelay.ToString
                Case 3 : sChannel = "1" : sMotor4 = iDelay.ToString
                ' Motor 4 uses the same first field as motor 0, but on channel "2".
                Case 4 : sChannel = "2" : sMotor1 = iDelay.ToString
                Case 5 : sChannel = "2" : sMotor2 = iDelay.ToString
                Case 6 : sChannel = "2" : sMotor3 = iDelay.ToString
                Case 7 : sChannel = "2" : sMotor4 = iDelay.ToString
                ' Values outside -1..7 are refused before any device traffic.
                Case Else : Return ErrorCode.CommandInvalid ' invalid reference
            End Select

            If sChannel <> "" Then
                ' This differs from EncoderDelay only in the sub-command "D1"; the channel and
                ' slot layout are the same.
                CommandResponse = Me.ProcessCommand(sChannel, "E", "D1", sMotor1, sMotor2, sMotor3, sMotor4, Me.gWriteTimeout, Me.gReadTimeout, gListMessageData, gAryErrorCode)
            Else
                ' Reached only for iMotorNumber = -1, which this function treats as an invalid
                ' request.
                CommandResponse = ErrorCode.CommandInvalid
            End If
            Return CommandResponse
        Catch ex As Exception
            ' As elsewhere, the exception is saved and ErrorCode.Exception is returned in its
            ' place.
            Me.geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    '--------------------------------------------------------------------------------
    ' Regular Homing
    '--------------------------------------------------------------------------------
    Public Function TravelHome(ByVal bAccuracy As Boolean, ByVal bInit As Boolean, ByVal iMotor1 As Integer, Optional ByVal iMotor2 As Integer = -1, Optional ByVal iMotor3 As Integer = -1, Optional ByVal iMotor4 As Integer = -1) As ErrorCode
        ' sChannel starts empty and is only set by a motor argument other than -1. If all four are
        ' -1, the command is never sent.
        Dim sChannel As String = ""  ' Motor channel 1 or 2 (if it contains the commas), else the value does not matter.
        ' Each slot ends up as "Y" when bInit is True, "N" when it is False, or stays "X" when no
        ' motor targets it.
        Dim sMotor1 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor2 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor3 As String = "X"  ' Motor code to fill into command, or empty.
        Dim sMotor4 As String = "X"  ' Motor code to fill into command, or empty.

        Dim aryMessageHeader As Byte() = Nothing
        Dim gListMessageData As List(Of Byte()) = Nothing
        Dim gAryErrorCode As ErrorCode() = Nothing
        Dim CommandResponse As ErrorCode

        Try
            ' Set sMotor1 according to its passed value.
            Select Case iMotor1
                Case -1 : sChannel = ""
                ' Example: iMotor1 = 5 and iMotor2 = 7 with bInit False give channel "2" and
                ' fields "X", "N", "X", "N".
                Case 0 : sChannel = "1" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 1 : sChannel = "1" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 2 : sChannel = "1" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 3 : sChannel = "1" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                Case 4 : sChannel = "2" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 5 : sChannel = "2" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 6 : sChannel = "2" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 7 : sChannel = "2" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                ' Values outside -1..7 for the first motor return before anything is sent.
                Case Else : Return ErrorCode.CommandInvalid ' invalid reference
            End Select

            ' Verify that sMotor2 is a valid motor with respect to sMotor1's channel, and set accordingly.
            Select Case iMotor2
                ' No need for an update of sMotor1 command letter (already set),
                ' and no motor to be updated either.
                Case -1
                ' Later motors set their own slot and their own channel directly. So iMotor1 = -1
                ' with iMotor2 = 3 still sends a homing command for motor 3 on channel "1".
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                ' Any out-of-range second motor returns CommandInvalid, even if the first motor
                ' was valid.
                Case Else : Return ErrorCode.CommandInvalid ' Invalid reference ... should never occur from external calls.
            End Select

            ' Verify that sMotor3 is a valid motor with respect to sMotor1/sMotor2's channel, and set accordingly.
            Select Case iMotor3
                ' An omitted third motor adds no slot and does not change the channel.
                Case -1
                ' No need for an update of sMotor1 or sMotor2 command letters (already set),
                ' and no motor to be updated either.
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                ' Out-of-range values for the third motor are refused like the others.
                Case Else : Return ErrorCode.CommandInvalid ' Invalid reference ... should never occur from external calls.
            End Select

            ' Verify that sMotor4 is a valid motor with respect to sMotor1/sMotor2/sMotor3's channel, and set accordingly.
            Select Case iMotor4
                ' An omitted fourth motor adds no slot and does not change the channel.
                Case -1
                ' No need for an update of sMotor1, sMotor2, or sMotor3 command letters (already set),
                ' and no motor to be updated either.
                Case 0 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 1 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 2 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 3 : If sChannel = "2" Then Return ErrorCode.CommandInvalid Else sChannel = "1" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                Case 4 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor1 = "Y" Else sMotor1 = "N"
                Case 5 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor2 = "Y" Else sMotor2 = "N"
                Case 6 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor3 = "Y" Else sMotor3 = "N"
                Case 7 : If sChannel = "1" Then Return ErrorCode.CommandInvalid Else sChannel = "2" : If bInit = True Then sMotor4 = "Y" Else sMotor4 = "N"
                ' After this point every motor argument is known to be -1 or 0..7.
                Case Else : Return ErrorCode.CommandInvalid ' Invalid reference ... should never occur from external calls.
            End Select

            ' The channel is empty only when all four motor arguments are -1.
            If sChannel <> "" Then
                ' A single homing command ("T", "H") carries all four slot fields, so every motor
                ' named on the channel is homed by one request.
                CommandResponse = Me.ProcessCommand(sChannel, "T", "H", sMotor1, sMotor2, sMotor3, sMotor4, Me.gWriteTimeout, Me.gReadTimeout, gListMessageData, gAryErrorCode)

                ' Depending on if the command had the 'Accuracy request' flag set, we can throw it away again when not interested in it.
                ' If we do not want to hear about the accuracy, we ignore it as if accuracy was always Ok.
                If bAccuracy = False Then
                    ' If only 1 responce was given back, we replace the CommandAccuracy with a MessageOk if it was given.
                    If CommandResponse = ErrorCode.CommandAccuracy Then CommandResponse = ErrorCode.MessageOk

                    ' With several motors, the combined code alone does not tell whether the only
                    ' problems were accuracy reports, so the per-motor codes are walked one by
                    ' one.
                    If CommandResponse = ErrorCode.MultipleMotorErrors Then
                        ' This flag becomes True as soon as any per-motor code is something other
                        ' than CommandAccuracy or CommandOk. Only if it stays False is the
                        ' combined error turned into MessageOk.
                        Dim IsAccuracyOnly As Boolean = False
                        ' Example: codes {CommandOk, CommandAccuracy, CommandOk, CommandAccuracy}
                        ' leave the flag False and give MessageOk. Any other code in the array
                        ' sets the flag, and the call keeps MultipleMotorErrors.
                        For Each ThisCommand As ErrorCode In gAryErrorCode
                            Select Case ThisCommand
                                Case ErrorCode.CommandAccuracy
                                ' CommandOk and CommandAccuracy both leave the flag unchanged.
                                Case ErrorCode.CommandOk
                                ' Any other per-motor code is a real failure and keeps
                                ' MultipleMotorErrors as the result.
                                Case Else : IsAccuracyOnly = True
                            End Select
                        Next
                        ' If no other responce can be linked than CommandOk an CommandAccuracy, accuracy was not of interest.
                        If IsAccuracyOnly = False Then CommandResponse = ErrorCode.MessageOk
                    End If
                End If
            Else
                ' Reached only when all motor arguments are -1.
                CommandResponse = ErrorCode.CommandInvalid
            End If
            ' When bAccuracy is True, the code from ProcessCommand is returned unchanged,
            ' including CommandAccuracy and MultipleMotorErrors.
            Return CommandResponse
        Catch ex As Exception
            ' The saved exception is the only detail kept; the caller gets ErrorCode.Exception and
            ' reads geLastException for the cause.
            Me.geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
#End Region

End Class
