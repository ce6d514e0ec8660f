Imports LibUsbDotNet
Imports LibUsbDotNet.DeviceNotify
Imports LibUsbDotNet.Main
Imports System.Threading

Partial Public Class clsProberController

#Region " Force XYZ"


    ''' <summary>
    ''' This function queries version of controller.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String, ByVal b1 As Boolean, ByVal b2 As Boolean) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode
        Dim i As Integer

        Try
            ' Cleared first so that a failed or empty reply leaves an empty string rather than the
            ' caller's old text.
            sVersion = ""
            ' Queries controller "0" with command "V" and message type "?". The optional queries
            ' to controllers "1" and "2" run only when this one returns MessageOk, so a failure
            ' here returns at once with sVersion still empty.
            ec = ProcessCommand("0", "C", "V", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing Then
                    If lResponse.Count > 0 AndAlso lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then
                        ' The first reply field starts the text and a second field is joined with
                        ' " : ". For example, fields "1.2" and "A" give "1.2 : A". Any further
                        ' fields from controller "0" are ignored.
                        sVersion = sVersion & System.Text.Encoding.ASCII.GetString(lResponse(0))
                    End If
                    ' A missing, null or empty second field adds nothing, so a one-field reply
                    ' gives just "1.2" with no separator.
                    If lResponse.Count > 1 AndAlso lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then
                        sVersion = sVersion & " : " & System.Text.Encoding.ASCII.GetString(lResponse(1))
                    End If
                End If
                ' When b1 is set, controller "1"'s reply is appended inside brackets. Each
                ' non-empty field is followed by two spaces, so "3.4" and "B" turn "1.2 : A" into
                ' "1.2 : A [3.4  B]".
                If b1 = True Then
                    ' ec is overwritten here, so the code returned at the end comes from the last
                    ' controller queried. If this query fails, the text built so far is kept and
                    ' only this bracket is skipped.
                    ec = ProcessCommand("1", "C", "V", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
                    If ec = ErrorCode.MessageOk Then
                        If lResponse IsNot Nothing Then
                            sVersion = sVersion & " ["
                            ' Every field in the reply is used, not just the first two, and null
                            ' or empty fields are skipped without leaving a gap.
                            For i = 0 To lResponse.Count - 1
                                If lResponse(i) IsNot Nothing AndAlso lResponse(i).Length > 0 Then
                                    sVersion = sVersion & System.Text.Encoding.ASCII.GetString(lResponse(i)) & "  "
                                End If
                            Next
                            ' Trim removes the two spaces after the last field before the bracket
                            ' is closed. An empty reply list still adds a bracket pair, giving
                            ' "1.2 : A []".
                            sVersion = sVersion.Trim
                            sVersion = sVersion & "]"
                        End If
                    End If
                End If
                ' Same steps as the b1 block, for controller "1"'s neighbour "2". When both flags
                ' are set, this bracket follows controller "1"'s, as in "1.2 : A [3.4  B] [5.6]".
                If b2 = True Then
                    ec = ProcessCommand("2", "C", "V", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
                    If ec = ErrorCode.MessageOk Then
                        If lResponse IsNot Nothing Then
                            sVersion = sVersion & " ["
                            For i = 0 To lResponse.Count - 1
                                If lResponse(i) IsNot Nothing AndAlso lResponse(i).Length > 0 Then
                                    sVersion = sVersion & System.Text.Encoding.ASCII.GetString(lResponse(i)) & "  "
                                End If
                            Next
                            sVersion = sVersion.Trim
                            sVersion = sVersion & "]"
                        End If
                    End If
                End If
            End If
            ' The code returned is MessageOk only if every query that was sent succeeded, since
            ' each later call replaces ec.
            Return ec

        Catch ex As Exception
            ' Any exception, such as one thrown inside ProcessCommand, is stored rather than
            ' passed on. sVersion keeps whatever text was built before the throw.
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' This function queries if motor controllers are installed.
    ''' </summary>
    Public Function QueryMotorControllers(ByRef bMotor1 As Boolean, ByRef bMotor2 As Boolean) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' Both flags start False, so a failed query, a missing field or any reply other than
            ' exactly "Y" reports that motor controller as absent.
            bMotor1 = False
            bMotor2 = False
            ' Command "C" with message type "?" goes to controller "0". Field 0 answers for the
            ' first motor controller and field 1 for the second.
            ec = ProcessCommand("0", "C", "C", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing Then
                    If lResponse.Count > 0 AndAlso lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then
                        ' The comparison is exact and case-sensitive: "y" or "Y " leaves the flag
                        ' False.
                        If System.Text.Encoding.ASCII.GetString(lResponse(0)) = "Y" Then bMotor1 = True
                    End If
                    ' Unlike field 0 there is no length test, which changes nothing here because
                    ' an empty field decodes to "" and fails the "Y" comparison.
                    If lResponse.Count > 1 AndAlso lResponse(1) IsNot Nothing Then
                        If System.Text.Encoding.ASCII.GetString(lResponse(1)) = "Y" Then bMotor2 = True
                    End If
                End If
            End If
            ' The flags are set only on MessageOk. Any other code returns with both still False.
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends command "A" to controller "0" with an empty value and returns ProcessCommand's code
    ''' directly. No reply fields are read.
    ''' </summary>
    Public Function Abort() As ErrorCode
        Dim Reply As ErrorCode() = Nothing
        Dim lResponse As List(Of Byte()) = Nothing
        Dim ec As ErrorCode
        Try
            ec = ProcessCommand("0", "C", "A", "", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            Return ec
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Sends command "F" to controller "0" and returns its code. Any reply fields are discarded.
    ''' </summary>
    Public Function FileLoad() As ErrorCode
        Dim ecFileLoad As ErrorCode
        Dim Reply As ErrorCode() = Nothing
        Dim lResponse As List(Of Byte()) = Nothing

        Try
            ecFileLoad = ProcessCommand("0", "C", "F", "", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            Return ecFileLoad
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends command "R" to the controller whose number is given, converted to text, so 2 becomes
    ''' address "2". No range check is made here; any integer, including negatives, is sent as
    ''' written.
    ''' </summary>
    Public Function Reset(ByVal icontroller As Integer) As ErrorCode
        Dim ecReset As ErrorCode
        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing

        Try
            ecReset = ProcessCommand(icontroller.ToString(), "C", "R", "", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            ' Blocks the calling thread for five seconds after the reset is sent, so a call from a
            ' UI thread freezes it for that time.
            Thread.Sleep(5000)
            Return ErrorCode.MessageOK
        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Reads the serial number from controller "0" with command "SN" and message type "?". Only the
    ''' first reply field is used, decoded as ASCII.
    ''' </summary>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' Cleared first, so a failed query or an empty first field returns "" rather than the
            ' caller's old value.
            sSerialNumber = ""
            ec = ProcessCommand("0", "C", "SN", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing AndAlso lResponse.Count > 0 Then
                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then
                        sSerialNumber = sSerialNumber & System.Text.Encoding.ASCII.GetString(lResponse(0))
                    End If
                End If
            End If
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Writes the serial number with the same "SN" command on controller "0", putting the text
    ''' where the query methods put "?". The string goes to ProcessCommand as given, with no length
    ''' or character check here.
    ''' </summary>
    Public Function WriteSerialNumber(ByVal sSerialNumber As String) As ErrorCode
        Dim sCommand As String = ""
        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' An empty sSerialNumber sends an empty value in that slot, the same shape of call
            ' that Abort and FileLoad make.
            ec = ProcessCommand("0", "C", "SN", sSerialNumber, "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends command "SL" with value "N" to controller "0" and returns the result without reading
    ''' any reply fields.
    ''' </summary>
    Public Function ClearStop() As ErrorCode
        Dim sCommand As String = ""
        Dim aSend As Byte() = Nothing
        Dim ec As ErrorCode
        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing

        Try
            ec = ProcessCommand("0", "C", "SL", "N", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other queries, ecLast is not reset first, so on a failed query or an empty reply
    ''' the caller's value is left as it was.
    ''' </summary>
    Public Function QueryLastError(ByRef ecLast As ErrorCode) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' Command "LE" with message type "?" goes to controller "0". Only the first reply
            ' field is decoded.
            ec = ProcessCommand("0", "C", "LE", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing Then
                    If lResponse.Count > 0 AndAlso lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then
                        ' Val reads the leading number and skips blanks, so "12" and "12 X" both
                        ' give 12, and text with no leading digits gives 0. CInt then rounds, and
                        ' the result is stored as an ErrorCode even if no member has that value. A
                        ' number too large for Integer makes CInt throw, which is caught and
                        ' returned as ErrorCode.Exception.
                        ecLast = CInt(Val(System.Text.Encoding.ASCII.GetString(lResponse(0))))
                    End If
                End If
            End If
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try
    End Function
    
    ''' <summary>
    ''' Reads the model from controller "0" with command "M" and message type "?". Only the first
    ''' reply field is used.
    ''' </summary>
    Public Function QueryModel(ByRef sModel As String) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' Starts empty, so a failure or an empty first field returns "".
            sModel = ""
            ec = ProcessCommand("0", "C", "M", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing AndAlso lResponse.Count > 0 Then
                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then
                        sModel = System.Text.Encoding.ASCII.GetString(lResponse(0))
                    End If
                End If
            End If
            Return ec

        Catch ex As Exception
            geLastException = ex
            Return ErrorCode.Exception
        End Try

    End Function
    ''' <summary>
    ''' Maps motor numbers 0 to 3 onto controller "1" and 4 to 7 onto controller "2", with -1
    ''' meaning unused. Any number outside -1 to 7, or a set that spans both controllers, returns
    ''' CommandInvalid. The controller is taken from iMotor1 alone, and each later motor is only
    ''' checked against it. sController is assigned only when iMotor1 is in range, so an
    ''' out-of-range iMotor1 leaves the caller's value as it was.
    ''' </summary>
    Private Function GetController(ByVal iMotor1 As Integer, ByVal iMotor2 As Integer, ByVal iMotor3 As Integer, ByVal iMotor4 As Integer, ByRef sController As String) As ErrorCode

        Dim Reply As ErrorCode
        Try
            Reply = ErrorCode.MessageOk

            ' Example: iMotor1 = 6 gives "2". Then iMotor2 = 1 fails because motor 1 maps to "1",
            ' while iMotor2 = 5 or -1 passes.
            Select Case iMotor1
                Case -1
                    ' When iMotor1 is unused the controller is empty. The later checks only
                    ' compare against "1" and "2", so motors 2 to 4 then pass with any value from
                    ' -1 to 7.
                    sController = ""
                Case 0
                    sController = "1"
                Case 1
                    sController = "1"
                Case 2
                    sController = "1"
                Case 3
                    sController = "1"
                Case 4
                    sController = "2"
                Case 5
                    sController = "2"
                Case 6
                    sController = "2"
                Case 7
                    sController = "2"
                Case Else
                    Reply = ErrorCode.CommandInvalid
                    Return Reply
            End Select

            ' Motors 2 to 4 repeat the same rule: 0 to 3 must not follow a controller "2" choice,
            ' and 4 to 7 must not follow a controller "1" choice.
            Select Case iMotor2
                Case -1
                Case 0
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 1
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 2
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 3
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 4
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 5
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 6
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 7
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case Else
                    Reply = ErrorCode.CommandInvalid
                    Return Reply
            End Select

            Select Case iMotor3
                Case -1
                Case 0
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 1
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 2
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 3
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 4
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 5
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 6
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 7
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case Else
                    Reply = ErrorCode.CommandInvalid
                    Return Reply
            End Select

            Select Case iMotor4
                Case -1
                Case 0
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 1
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 2
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 3
                    If sController = "2" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 4
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 5
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 6
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case 7
                    If sController = "1" Then
                        Reply = ErrorCode.CommandInvalid
                        Return Reply
                    End If
                Case Else
                    Reply = ErrorCode.CommandInvalid
                    Return Reply
            End Select

            ' Reached only when all four numbers are in range and agree with the controller chosen
            ' from iMotor1.
            Reply = ErrorCode.MessageOk
        Catch ex As Exception
            geLastException = ex
            ' On an exception, sController keeps whatever was assigned before the throw.
            Reply = ErrorCode.Exception
        End Try
        Return Reply
    End Function

    ''' <summary>
    ''' This function queries home back distance for up to four motors. The function will automatically 
    ''' query the specified controller. All four motor parameters must be on the same controller.
    ''' </summary>
    Public Function QueryHomeBack(ByVal iMotor1 As Integer, ByRef dMoveback1 As Double, Optional ByVal iMotor2 As Integer = -1, Optional ByRef dMoveback2 As Double = 0, Optional ByVal iMotor3 As Integer = -1, Optional ByRef dMoveback3 As Double = 0, Optional ByVal iMotor4 As Integer = -1, Optional ByRef dMoveback4 As Double = 0) As ErrorCode
        Dim sCommand As String = ""
        Dim sMessageType As String = "?"
        Dim sX As String = "X"
        Dim sY As String = "X"
        Dim sZ As String = "X"

        Dim aSend As Byte() = Nothing

        Dim lResponse As List(Of Byte()) = Nothing
        Dim Reply As ErrorCode() = Nothing
        Dim ec As ErrorCode

        Try
            ' GetController picks the controller address from the motor numbers and returns it in
            ' sCommand. It also checks that all the given motors share one controller.
            ec = GetController(iMotor1, iMotor2, iMotor3, iMotor4, sCommand)
            ' An empty address means iMotor1 was -1 or out of range, and any other code means a
            ' later motor failed the check. Nothing is sent in either case, and GetController's
            ' code is returned as is while every distance stays unchanged.
            If sCommand = "" Or ec <> ErrorCode.MessageOk Then Return ec
            ' Sends command "HB" with "?" to the chosen controller. The second argument is "M",
            ' where every other method in this region passes "C". Each reply field is then read as
            ' the back-off distance of one motor on that controller.
            ec = ProcessCommand(sCommand, "M", "HB", "?", "", "", "", gWriteTimeout, gReadTimeout, lResponse, Reply)
            If ec = ErrorCode.MessageOk Then
                If lResponse IsNot Nothing Then
                    If lResponse IsNot Nothing Then
                        ' A motor's field index is its number modulo 4, so motor 6 reads field 2
                        ' and motor 1 reads field 1. If that field is missing or empty, the
                        ' distance is left unchanged, so an omitted optional keeps its default of
                        ' 0.
                        Select Case iMotor1
                            Case -1
                            Case 0
                                If lResponse.Count > 0 Then
                                    ' Val always uses "." as the decimal separator whatever the
                                    ' current culture, so "1.25" gives 1.25. Text with no leading
                                    ' number gives 0.
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 1
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 2
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 3
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case 4
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 5
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 6
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 7
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback1 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case Else
                                Return ErrorCode.CommandInvalid
                        End Select

                        ' The second motor is decoded from the same reply with the same modulo-4
                        ' field choice. A -1 leaves dMoveback2 untouched.
                        Select Case iMotor2
                            Case -1
                            Case 0
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 1
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 2
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 3
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case 4
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 5
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 6
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 7
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback2 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case Else
                                Return ErrorCode.CommandInvalid
                        End Select

                        ' The third motor uses the same field mapping. Two motors with the same
                        ' number read the same field.
                        Select Case iMotor3
                            Case -1
                            Case 0
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 1
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 2
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 3
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case 4
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 5
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 6
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 7
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback3 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case Else
                                Return ErrorCode.CommandInvalid
                        End Select

                        ' The fourth motor is decoded in the same way. A -1 leaves dMoveback4 at
                        ' the caller's value.
                        Select Case iMotor4
                            Case -1
                            Case 0
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 1
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 2
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 3
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case 4
                                If lResponse.Count > 0 Then
                                    If lResponse(0) IsNot Nothing AndAlso lResponse(0).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(0)))
                                End If
                            Case 5
                                If lResponse.Count > 1 Then
                                    If lResponse(1) IsNot Nothing AndAlso lResponse(1).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(1)))
                                End If
                            Case 6
                                If lResponse.Count > 2 Then
                                    If lResponse(2) IsNot Nothing AndAlso lResponse(2).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(2)))
                                End If
                            Case 7
                                If lResponse.Count > 3 Then
                                    If lResponse(3) IsNot Nothing AndAlso lResponse(3).Length > 0 Then dMoveback4 = Val(System.Text.Encoding.ASCII.GetString(lResponse(3)))
                                End If
                            Case Else
                                Return ErrorCode.CommandInvalid
                        End Select

                    End If
                End If
            End If
            ' Returns ProcessCommand's code. On any code other than MessageOk, none of the
            ' distances are written.
            Return ec

        Catch ex As Exception
            geLastException = ex
            ' The exception is stored in geLastException. Distances already decoded before the
            ' throw keep their new values.
            Return ErrorCode.Exception
        End Try

    End Function

#End Region

End Class
