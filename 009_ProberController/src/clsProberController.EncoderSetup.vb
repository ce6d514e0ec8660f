Option Explicit On
Option Strict On
Imports LibUsbDotNet.Main
Imports LibUsbDotNet
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class clsProberController

#Region "Form private properties"
#End Region
#Region "Motor Commands"

    ''' <summary>
    ''' Correction steps to make for moving to right encoder value
    ''' </summary>
    ''' <param name="iMotor1">Motor to correct. -1 for no motor</param>
    ''' <param name="iCS1">Correction steps</param>
    ''' <param name="iMotor2">Optional. Motor to correct. -1 for no motor</param>
    ''' <param name="iCS2">Optional. Correction steps</param>
    ''' <param name="iMotor3">Optional. Motor to correct. -1 for no motor</param>
    ''' <param name="iCS3">Optional. Correction steps</param>
    ''' <param name="iMotor4">Optional. Motor to correct. -1 for no motor</param>
    ''' <param name="iCS4">Optional. Correction steps</param>
    ''' <returns>ErrorCode</returns>
    Public Function MotorCorrectionSteps(ByVal iMotor1 As Integer, ByVal iCS1 As Integer, _
                                Optional ByVal iMotor2 As Integer = -1, Optional ByVal iCS2 As Integer = 0, _
                                Optional ByVal iMotor3 As Integer = -1, Optional ByVal iCS3 As Integer = 0, _
                                Optional ByVal iMotor4 As Integer = -1, Optional ByVal iCS4 As Integer = 0) As ErrorCode

        ' Board selector set by iMotor1 alone: "" when it is -1, "1" for motors 0 to 3 and "2" for
        ' motors 4 to 7. It has no initial value, but every path through the first Select either
        ' sets it or returns, so later checks always read a value.
        Dim strMotorBoard As String
        ' The four slot strings map to a board's four motors in order. A slot that no argument
        ' names keeps "X". Each named slot gets the correction count as decimal text, so iCS1 = 25
        ' gives "25".
        Dim strVar1 As String = "X"
        Dim strVar2 As String = "X"
        Dim strVar3 As String = "X"
        Dim strVar4 As String = "X"
        Dim responselist As List(Of Byte()) = Nothing
        Dim bytesWritten() As ErrorCode = Nothing

        ' All four Selects finish before anything is sent, so an invalid or mixed-board motor
        ' returns CommandInvalid with no traffic to the device. Only after they all pass does the
        ' final Return hand the board, "M", "CS" and the four slot strings to ProcessCommand, and
        ' its ErrorCode is returned as is.
        Try
            'Translate motor #s to VELL parameters
            Select Case iMotor1
                ' With no first motor the board stays "". Every later case compares against "1" or
                ' "2", so any other motor number then fails. The only call that gets through is
                ' one with all four motors at -1, which sends board "" and four "X" slots.
                Case -1
                    strMotorBoard = ""
                ' Motors 0 to 3 are on board "1" and use the slot of the same number counted from
                ' zero, so motor 2 with iCS1 = 40 sets strVar3 = "40".
                Case 0
                    strMotorBoard = "1"
                    strVar1 = iCS1.ToString
                Case 1
                    strMotorBoard = "1"
                    strVar2 = iCS1.ToString
                Case 2
                    strMotorBoard = "1"
                    strVar3 = iCS1.ToString
                Case 3
                    strMotorBoard = "1"
                    strVar4 = iCS1.ToString
                ' Motors 4 to 7 are on board "2", and motor 4 maps to strVar1. So motor 6 with
                ' iCS1 = 15 sets strVar3 = "15" with board "2".
                Case 4
                    strMotorBoard = "2"
                    strVar1 = iCS1.ToString
                Case 5
                    strMotorBoard = "2"
                    strVar2 = iCS1.ToString
                Case 6
                    strMotorBoard = "2"
                    strVar3 = iCS1.ToString
                Case 7
                    strMotorBoard = "2"
                    strVar4 = iCS1.ToString
                ' Any number outside -1 to 7 is rejected here, before the board is decided and
                ' before anything is sent.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The second motor cannot choose a board. It must match the board set by the first
            ' motor, or the whole call is rejected.
            Select Case iMotor2
                ' -1, the default for an omitted argument, leaves all slots as they are.
                Case -1
                Case 0
                    ' Worked case: MotorCorrectionSteps(1, 10, 5, 20) sets board "1" and strVar2 =
                    ' "10". Motor 5 then needs board "2", so this check fails and CommandInvalid
                    ' is returned without sending.
                    If strMotorBoard = "1" Then
                        strVar1 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                ' Motor 4 on board "2" shares strVar1 with motor 0 on board "1". Only this board
                ' comparison keeps the two apart.
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                ' Values below -1 or above 7 are rejected even when iMotor1 was valid.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The third motor follows the same board rule. Naming a motor that was already given
            ' overwrites its slot, so MotorCorrectionSteps(0, 10, 0, 20) ends with strVar1 = "20".
            Select Case iMotor3
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        strVar1 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The fourth motor is applied last, so for a repeated motor number its value is the
            ' one sent.
            Select Case iMotor4
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        strVar1 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    ' An out-of-range fourth motor rejects the call even after three valid ones,
                    ' and the slots filled so far are discarded.
                    Return ErrorCode.CommandInvalid
            End Select


            'strMotorBoard = *unused, variable variable variable*

            'Does not require parsing, just send instruction to motor board
            'Return correction steps
            Return ProcessCommand(strMotorBoard, "M", "CS", strVar1, strVar2, strVar3, strVar4, gWriteTimeout, gReadTimeout, responselist, bytesWritten)


        Catch ex As Exception
            ' Any exception raised during translation or inside ProcessCommand lands here. It is
            ' stored, not rethrown.
            geLastException = ex
            ' The caller gets only the generic code, and the cause stays in geLastException.
            Return ErrorCode.Exception
        End Try

    End Function

