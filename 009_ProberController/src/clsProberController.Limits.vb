Option Explicit On

Imports ProberController.Globals
Imports ProberController.clsProberController.ErrorCode

Partial Public Class clsProberController

    ''' <summary>
    ''' Homes \ resets up to 4 motors.
    ''' </summary>
    Public Function HomeBack(
        ByVal iMotor1 As Integer, ByVal iCS1 As Integer,
        Optional ByVal iMotor2 As Integer = -1, Optional ByVal iCS2 As Integer = 0,
        Optional ByVal iMotor3 As Integer = -1, Optional ByVal iCS3 As Integer = 0,
        Optional ByVal iMotor4 As Integer = -1, Optional ByVal iCS4 As Integer = 0
        ) As ErrorCode

        ' Left unassigned until motor 1 is decoded. Every later motor is checked against it so
        ' that the whole command targets a single set.
        Dim sMotorSet As String 'motors set last used. "1" or "2"
        ' A slot that no argument names keeps "X" and is sent that way, so motors that are not
        ' addressed receive "X" rather than a number.
        Dim sMotorC1 As String = "X" 'motor 1 value
        Dim sMotorC2 As String = "X" 'motor 2 value
        Dim sMotorC3 As String = "X" 'motor 3 value
        Dim sMotorC4 As String = "X" 'motor 4 value

        Dim baOutEcho() As Byte = Nothing ' stored return rom read
        ' Passed to ProcessCommand to receive its raw responses, while eErrorList receives the
        ' per-motor errors. HomeBack reads neither afterwards.
        Dim listResponses As List(Of Byte()) = Nothing ' updated to hold List(Of Byte())
        Dim eError As ErrorCode
        Dim eErrorList() As ErrorCode = Nothing

        Try

            'Determine in motors 1 to 4 which set is going to be used and make sure that no motor is used twice.
            Select Case iMotor1
                ' With motor 1 absent the set stays empty. Every later case requires "1" or "2",
                ' so any later motor other than -1 is then rejected with CommandInvalid.
                Case -1 : sMotorSet = "" 'no motor
                    'set 1
                Case 0 : sMotorSet = "1" : sMotorC1 = iCS1.ToString 'motor 0
                ' The slot comes from the motor number mod 4, so motors 1 and 5 both land in the
                ' second slot and only the set tells them apart.
                Case 1 : sMotorSet = "1" : sMotorC2 = iCS1.ToString 'motor 1
                Case 2 : sMotorSet = "1" : sMotorC3 = iCS1.ToString 'motor 2
                Case 3 : sMotorSet = "1" : sMotorC4 = iCS1.ToString 'motor 3
                    'set 2
                Case 4 : sMotorSet = "2" : sMotorC1 = iCS1.ToString  'motor 0
                Case 5 : sMotorSet = "2" : sMotorC2 = iCS1.ToString  'motor 1
                Case 6 : sMotorSet = "2" : sMotorC3 = iCS1.ToString  'motor 2
                Case 7 : sMotorSet = "2" : sMotorC4 = iCS1.ToString  'motor 3
                Case Else
                    ' Any number outside -1 to 7, whether negative or above 7, is rejected before
                    ' anything is sent.
                    Return CommandInvalid
            End Select

            ' Later motors must share motor 1's set. HomeBack(2, 1, 5, 0) fails here because 5 is
            ' in set "2" while motor 1 chose set "1". A repeated motor number is not rejected: it
            ' overwrites the earlier value in that slot, so the last argument wins.
            Select Case iMotor2
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorC1 = iCS2.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorC2 = iCS2.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorC3 = iCS2.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorC4 = iCS2.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorC1 = iCS2.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorC2 = iCS2.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorC3 = iCS2.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorC4 = iCS2.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If

                Case Else
                    Return CommandInvalid

            End Select

            ' Applies the same set check to the third motor. A mismatch or an out-of-range number
            ' returns before any command is sent.
            Select Case iMotor3
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorC1 = iCS3.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorC2 = iCS3.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorC3 = iCS3.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorC4 = iCS3.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorC1 = iCS3.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorC2 = iCS3.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorC3 = iCS3.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorC4 = iCS3.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If

                Case Else
                    Return CommandInvalid

            End Select

            ' Applies the same set check to the fourth motor. Once it passes, every named slot
            ' holds its iCS value as text.
            Select Case iMotor4
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorC1 = iCS4.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorC2 = iCS4.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorC3 = iCS4.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorC4 = iCS4.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorC1 = iCS4.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorC2 = iCS4.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorC3 = iCS4.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorC4 = iCS4.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If

                Case Else
                    Return CommandInvalid

            End Select

            'Send the command and get the ErrorCode back
            eError = ProcessCommand(sMotorSet, "M", "HB", sMotorC1, sMotorC2, sMotorC3, sMotorC4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)
            ' Returns ProcessCommand's code unchanged. Example: HomeBack(5, 3, 7, 1) yields set
            ' "2" with slots "X","3","X","1", so command "M" "HB" goes to set 2 with 3 in the
            ' second slot and 1 in the fourth.
            Return eError


        Catch ex As Exception
            ' The exception is kept so callers can inspect it, because the return code alone only
            ' says that an exception occurred.
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sets the limit test speed
    ''' </summary>
    Public Function LimitSetup(ByVal iMotorNumber As Integer, ByVal iRate As Integer) As ErrorCode

        ' Only one motor is addressed, so the set comes straight from the motor number and the
        ' other three slots stay "X".
        Dim sMotorSet As String 'motors set last used. "1" or "2"
        Dim sMotorC1 As String = "X" 'motor 1 value
        Dim sMotorC2 As String = "X" 'motor 2 value
        Dim sMotorC3 As String = "X" 'motor 3 value
        Dim sMotorC4 As String = "X" 'motor 4 value

        Dim baOutEcho() As Byte = Nothing ' stored return rom read
        Dim listResponses As List(Of Byte()) = Nothing ' updated to hold List(Of Byte())
        Dim eError As ErrorCode
        Dim eErrorList() As ErrorCode = Nothing

        Try

            'Determine in the motors is single or dual and set the motor values
            Select Case iMotorNumber
                ' The rate goes out as decimal text. Example: LimitSetup(6, 200) gives set "2"
                ' with "200" in the third slot, so "L" "R" is sent with "X","X","200","X".
                Case 0 : sMotorSet = "1" : sMotorC1 = iRate.ToString
                Case 1 : sMotorSet = "1" : sMotorC2 = iRate.ToString
                Case 2 : sMotorSet = "1" : sMotorC3 = iRate.ToString
                Case 3 : sMotorSet = "1" : sMotorC4 = iRate.ToString
                Case 4 : sMotorSet = "2" : sMotorC1 = iRate.ToString
                Case 5 : sMotorSet = "2" : sMotorC2 = iRate.ToString
                Case 6 : sMotorSet = "2" : sMotorC3 = iRate.ToString
                Case 7 : sMotorSet = "2" : sMotorC4 = iRate.ToString

                Case Else
                    ' Numbers outside 0 to 7 are rejected, including -1, because this method has
                    ' no "no motor" value.
                    Return CommandInvalid
            End Select


            'Send the command and get the ErrorCode back
            eError = ProcessCommand(sMotorSet, "L", "R", sMotorC1, sMotorC2, sMotorC3, sMotorC4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)
            ' The controller's code is returned as is, with no special handling of any result.
            Return eError


        Catch ex As Exception
            geLastException = ex
            ' Exceptions are handled the same way as in HomeBack: the exception is stored in
            ' geLastException and ErrorCode.Exception is returned.
            Return ErrorCode.Exception
        End Try


    End Function

    ''' <summary>
    ''' Enables or disables limits.
    ''' </summary>
    Public Function LimitEnable( _
        ByVal iMotorNumber As Integer, ByVal bCWEnable As Boolean, ByVal bCCWEnable As Boolean, ByVal bHEnable As Boolean _
        ) As ErrorCode

        ' There are three slot groups, one for each command sent: sMotor carries the CW flag,
        ' sValue the CCW flag and sHmotor the H flag. Only the addressed motor's slot in each
        ' group becomes "Y" or "N".
        Dim sMotorSet As String 'motors set last used. "1" or "2"
        Dim sMotor1 As String = "X" 'motor 1 value
        Dim sMotor2 As String = "X" 'motor 2 value
        Dim sMotor3 As String = "X" 'motor 3 value
        Dim sMotor4 As String = "X" 'motor 4 value
        Dim sValue1 As String = "X" 'motor 1 value
        Dim sValue2 As String = "X" 'motor 2 value
        Dim sValue3 As String = "X" 'motor 3 value
        Dim sValue4 As String = "X" 'motor 4 value
        Dim sHmotor1 As String = "X" 'motor 1 value
        Dim sHmotor2 As String = "X" 'motor 2 value
        Dim sHmotor3 As String = "X" 'motor 3 value
        Dim sHmotor4 As String = "X" 'motor 4 value

        Dim baOutEcho() As Byte = Nothing ' stored return rom read
        Dim listResponses As List(Of Byte()) = Nothing ' updated to hold List(Of Byte())
        Dim eError As ErrorCode
        Dim eErrorList() As ErrorCode = Nothing

        Try

            'Determine in the motors is single or dual and set the motor values
            Select Case iMotorNumber
                    'set 1
                Case 0
                    sMotorSet = "1" 'set
                    ' Each Boolean becomes "Y" or "N". The other three slots in each group stay
                    ' "X", so only this motor's sensors are touched.
                    If bCWEnable = True Then sMotor1 = "Y" Else sMotor1 = "N"
                    If bCCWEnable = True Then sValue1 = "Y" Else sValue1 = "N"
                    If bHEnable = True Then sHmotor1 = "Y" Else sHmotor1 = "N"
                Case 1
                    sMotorSet = "1" 'set
                    If bCWEnable = True Then sMotor2 = "Y" Else sMotor2 = "N"
                    If bCCWEnable = True Then sValue2 = "Y" Else sValue2 = "N"
                    If bHEnable = True Then sHmotor2 = "Y" Else sHmotor2 = "N"
                Case 2
                    sMotorSet = "1" 'set
                    If bCWEnable = True Then sMotor3 = "Y" Else sMotor3 = "N"
                    If bCCWEnable = True Then sValue3 = "Y" Else sValue3 = "N"
                    If bHEnable = True Then sHmotor3 = "Y" Else sHmotor3 = "N"
                Case 3
                    sMotorSet = "1" 'set
                    If bCWEnable = True Then sMotor4 = "Y" Else sMotor4 = "N"
                    If bCCWEnable = True Then sValue4 = "Y" Else sValue4 = "N"
                    If bHEnable = True Then sHmotor4 = "Y" Else sHmotor4 = "N"

                    'set 2
                Case 4
                    sMotorSet = "2" 'set
                    If bCWEnable = True Then sMotor1 = "Y" Else sMotor1 = "N"
                    If bCCWEnable = True Then sValue1 = "Y" Else sValue1 = "N"
                    If bHEnable = True Then sHmotor1 = "Y" Else sHmotor1 = "N"
                Case 5
                    sMotorSet = "2" 'set
                    If bCWEnable = True Then sMotor2 = "Y" Else sMotor2 = "N"
                    If bCCWEnable = True Then sValue2 = "Y" Else sValue2 = "N"
                    If bHEnable = True Then sHmotor2 = "Y" Else sHmotor2 = "N"
                Case 6
                    ' Example: LimitEnable(6, True, False, True) gives set "2" with third slots
                    ' "Y", "N" and "Y", so the three commands carry X,X,Y,X, then X,X,N,X, then
                    ' X,X,Y,X.
                    sMotorSet = "2" 'set
                    If bCWEnable = True Then sMotor3 = "Y" Else sMotor3 = "N"
                    If bCCWEnable = True Then sValue3 = "Y" Else sValue3 = "N"
                    If bHEnable = True Then sHmotor3 = "Y" Else sHmotor3 = "N"
                Case 7
                    sMotorSet = "2" 'set
                    If bCWEnable = True Then sMotor4 = "Y" Else sMotor4 = "N"
                    If bCCWEnable = True Then sValue4 = "Y" Else sValue4 = "N"
                    If bHEnable = True Then sHmotor4 = "Y" Else sHmotor4 = "N"

                Case Else
                    ' Numbers outside 0 to 7 return CommandInvalid and send nothing, so no sensor
                    ' setting changes.
                    Return CommandInvalid
            End Select


            'Send the command and get the ErrorCode back
            eError = ProcessCommand(sMotorSet, "L", "CW", sMotor1, sMotor2, sMotor3, sMotor4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)
            ' The commands go in the order CW, CCW, H, and each runs only if the previous one
            ' returned exactly MessageOk. The first other code, CommandOk included, stops the
            ' chain and is returned. A failure can therefore leave the CW setting changed while
            ' CCW and H are unchanged.
            If eError = ErrorCode.MessageOk Then
                ' The same listResponses and eErrorList variables are handed to each of the three
                ' calls.
                eError = ProcessCommand(sMotorSet, "L", "CCW", sValue1, sValue2, sValue3, sValue4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)
                If eError = ErrorCode.MessageOk Then
                    eError = ProcessCommand(sMotorSet, "L", "H", sHmotor1, sHmotor2, sHmotor3, sHmotor4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)
                End If
            End If

            ' The result is the last command's code, so it is MessageOk only when all three
            ' commands returned MessageOk.
            Return eError


        Catch ex As Exception
            geLastException = ex
            ' An exception partway through the chain can leave earlier settings applied. Only
            ' ErrorCode.Exception reports it.
            Return ErrorCode.Exception
        End Try


    End Function

    ''' <summary>
    ''' Sends up to 4 motors to a selected position
    ''' if bAccuracy=false then it will not check for accuracy errors.
    ''' </summary>
    Public Function TravelPosition( _
        ByVal bAccuracy As Boolean, _
        ByVal iMotor1 As Integer, ByVal iPosition1 As Integer, _
        Optional ByVal iMotor2 As Integer = -1, Optional ByVal iPosition2 As Integer = 0, _
        Optional ByVal iMotor3 As Integer = -1, Optional ByVal iPosition3 As Integer = 0, _
        Optional ByVal iMotor4 As Integer = -1, Optional ByVal iPosition4 As Integer = 0 _
        ) As ErrorCode

        ' Initialised to "" so that the check before sending can tell that no motor was named.
        ' With motor 1 at -1 it stays "", because every later case requires "1" or "2".
        Dim sMotorSet As String = "" 'motors set last used. "1" or "2". If "" then no motors.
        Dim sMotorP1 As String = "X" 'motor 1 value
        Dim sMotorP2 As String = "X" 'motor 2 value
        Dim sMotorP3 As String = "X" 'motor 3 value
        Dim sMotorP4 As String = "X" 'motor 4 value

        Dim baOutEcho() As Byte = Nothing ' stored return rom read
        Dim listResponses As List(Of Byte()) = Nothing ' updated to hold List(Of Byte())
        Dim eError As ErrorCode
        Dim eErrorList() As ErrorCode = Nothing

        Try

            'Determine in motors 1 to 4 which set is going to be used and make sure that no motor is used twice.

            Select Case iMotor1
                ' With motor 1 at -1, every later motor except -1 is rejected, and the call ends
                ' in CommandInvalid without sending a command.
                Case -1 : sMotorSet = "" 'no motor
                    'set 1
                Case 0 : sMotorSet = "1" : sMotorP1 = iPosition1.ToString 'motor 0
                ' Positions go out as decimal text from ToString, so a negative position such as
                ' -50 is sent as "-50".
                Case 1 : sMotorSet = "1" : sMotorP2 = iPosition1.ToString 'motor 1
                Case 2 : sMotorSet = "1" : sMotorP3 = iPosition1.ToString 'motor 2
                Case 3 : sMotorSet = "1" : sMotorP4 = iPosition1.ToString 'motor 3
                    'set 2
                Case 4 : sMotorSet = "2" : sMotorP1 = iPosition1.ToString 'motor 0
                Case 5 : sMotorSet = "2" : sMotorP2 = iPosition1.ToString 'motor 1
                Case 6 : sMotorSet = "2" : sMotorP3 = iPosition1.ToString 'motor 2
                Case 7 : sMotorSet = "2" : sMotorP4 = iPosition1.ToString 'motor 3
                Case Else
                    ' An out-of-range motor 1 returns at once, and gsLastError is not touched.
                    Return CommandInvalid
            End Select

            ' Follows the same rule as HomeBack: a motor from the other set returns
            ' CommandInvalid, and a repeated motor overwrites its slot.
            Select Case iMotor2
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorP1 = iPosition2.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorP2 = iPosition2.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorP3 = iPosition2.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorP4 = iPosition2.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorP1 = iPosition2.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorP2 = iPosition2.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorP3 = iPosition2.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorP4 = iPosition2.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                Case Else
                    Return CommandInvalid
            End Select

            ' The third motor passes the same set check, and a mismatch returns before sending.
            Select Case iMotor3
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorP1 = iPosition3.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorP2 = iPosition3.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorP3 = iPosition3.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorP4 = iPosition3.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorP1 = iPosition3.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorP2 = iPosition3.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorP3 = iPosition3.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorP4 = iPosition3.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                Case Else
                    Return CommandInvalid
            End Select

            ' The fourth motor passes the same set check. After it, every named slot holds its
            ' position text.
            Select Case iMotor4
                Case -1 : 'no motor
                    'set 1
                Case 0
                    If sMotorSet = "1" Then
                        sMotorP1 = iPosition4.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 1
                    If sMotorSet = "1" Then
                        sMotorP2 = iPosition4.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 2
                    If sMotorSet = "1" Then
                        sMotorP3 = iPosition4.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 3
                    If sMotorSet = "1" Then
                        sMotorP4 = iPosition4.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                    'set 2
                Case 4
                    If sMotorSet = "2" Then
                        sMotorP1 = iPosition4.ToString 'motor 0
                    Else
                        Return CommandInvalid
                    End If
                Case 5
                    If sMotorSet = "2" Then
                        sMotorP2 = iPosition4.ToString 'motor 1
                    Else
                        Return CommandInvalid
                    End If
                Case 6
                    If sMotorSet = "2" Then
                        sMotorP3 = iPosition4.ToString 'motor 2
                    Else
                        Return CommandInvalid
                    End If
                Case 7
                    If sMotorSet = "2" Then
                        sMotorP4 = iPosition4.ToString 'motor 3
                    Else
                        Return CommandInvalid
                    End If
                Case Else
                    Return CommandInvalid
            End Select

            'Send the command and get the ErrorCode back
            If sMotorSet <> "" Then
                ' Example: TravelPosition(True, 0, 100, 2, -50) sends set "1" with slots
                ' "100","X","-50","X" as command "T" "P".
                eError = ProcessCommand(sMotorSet, "T", "P", sMotorP1, sMotorP2, sMotorP3, sMotorP4, gWriteTimeout, gReadTimeout, listResponses, eErrorList)

                'Other types of error can be ignored
                If bAccuracy = False Then

                    'ignore single motor accuracy error if no accuracy return flag set
                    If eError = ErrorCode.CommandAccuracy Then
                        ' With bAccuracy False, a lone accuracy result counts as success.
                        eError = ErrorCode.MessageOk
                    End If

                    'if multiple motor errors then look for accuracy errors
                    If eError = ErrorCode.MultipleMotorErrors Then
                        ' Each entry is read as a byte, and only 28 and 10 are tolerated, so one
                        ' entry with any other value keeps MultipleMotorErrors. An empty list also
                        ' turns the result into MessageOk. If eErrorList is still Nothing, the
                        ' loop throws and the Catch returns Exception.
                        Dim bError As Boolean = False
                        For Each eres As Byte In eErrorList
                            If eres <> 28 And eres <> 10 Then bError = True 'if the error is not accuracy or a successful move there is some other error such as quad burn (quad burn is fatal error)
                        Next
                        ' Example: a list of 10, 28, 28 becomes MessageOk here, while 10, 28, 5
                        ' stays MultipleMotorErrors.
                        If bError = False Then eError = ErrorCode.MessageOk
                    End If

                Else 'if bAccuracy=true
                    'if multiple motor errors then look for non accuracy erros
                    If eError = ErrorCode.MultipleMotorErrors Then
                        ' With bAccuracy True, a list holding only 28 and 10 is reported as the
                        ' single CommandAccuracy code rather than MultipleMotorErrors. A lone
                        ' CommandAccuracy from ProcessCommand is returned as is.
                        Dim bError As Boolean = False
                        For Each eres As Byte In eErrorList
                            If eres <> 28 And eres <> 10 Then bError = True 'if the error is not accuracy or a successful move there is some other error such as quad burn (quad burn is fatal error)
                        Next
                        ' Example: a list of 10, 28 gives CommandAccuracy here, while 28, 3 stays
                        ' MultipleMotorErrors.
                        If bError = False Then eError = ErrorCode.CommandAccuracy
                    End If


                End If

                ' Both MessageOk and CommandOk count as success. Anything else, including
                ' CommandAccuracy when bAccuracy is True, records the command.
                If eError <> ErrorCode.MessageOk And eError <> ErrorCode.CommandOk Then
                    'must be some other command, store command string to log file
                    gsLastError = ""
                    ' The record is "Command Sent (", a line break, then set|T|P|p1|p2|p3|p4 and
                    ' ")", followed by the responses from ByteListToString and the errors from
                    ' ParseErrors. For the example above it continues "1|T|P|100|X|-50|X)".
                    gsLastError = "Command Sent (" & vbCrLf & sMotorSet & "|T|P|" & sMotorP1 & "|" & sMotorP2 & "|" & sMotorP3 & "|" & sMotorP4 & ")" & ByteListToString(listResponses) & ParseErrors(eErrorList)
                End If

            Else 'if sMotorSet="" then invalid command
                ' No command is sent and gsLastError is left unchanged.
                eError = ErrorCode.CommandInvalid
            End If

            ' Returns the possibly remapped code: MessageOk for tolerated accuracy results,
            ' CommandAccuracy for accuracy-only lists, otherwise ProcessCommand's own code.
            Return eError


        Catch ex As Exception
            geLastException = ex
            ' Exceptions here skip the gsLastError record, so geLastException is the only trace of
            ' the failure.
            Return ErrorCode.Exception
        End Try

    End Function



End Class
