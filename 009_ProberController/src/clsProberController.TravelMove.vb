Imports System.IO.Ports
Imports LibUsbDotNet
Imports LibUsbDotNet.Main
Partial Public Class clsProberController
#Region "Variables & Properties"
#End Region
#Region "Methods: Travel"
    ''' <summary>
    ''' Move motors specified distances simultaneously
    ''' </summary>
    ''' <param name="bAccuracy">flag to treat position addressability error as warning instead of error</param>
    ''' <param name="iMotor1">motor to move</param>
    ''' <param name="iDistance1">distance to move iMotor1, sign determines direction</param>
    ''' <param name="iMotor2">second motor to move</param>
    ''' <param name="iDistance2">distance to move iMotor2, sign determines direction</param>
    ''' <param name="iMotor3">third motor to move</param>
    ''' <param name="iDistance3">distance to move iMotor3, sign determines direction</param>
    ''' <param name="iMotor4">last motor to move</param>
    ''' <param name="iDistance4">distance to move iMotor4, sign determines direction</param>
    ''' <returns>Error code</returns>
    Public Function TravelMove(ByVal bAccuracy As Boolean, ByVal iMotor1 As Integer, ByVal iDistance1 As Integer, _
                            Optional ByVal iMotor2 As Integer = -1, Optional ByVal iDistance2 As Integer = 0, _
                            Optional ByVal iMotor3 As Integer = -1, Optional ByVal iDistance3 As Integer = 0, _
                            Optional ByVal iMotor4 As Integer = -1, Optional ByVal iDistance4 As Integer = 0) As ErrorCode
        ' Result from ProcessCommand, which the accuracy rules below may rewrite before it is
        ' returned.
        Dim eeResponse As ErrorCode
        ' Controller group the command is sent to: "1" for motors 0 to 3 and "2" for motors 4 to
        ' 7. An empty string means no motor has set a group yet. It is a String, not a number,
        ' because it is sent as a command field.
        Dim iAxis As String = ""
        ' Each of the four distance fields starts as "X", and that is what is sent for any slot no
        ' requested motor fills. A motor's slot is its number mod 4, so motor 6 fills the third
        ' field of group "2".
        Dim sDistance1 As String = "X"
        Dim sDistance2 As String = "X"
        Dim sDistance3 As String = "X"
        Dim sDistance4 As String = "X"
        Dim lResponse() As Byte = Nothing
        ' Filled by ProcessCommand with the raw responses; here it is used only to build the error
        ' text.
        Dim leResponses As List(Of Byte()) = Nothing
        ' Filled by ProcessCommand with one error code per motor; it is scanned when the overall
        ' result is MultipleMotorErrors.
        Dim ereMultiResponses() As ErrorCode = Nothing

        Try
            ' The first motor fixes the group for the whole command, and every later motor must
            ' belong to the same group. Example: TravelMove(False, 5, 200, 7, -50) gives group "2"
            ' with fields X, 200, X, -50.
            Select Case iMotor1
                ' A first motor of -1 leaves the group empty. Any later motor from 0 to 7 then
                ' fails its group check and returns CommandInvalid. If all four motors are -1,
                ' nothing is sent.
                Case -1
                    iAxis = ""
                Case 0
                    iAxis = "1"
                    sDistance1 = iDistance1.ToString
                Case 1
                    iAxis = "1"
                    sDistance2 = iDistance1.ToString
                Case 2
                    iAxis = "1"
                    sDistance3 = iDistance1.ToString
                Case 3
                    iAxis = "1"
                    sDistance4 = iDistance1.ToString
                Case 4
                    iAxis = "2"
                    sDistance1 = iDistance1.ToString
                Case 5
                    iAxis = "2"
                    sDistance2 = iDistance1.ToString
                Case 6
                    iAxis = "2"
                    sDistance3 = iDistance1.ToString
                Case 7
                    iAxis = "2"
                    sDistance4 = iDistance1.ToString
                ' A motor number outside -1 to 7 is rejected before anything is sent.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The second motor fills its slot only if it is in the group set by the first motor,
            ' because the one command carries one group. Mixing motor 2 with motor 4, for example,
            ' returns CommandInvalid.
            Select Case iMotor2
                ' -1 marks an unused argument and changes nothing.
                Case -1
                ' Naming the same motor twice is not rejected: the later distance overwrites the
                ' earlier one in the same slot.
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Third motor, checked against the group the same way as the second.
            Select Case iMotor3
                Case -1
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Fourth motor, checked the same way. After this block, every requested motor has its
            ' distance in the field matching its number mod 4.
            Select Case iMotor4
                Case -1
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' The command is sent only when a group was set. It goes as group, "T", "M" and the
            ' four distance fields, with the shared timeouts, and ProcessCommand fills the two
            ' response collections.
            If iAxis <> "" Then
                eeResponse = ProcessCommand(iAxis, "T", "M", sDistance1, _
                     sDistance2, sDistance3, sDistance4, _
                     gWriteTimeout, gReadTimeout, leResponses, ereMultiResponses)
                ' Becomes True when any per-motor error is something other than an accuracy-only
                ' code, which keeps MultipleMotorErrors as the result.
                Dim bContinue As Boolean
                Dim eError As Byte
                ' When bAccuracy is False, accuracy-only results count as full success and leave
                ' no error text.
                If bAccuracy = False Then
                    ' A single CommandAccuracy result becomes MessageOk, and the error text is
                    ' cleared.
                    If eeResponse = ErrorCode.CommandAccuracy Then
                        eeResponse = ErrorCode.MessageOk
                        gsLastError = ""
                    End If
                    ' Multiple motor errors are forgiven only if every entry is
                    ' MotorAccuracyLimited or CommandAccuracy. Example: {MotorAccuracyLimited,
                    ' CommandAccuracy} gives MessageOk, while {MotorAccuracyLimited, any other
                    ' code} stays MultipleMotorErrors.
                    If eeResponse = ErrorCode.MultipleMotorErrors Then
                        bContinue = False
                        ' The loop scans every entry without stopping early; one non-accuracy
                        ' entry is enough to set bContinue.
                        For Each eError In ereMultiResponses
                            If eError <> ErrorCode.MotorAccuracyLimited And eError <> ErrorCode.CommandAccuracy Then
                                bContinue = True
                            End If
                        Next
                        If bContinue = False Then
                            eeResponse = ErrorCode.MessageOk
                            gsLastError = ""
                        End If
                    End If
                Else
                    ' When bAccuracy is True, a plain CommandAccuracy result is returned unchanged
                    ' as a warning. A multi-motor result made only of accuracy errors is reduced
                    ' to CommandAccuracy, so the caller sees one warning code instead of
                    ' MultipleMotorErrors.
                    If eeResponse = ErrorCode.MultipleMotorErrors Then
                        bContinue = False
                        For Each eError In ereMultiResponses
                            If eError <> ErrorCode.MotorAccuracyLimited And eError <> ErrorCode.CommandAccuracy Then
                                bContinue = True
                            End If
                        Next
                        If bContinue = False Then
                            ' The error text is not cleared here. Because CommandAccuracy differs
                            ' from MessageOk and CommandOk, the next check records the command
                            ' details for this warning too.
                            eeResponse = ErrorCode.CommandAccuracy
                        End If
                    End If
                End If
                ' Any final result other than MessageOk or CommandOk, including the
                ' CommandAccuracy warning, records the details. For the example above the text
                ' reads "Command Sent (", a line break, then "2|T|M|X|200|X|-50)", followed by the
                ' response bytes and the parsed motor errors.
                If eeResponse <> ErrorCode.MessageOk And eeResponse <> ErrorCode.CommandOk Then
                    gsLastError = ""
                    gsLastError = "Command Sent (" & vbCrLf & iAxis & "|" & "T" & "|" & "M" & "|" & sDistance1 & "|" & sDistance2 & "|" & sDistance3 & "|" & sDistance4 & ")" & ByteListToString(leResponses) & ParseErrors(ereMultiResponses)
                End If
            Else
                ' When every motor argument is -1, no command is sent and CommandInvalid is
                ' returned.
                Return ErrorCode.CommandInvalid
            End If
            ' Returns either the raw ProcessCommand result or its accuracy-adjusted form.
            Return eeResponse
        Catch ex As Exception
            ' An exception from validation, the send, or the error-text building is stored rather
            ' than thrown, and the caller gets ErrorCode.Exception.
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Move motors specified distances simultaneously
    ''' </summary>
    ''' <param name="iMotor1">motor to move</param>
    ''' <param name="iDistance1">distance to move iMotor1, sign determines direction</param>
    ''' <param name="iMotor2">second motor to move</param>
    ''' <param name="iDistance2">distance to move iMotor2, sign determines direction</param>
    ''' <param name="iMotor3">third motor to move</param>
    ''' <param name="iDistance3">distance to move iMotor3, sign determines direction</param>
    ''' <param name="iMotor4">last motor to move</param>
    ''' <param name="iDistance4">distance to move iMotor4, sign determines direction</param>
    ''' <returns>Error code</returns>
    Public Function TravelDistance(ByVal iMotor1 As Integer, ByVal iDistance1 As Integer, _
                            Optional ByVal iMotor2 As Integer = -1, Optional ByVal iDistance2 As Integer = 0, _
                            Optional ByVal iMotor3 As Integer = -1, Optional ByVal iDistance3 As Integer = 0, _
                            Optional ByVal iMotor4 As Integer = -1, Optional ByVal iDistance4 As Integer = 0) As ErrorCode
        ' Same group and field layout as TravelMove: group "1" for motors 0 to 3, group "2" for
        ' motors 4 to 7, and "X" for unused fields.
        Dim iAxis As String = ""
        Dim sDistance1 As String = "X"
        Dim sDistance2 As String = "X"
        Dim sDistance3 As String = "X"
        Dim sDistance4 As String = "X"
        Dim lResponse() As Byte = Nothing
        ' Filled by ProcessCommand but not read afterwards in this method.
        Dim leResponses As List(Of Byte()) = Nothing
        Dim ereMultiResponses() As ErrorCode = Nothing

        Try
            ' The first motor fixes the group. Example: TravelDistance(1, 30, 3, 10) gives group
            ' "1" with fields X, 30, X, 10.
            Select Case iMotor1
                ' A first motor of -1 leaves the group empty, so any later motor from 0 to 7
                ' returns CommandInvalid.
                Case -1
                    iAxis = ""
                Case 0
                    iAxis = "1"
                    sDistance1 = iDistance1.ToString
                Case 1
                    iAxis = "1"
                    sDistance2 = iDistance1.ToString
                Case 2
                    iAxis = "1"
                    sDistance3 = iDistance1.ToString
                Case 3
                    iAxis = "1"
                    sDistance4 = iDistance1.ToString
                Case 4
                    iAxis = "2"
                    sDistance1 = iDistance1.ToString
                Case 5
                    iAxis = "2"
                    sDistance2 = iDistance1.ToString
                Case 6
                    iAxis = "2"
                    sDistance3 = iDistance1.ToString
                Case 7
                    iAxis = "2"
                    sDistance4 = iDistance1.ToString
                ' A motor number outside -1 to 7 is rejected before anything is sent.
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Later motors must share the first motor's group; a duplicate motor number overwrites
            ' its earlier distance.
            Select Case iMotor2
                Case -1
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance2.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Third motor, with the same group check as the second.
            Select Case iMotor3
                Case -1
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance3.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Fourth motor, with the same group check; each motor's field is its number mod 4.
            Select Case iMotor4
                Case -1
                Case 0
                    If iAxis = "1" Then
                        sDistance1 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 1
                    If iAxis = "1" Then
                        sDistance2 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 2
                    If iAxis = "1" Then
                        sDistance3 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 3
                    If iAxis = "1" Then
                        sDistance4 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 4
                    If iAxis = "2" Then
                        sDistance1 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 5
                    If iAxis = "2" Then
                        sDistance2 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 6
                    If iAxis = "2" Then
                        sDistance3 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case 7
                    If iAxis = "2" Then
                        sDistance4 = iDistance4.ToString
                    Else
                        Return ErrorCode.CommandInvalid
                    End If
                Case Else
                    Return ErrorCode.CommandInvalid
            End Select
            ' Sends the same command shape as TravelMove but with "D" in place of "M". The
            ' ProcessCommand result is returned unaltered: there is no accuracy rewriting, and
            ' gsLastError is neither cleared nor filled here.
            If iAxis <> "" Then
                Return ProcessCommand(iAxis, "T", "D", sDistance1, _
                sDistance2, sDistance3, sDistance4, _
                gWriteTimeout, gReadTimeout, leResponses, ereMultiResponses)
            Else
                ' When every motor argument is -1, no command is sent and CommandInvalid is
                ' returned.
                Return ErrorCode.CommandInvalid
            End If
        Catch ex As Exception
            ' Exceptions are stored for the caller and reported as ErrorCode.Exception instead of
            ' being thrown.
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
#End Region
End Class