#End Region
#Region "Set Commands"

    ''' <summary>
    ''' Sets the encoder resolution for correct movement
    ''' </summary>
    ''' <param name="iMotor1">Motor to set. -1 for no motor</param>
    ''' <param name="iCS1">Encoder resolution</param>
    ''' <param name="iMotor2">Optional. Motor to set. -1 for no motor</param>
    ''' <param name="iCS2">Optional. Encoder resolution</param>
    ''' <param name="iMotor3">Optional. Motor to set. -1 for no motor</param>
    ''' <param name="iCS3">Optional. Encoder resolution</param>
    ''' <param name="iMotor4">Optional. Motor to set. -1 for no motor</param>
    ''' <param name="iCS4">Optional. Encoder resolution</param>
    ''' <returns>ErrorCode</returns>
    Public Function EncoderResolution(ByVal iMotor1 As Integer, ByVal iCS1 As Integer, _
                                Optional ByVal iMotor2 As Integer = -1, Optional ByVal iCS2 As Integer = 0, _
                                Optional ByVal iMotor3 As Integer = -1, Optional ByVal iCS3 As Integer = 0, _
                                Optional ByVal iMotor4 As Integer = -1, Optional ByVal iCS4 As Integer = 0) As ErrorCode

        ' The board is fixed by iMotor1 alone, under the same rule as in MotorCorrectionSteps.
        Dim strMotorBoard As String
        ' Each named motor's resolution goes into its slot as decimal text, and unnamed slots stay
        ' "X". For example, EncoderResolution(5, 2000) sends board "2" with "X", "2000", "X", "X".
        Dim strVar1 As String = "X"
        Dim strVar2 As String = "X"
        Dim strVar3 As String = "X"
        Dim strVar4 As String = "X"
        Dim responselist As List(Of Byte()) = Nothing
        Dim bytesWritten() As ErrorCode = Nothing

        ' All four motor numbers are checked before the final Return calls ProcessCommand with "E"
        ' and "R", so a rejected call never reaches the board. The ErrorCode returned is the one
        ' from ProcessCommand.
        Try
            'Translate motor #s to VELL parameters
            Select Case iMotor1
                ' A leading -1 leaves the board as "", which no later motor number can match. Only
                ' a call that names no motor at all goes on.
                Case -1
                    strMotorBoard = ""
                Case 0
                    strMotorBoard = "1"
                    strVar1 = iCS1.ToString
                Case 1
                    strMotorBoard = "1"
                    strVar2 = iCS1.ToString
                Case 2
                    strMotorBoard = "1"
                    strVar3 = iCS1.ToString
                Case 3
                    strMotorBoard = "1"
                    strVar4 = iCS1.ToString
                ' The motor number alone picks both board and slot. The resolution value is not
                ' checked for range or sign; it is sent as whatever Integer.ToString produces.
                Case 4
                    strMotorBoard = "2"
                    strVar1 = iCS1.ToString
                Case 5
                    strMotorBoard = "2"
                    strVar2 = iCS1.ToString
                Case 6
                    strMotorBoard = "2"
                    strVar3 = iCS1.ToString
                Case 7
                    strMotorBoard = "2"
                    strVar4 = iCS1.ToString
                ' Rejected before any slot matters, and nothing is sent.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The second to fourth motors may only add or overwrite slots on the board already
            ' chosen.
            Select Case iMotor2
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        strVar1 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                ' Arguments need not follow slot order. EncoderResolution(7, 500, 4, 1000) gives
                ' board "2" with strVar4 = "500" and strVar1 = "1000".
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                ' Numbers outside -1 to 7 fail here as they do for the first motor.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' A repeated motor number overwrites the earlier value, so EncoderResolution(3, 100,
            ' 3, 200) sends "200" in strVar4.
            Select Case iMotor3
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        strVar1 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The fourth motor is checked last. A board mismatch here still throws away the slots
            ' already filled and returns CommandInvalid.
            Select Case iMotor4
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        strVar1 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        strVar2 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        strVar3 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        strVar4 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        strVar1 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        strVar2 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        strVar3 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        strVar4 = iCS4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    ' Out-of-range fourth motor, rejected before the send.
                    Return ErrorCode.CommandInvalid
            End Select


            'strMotorBoard = *unused, variable variable variable*

            'Does not require parsing, just send instruction to motor board
            'Return encoder resolution
            Return ProcessCommand(strMotorBoard, "E", "R", strVar1, strVar2, strVar3, strVar4, gWriteTimeout, gReadTimeout, responselist, bytesWritten)


        Catch ex As Exception
            ' The exception is kept for later inspection instead of propagating to the caller.
            geLastException = ex
            ' Only the generic code comes back, and details are in geLastException.
            Return ErrorCode.Exception
        End Try

    End Function


    ''' <summary>
    ''' Correction steps to make for moving to right encoder value
    ''' </summary>
    ''' <param name="iMotor1">Motor to carry out</param>
    ''' <param name="bYes1">true for yes, false for no</param>
    ''' <param name="iMotor2">Optional. Motor to carry out</param>
    ''' <param name="bYes2">Optional. true for yes, false for no</param>
    ''' <param name="iMotor3">Optional. Motor to carry out</param>
    ''' <param name="bYes3">Optional. true for yes, false for no</param>
    ''' <param name="iMotor4">Optional. Motor to carry out</param>
    ''' <param name="bYes4">Optional. true for yes, false for no</param>
    ''' <returns>ErrorCode</returns>
    Public Function EncoderIndex(ByVal iMotor1 As Integer, ByVal bYes1 As Boolean, _
                                Optional ByVal iMotor2 As Integer = -1, Optional ByVal bYes2 As Boolean = False, _
                                Optional ByVal iMotor3 As Integer = -1, Optional ByVal bYes3 As Boolean = False, _
                                Optional ByVal iMotor4 As Integer = -1, Optional ByVal bYes4 As Boolean = False) As ErrorCode


        ' The board again comes from iMotor1 alone, even when bYes1 is False. So EncoderIndex(0,
        ' False, 4, True) fails, because motor 4 is not on board "1".
        Dim strMotorBoard As String
        ' Each slot ends as either "Y" or the default "X". A False flag writes nothing, so a motor
        ' passed with False is sent the same way as one not named at all.
        Dim strVar1 As String = "X"
        Dim strVar2 As String = "X"
        Dim strVar3 As String = "X"
        Dim strVar4 As String = "X"
        Dim responselist As List(Of Byte()) = Nothing
        Dim bytesWritten() As ErrorCode = Nothing

        ' Motor numbers and board matches are all checked before ProcessCommand is called with the
        ' board and the four slot strings. Its ErrorCode is returned unchanged.
        Try
            'Translate motor #s to VELL parameters
            Select Case iMotor1
                ' With iMotor1 = -1 the board is "", and any later motor number other than -1
                ' fails its board check.
                Case -1
                    strMotorBoard = ""
                Case 0
                    strMotorBoard = "1"
                    ' Only True changes the slot. There is no separate "no" value to write.
                    If bYes1 Then
                        strVar1 = "Y"
                    End If
                Case 1
                    strMotorBoard = "1"
                    If bYes1 Then
                        strVar2 = "Y"
                    End If
                Case 2
                    strMotorBoard = "1"
                    If bYes1 Then
                        strVar3 = "Y"
                    End If
                Case 3
                    strMotorBoard = "1"
                    If bYes1 Then
                        strVar4 = "Y"
                    End If
                ' Motors 4 to 7 map to slots 1 to 4 on board "2". EncoderIndex(6, True) sends
                ' board "2" with "X", "X", "Y", "X".
                Case 4
                    strMotorBoard = "2"
                    If bYes1 Then
                        strVar1 = "Y"
                    End If
                Case 5
                    strMotorBoard = "2"
                    If bYes1 Then
                        strVar2 = "Y"
                    End If
                Case 6
                    strMotorBoard = "2"
                    If bYes1 Then
                        strVar3 = "Y"
                    End If
                Case 7
                    strMotorBoard = "2"
                    If bYes1 Then
                        strVar4 = "Y"
                    End If
                Case Else
                    ' Motor numbers outside -1 to 7 are rejected before the board is set.
                    Return ErrorCode.CommandInvalid
            End Select
            ' The second motor must be on the first motor's board even if its own flag is False.
            Select Case iMotor2
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        ' False never writes, so a later False cannot undo an earlier True for the
                        ' same motor. EncoderIndex(0, True, 0, False) still sends "Y" in strVar1,
                        ' whereas in the two commands above the later value wins.
                        If bYes2 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        If bYes2 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        If bYes2 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        If bYes2 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        If bYes2 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        If bYes2 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        If bYes2 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        If bYes2 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    ' Out-of-range second motor, rejected before anything is sent.
                    Return ErrorCode.CommandInvalid
            End Select
            ' The third motor has the same board rule and the same one-way "Y" setting.
            Select Case iMotor3
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        If bYes3 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        If bYes3 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        If bYes3 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        If bYes3 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        If bYes3 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        If bYes3 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        If bYes3 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        If bYes3 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The fourth motor is checked last. A mismatch here discards any "Y" values set so
            ' far.
            Select Case iMotor4
                Case -1
                Case 0
                    If strMotorBoard = "1" Then
                        If bYes4 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If strMotorBoard = "1" Then
                        If bYes4 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If strMotorBoard = "1" Then
                        If bYes4 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If strMotorBoard = "1" Then
                        If bYes4 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If strMotorBoard = "2" Then
                        If bYes4 Then
                            strVar1 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If strMotorBoard = "2" Then
                        If bYes4 Then
                            strVar2 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If strMotorBoard = "2" Then
                        If bYes4 Then
                            strVar3 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If strMotorBoard = "2" Then
                        If bYes4 Then
                            strVar4 = "Y"
                        End If
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    ' Out-of-range fourth motor ends the call with CommandInvalid.
                    Return ErrorCode.CommandInvalid
            End Select
            'strMotorBoard = *unused, variable variable variable*

            'Does not require parsing, just send instruction to motor board
            'Return encoder index
            Return ProcessCommand(strMotorBoard, "E", "I", strVar1, strVar2, strVar3, strVar4, gWriteTimeout, gReadTimeout, responselist, bytesWritten)


        Catch ex As Exception
            ' Exceptions from the selection or from ProcessCommand are recorded here instead of
            ' propagating.
            geLastException = ex
            ' The generic code is returned, and the cause stays in geLastException until the next
            ' failure replaces it.
            Return ErrorCode.Exception
        End Try

    End Function

#End Region

End Class
