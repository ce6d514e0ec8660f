Imports LibUsbDotNet
Imports LibUsbDotNet.Main

Partial Public Class clsProberController

#Region "Previous"
    ' ----------------- Member Variables --------------------

#End Region

#Region "Commands"
#Region "Motor"
    ''' <summary>
    ''' Reads the step counters of up to four motors in one exchange, and can zero chosen counters
    ''' first. Motor numbers 0–3 belong to group "1" and 4–7 to group "2"; each group has four
    ''' slots, and a motor's slot is its number mod 4. Pass -1 to leave a motor out. Every motor
    ''' given must share one group, or CommandInvalid is returned before anything is sent. Positions
    ''' come back through the ByRef arguments. A position whose reply is missing or empty keeps the
    ''' value the caller passed in.
    ''' </summary>
    Public Function MotorSteps(ByVal iMotor1 As Integer, _
                                       ByRef iPosition1 As Integer, _
                                       ByVal bClear1 As Boolean, _
                                       Optional ByVal iMotor2 As Integer = -1, _
                                       Optional ByRef iPosition2 As Integer = 0, _
                                       Optional ByVal bClear2 As Boolean = False, _
                                       Optional ByVal iMotor3 As Integer = -1, _
                                       Optional ByRef iPosition3 As Integer = 0, _
                                       Optional ByVal bClear3 As Boolean = False, _
                                       Optional ByVal iMotor4 As Integer = -1, _
                                       Optional ByRef iPosition4 As Integer = 0, _
                                       Optional ByVal bClear4 As Boolean = False) _
                                    As ErrorCode
        ' Outcome returned to the caller. It is replaced only by ProcessCommand results or by the
        ' early CommandInvalid and Exception returns.
        Dim RetCode As ErrorCode
        ' Group code sent as the first command field. It stays "" when iMotor1 is -1, and that
        ' empty value later means no command is sent at all.
        Dim strCode As String = ""
        ' Motor1..Motor4 are the four slot fields of the clear command: "X" leaves a counter alone
        ' and "Y" marks it for clearing. They follow slots, not argument positions. For example,
        ' iMotor3 = 4 with bClear3 sets Motor1, because motor 4 sits in slot 1 of group "2".
        Dim Motor1 As String = "X"
        Dim Motor2 As String = "X"
        Dim Motor3 As String = "X"
        Dim Motor4 As String = "X"

        Dim response As Byte() = Nothing
        ' Read after the query command. Entry n holds the ASCII reply for slot n+1 of the
        ' addressed group, which is how a motor number maps to a list index later on.
        Dim ResponseList As List(Of Byte()) = Nothing
        ' Per-slot results handed to ProcessCommand. This method decides only on the overall
        ' RetCode and never reads these.
        Dim OpResult As ErrorCode() = Nothing
        ' The Try covers validation, both commands and the parsing of replies, so every failure
        ' surfaces as a status code rather than an exception.
        Try
            ' Starts at MessageOk so that a call with iMotor1 = -1, which sends nothing, still
            ' reports success.
            RetCode = ErrorCode.MessageOk
            ' The first motor decides the group: 0–3 give "1" and 4–7 give "2".
            Select Case iMotor1
                ' Leaving out the first motor disables the whole call. Later motors are then only
                ' range-checked, because neither group test below matches an empty code.
                Case -1
                    strCode = ""
                Case 0
                    strCode = "1"
                    If bClear1 = True Then Motor1 = "Y"
                Case 1
                    strCode = "1"
                    If bClear1 = True Then Motor2 = "Y"
                Case 2
                    strCode = "1"
                    If bClear1 = True Then Motor3 = "Y"
                Case 3
                    strCode = "1"
                    If bClear1 = True Then Motor4 = "Y"

                ' Motors 4–7 reuse the same four slot fields as 0–3 and only the group code
                ' differs, so motor 4 and motor 0 both land in Motor1.
                Case 4
                    strCode = "2"
                    If bClear1 = True Then Motor1 = "Y"
                Case 5
                    strCode = "2"
                    If bClear1 = True Then Motor2 = "Y"
                Case 6
                    strCode = "2"
                    If bClear1 = True Then Motor3 = "Y"
                Case 7
                    strCode = "2"
                    If bClear1 = True Then Motor4 = "Y"
                ' Any number outside -1..7, such as -2 or 8, stops here before any I/O.
                Case Else
                    Return ErrorCode.CommandInvalid

            End Select

            ' Each further motor must belong to the group chosen by iMotor1. Example: iMotor1 = 1
            ' sets "1", so iMotor2 = 5 hits the strCode = "1" test under Case 5 and returns
            ' CommandInvalid. iMotor2 = 3 passes instead and, with bClear2, marks Motor4.
            Select Case iMotor2
                ' Omitted motor: nothing is validated and no slot is marked.
                Case -1

                Case 0
                    ' The group check comes before the clear mark, so a rejected call returns
                    ' without sending anything.
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor1 = "Y"
                Case 1
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor2 = "Y"
                Case 2
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor3 = "Y"
                Case 3
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor4 = "Y"

                Case 4
                    ' Mirror of the group-"2" test above: a group "1" call cannot also name motors
                    ' 4–7.
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor1 = "Y"
                Case 5
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor2 = "Y"
                Case 6
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor3 = "Y"
                Case 7
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear2 = True Then Motor4 = "Y"

                ' Out-of-range numbers are rejected here too, even though this motor's position
                ' argument would otherwise go unused.
                Case Else
                    Return ErrorCode.CommandInvalid

            End Select

            ' Same rule as for iMotor2: a motor of the other group ends the call with
            ' CommandInvalid. Naming the same motor twice is accepted and simply marks its slot
            ' again.
            Select Case iMotor3
                Case -1

                Case 0
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor1 = "Y"
                Case 1
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor2 = "Y"
                Case 2
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor3 = "Y"
                Case 3
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor4 = "Y"

                Case 4
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor1 = "Y"
                Case 5
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor2 = "Y"
                Case 6
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor3 = "Y"
                Case 7
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear3 = True Then Motor4 = "Y"
                Case Else
                    Return ErrorCode.CommandInvalid

            End Select

            ' Last validation pass. After it, every motor given is either -1 or in the same group
            ' as iMotor1.
            Select Case iMotor4
                Case -1

                Case 0
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor1 = "Y"
                Case 1
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor2 = "Y"
                Case 2
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor3 = "Y"
                Case 3
                    If strCode = "2" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor4 = "Y"

                Case 4
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor1 = "Y"
                Case 5
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor2 = "Y"
                Case 6
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor3 = "Y"
                Case 7
                    If strCode = "1" Then Return ErrorCode.CommandInvalid
                    If bClear4 = True Then Motor4 = "Y"

                Case Else
                    Return ErrorCode.CommandInvalid

            End Select
            ' An empty code means iMotor1 was -1. In that case nothing is sent and MessageOk is
            ' returned with all positions untouched.
            If strCode <> "" Then
                RetCode = ErrorCode.MessageOk
                ' Clearing is a separate command sent before the query, so the positions read
                ' afterwards reflect the cleared counters. This test looks only at the four flags.
                If bClear1 Or bClear2 Or bClear3 Or bClear4 Then
                    ' Clear command: the group code, then "M","S", then the four slot fields
                    ' holding "Y" or "X". Example: iMotor1 = 6 with bClear1 = True gives
                    ' "2","M","S","X","X","Y","X".
                    RetCode = Me.ProcessCommand(strCode, "M", "S", Motor1, Motor2, Motor3, Motor4, gWriteTimeout, gReadTimeout, ResponseList, OpResult)
                End If
                ' The query is sent only when clearing succeeded or was not requested. A failed
                ' clear returns its error code, and no position is read.
                If RetCode = ErrorCode.MessageOk Then
                    ' Query command: the same group and "M","S" fields, with "?" in the first slot
                    ' and the other three empty. It asks for all four step counts of the group at
                    ' once.
                    RetCode = Me.ProcessCommand(strCode, "M", "S", "?", "", "", "", gWriteTimeout, gReadTimeout, ResponseList, OpResult)
                    If RetCode = ErrorCode.MessageOk Then
                        ' A successful status with no list leaves every position as passed in and
                        ' still returns MessageOk.
                        If ResponseList IsNot Nothing Then
                            ' Maps each requested motor to its slot's reply. The index is the
                            ' motor number mod 4, so motors 2 and 6 both read ResponseList(2).
                            Select Case iMotor1
                                ' An omitted first motor never reaches this point, since an empty
                                ' group code skipped both commands.
                                Case -1

                                Case 0
                                    ' Count, Nothing and Length are checked in turn, so a short
                                    ' list or an empty entry just skips this motor instead of
                                    ' throwing.
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                ' Val reads the leading number of the ASCII text and
                                                ' ignores what follows, so "1500" followed by a line
                                                ' ending gives 1500. Text with no leading number
                                                ' gives 0. The Double result is then converted to
                                                ' the Integer argument.
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 1
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 3
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If

                                ' Group "2" motors read the same list positions as group "1",
                                ' because the reply belongs to whichever group was named in the
                                ' query.
                                Case 4
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 6
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 7
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition1 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If
                                ' Values outside -1..7 never get this far, because the validation
                                ' passes above already returned CommandInvalid for them.
                                Case Else
                                    Return ErrorCode.CommandInvalid

                            End Select
                            ' Same slot lookup for the second motor. If it names the same motor as
                            ' iMotor1, both arguments receive the same value.
                            Select Case iMotor2
                                Case -1
                                Case 0
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 1
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 3
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If

                                Case 4
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 6
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 7
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition2 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If
                                Case Else
                                    Return ErrorCode.CommandInvalid

                            End Select
                            ' The third motor uses the same index rule: Case n and Case n+4 read
                            ' the same entry.
                            Select Case iMotor3
                                Case -1
                                Case 0
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 1
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 3
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If

                                Case 4
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 6
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 7
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition3 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If
                                Case Else
                                    Return ErrorCode.CommandInvalid

                            End Select
                            ' The fourth motor uses the same lookup. An omitted motor (-1) leaves
                            ' iPosition4 unchanged.
                            Select Case iMotor4
                                Case -1
                                Case 0
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 1
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 2
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 3
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If

                                Case 4
                                    If ResponseList.Count > 0 Then
                                        If ResponseList(0) IsNot Nothing Then
                                            If ResponseList(0).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(0)))
                                            End If
                                        End If
                                    End If
                                Case 5
                                    If ResponseList.Count > 1 Then
                                        If ResponseList(1) IsNot Nothing Then
                                            If ResponseList(1).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(1)))
                                            End If
                                        End If
                                    End If
                                Case 6
                                    If ResponseList.Count > 2 Then
                                        If ResponseList(2) IsNot Nothing Then
                                            If ResponseList(2).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(2)))
                                            End If
                                        End If
                                    End If
                                Case 7
                                    If ResponseList.Count > 3 Then
                                        If ResponseList(3) IsNot Nothing Then
                                            If ResponseList(3).Length > 0 Then
                                                iPosition4 = Val(System.Text.Encoding.ASCII.GetString(ResponseList(3)))
                                            End If
                                        End If
                                    End If
                                Case Else
                                    Return ErrorCode.CommandInvalid

                            End Select
                        End If
                    End If
                End If
            End If
            ' Holds MessageOk, or the status of whichever command failed first, clear or query.
            Return RetCode
        Catch ex As Exception
            ' Keeps the exception for later inspection. Only this path writes it, so
            ' CommandInvalid returns leave the previous value in place.
            geLastException = ex
            ' Any exception becomes ErrorCode.Exception instead of propagating. This includes an
            ' overflow when a reply's number does not fit in Integer.
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Sets the positioning accuracy of one motor with a single command. The motor number picks the
    ''' group ("1" for 0–3, "2" for 4–7) and the slot (number mod 4). The accuracy is written as
    ''' decimal text into that slot, while the other three keep "X". Numbers outside 0–7 return
    ''' CommandInvalid without sending anything. No reply content is read; the result is
    ''' ProcessCommand's status.
    ''' </summary>
    Public Function MotorAccuracy(ByVal iMotorNumber As Integer, ByVal iAccuracy As Integer) _
                                    As ErrorCode

        ' Assigned on every path that reaches ProcessCommand, since the only other branch returns
        ' first.
        Dim strCode As String
        ' Untouched slots keep "X"; only the addressed motor's slot receives the accuracy.
        Dim Motor1 As String = "X"
        Dim Motor2 As String = "X"
        Dim Motor3 As String = "X"
        Dim Motor4 As String = "X"

        Dim response As Byte() = Nothing
        Dim ResponseList As List(Of Byte()) = Nothing
        Dim OpResult As ErrorCode() = Nothing
        Try

            ' Example: MotorAccuracy(6, 25) sends "2","T","A","X","X","25","X". The accuracy value
            ' itself is not range-checked, and a negative value is sent with its minus sign.
            Select Case iMotorNumber
                Case 0
                    strCode = "1"
                    ' Integer.ToString gives plain decimal digits, so 25 becomes "25".
                    Motor1 = iAccuracy.ToString
                Case 1
                    strCode = "1"
                    Motor2 = iAccuracy.ToString
                Case 2
                    strCode = "1"
                    Motor3 = iAccuracy.ToString
                Case 3
                    strCode = "1"
                    Motor4 = iAccuracy.ToString

                ' Same slot layout as motors 0–3; only the group code changes.
                Case 4
                    strCode = "2"
                    Motor1 = iAccuracy.ToString
                Case 5
                    strCode = "2"
                    Motor2 = iAccuracy.ToString
                Case 6
                    strCode = "2"
                    Motor3 = iAccuracy.ToString
                Case 7
                    strCode = "2"
                    Motor4 = iAccuracy.ToString
                ' -1 is not accepted here, unlike in MotorSteps, because exactly one motor must be
                ' addressed.
                Case Else
                    Return ErrorCode.CommandInvalid

            End Select
            ' Returns whatever status ProcessCommand reports. ResponseList and OpResult are not
            ' examined.
            Return Me.ProcessCommand(strCode, "T", "A", Motor1, Motor2, Motor3, Motor4, gWriteTimeout, gReadTimeout, ResponseList, OpResult)
        Catch ex As Exception
            ' As in MotorSteps, the exception is stored for later and reported as
            ' ErrorCode.Exception.
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds the same command as MotorAccuracy, with the same motor-to-group and slot mapping and
    ''' the same CommandInvalid rule. The only difference is that it sends "AI" instead of "A" as
    ''' the third field.
    ''' </summary>
    Public Function MotorAccuracyInternal(ByVal iMotorNumber As Integer, ByVal iAccuracy As Integer) _
                                    As ErrorCode

        ' As in MotorAccuracy, every path that reaches the send assigns this first.
        Dim strCode As String
        Dim Motor1 As String = "X"
        Dim Motor2 As String = "X"
        Dim Motor3 As String = "X"
        Dim Motor4 As String = "X"

        Dim response As Byte() = Nothing
        Dim ResponseList As List(Of Byte()) = Nothing
        Dim OpResult As ErrorCode() = Nothing
        Try

            ' Example: MotorAccuracyInternal(1, 10) sends "1","T","AI","X","10","X","X".
            Select Case iMotorNumber
                Case 0
                    strCode = "1"
                    Motor1 = iAccuracy.ToString
                Case 1
                    strCode = "1"
                    Motor2 = iAccuracy.ToString
                Case 2
                    strCode = "1"
                    Motor3 = iAccuracy.ToString
                Case 3
                    strCode = "1"
                    Motor4 = iAccuracy.ToString

                Case 4
                    strCode = "2"
                    Motor1 = iAccuracy.ToString
                Case 5
                    strCode = "2"
                    Motor2 = iAccuracy.ToString
                Case 6
                    strCode = "2"
                    Motor3 = iAccuracy.ToString
                Case 7
                    strCode = "2"
                    Motor4 = iAccuracy.ToString
                Case Else
                    Return ErrorCode.CommandInvalid

            End Select
            ' The status comes straight from ProcessCommand; nothing from the reply is parsed.
            Return Me.ProcessCommand(strCode, "T", "AI", Motor1, Motor2, Motor3, Motor4, gWriteTimeout, gReadTimeout, ResponseList, OpResult)
        Catch ex As Exception
            ' Same handling as the other methods: the exception is stored and ErrorCode.Exception
            ' is returned.
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

#End Region
#End Region

End Class
