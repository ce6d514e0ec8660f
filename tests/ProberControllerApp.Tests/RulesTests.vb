''' <summary>
''' clsProberController's rules that the jobs rest on: the framing of commands and messages, the
''' parsing of replies, and the error paths.
''' </summary>
Public Class RulesTests
    ''' <summary>
    ''' Builds the expected bytes: strings as ASCII, and every other part as one byte, which CByte
    ''' requires to be 0 to 255.
    ''' </summary>
    Private Shared Function Bytes(ByVal ParamArray oaParts() As Object) As Byte()
        Dim l As New List(Of Byte)
        For Each o As Object In oaParts
            If TypeOf o Is String Then
                l.AddRange(Encoding.ASCII.GetBytes(CStr(o)))
            Else
                l.Add(CByte(o))
            End If
        Next
        Return l.ToArray
    End Function

    <Fact>
    Public Sub Framing_CommandsCarryLengthPrefixesAndTerminator_MessagesConcatenate()
        Dim pc As New clsProberController
        Dim baCommand() As Byte = Nothing
        Dim baSecond() As Byte = Nothing
        Dim baMessage() As Byte = Nothing
        Assert.Equal(clsProberController.ErrorCode.CommandOk, pc.CreateCommand("1", "M", "", "100", "", "", "", baCommand))
        ' The layout is the length digits, controller, command, 6, sub-command, a 7 before each
        ' non-empty parameter, and 8. That is 3 + 2 + 1 + 1 + 3 + 1 = 11, so the prefix is 00B.
        Assert.Equal(Bytes("00B1M", 6, 7, "100", 8), baCommand)
        ' An empty parameter takes no slot: "" then "5" frames as "5" alone.
        Assert.Equal(clsProberController.ErrorCode.CommandOk, pc.CreateCommand("2", "T", "P", "", "5", "", "", baSecond))
        ' 3 + 2 + 1 + 1 + 1 + 1 + 1 = 10 gives 00A.
        Assert.Equal(Bytes("00A2T", 6, "P", 7, "5", 8), baSecond)
        ' The byte-array overload with no data writes no 7: 9 bytes, so the prefix is 009.
        Assert.Equal(clsProberController.ErrorCode.CommandOk, pc.CreateCommand("1", "M", "SP", New Byte() {}, baSecond))
        Assert.Equal(Bytes("0091M", 6, "SP", 8), baSecond)
        ' A Nothing message is started by the first command, and later commands are appended with
        ' no separator.
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.AddToMessage(baMessage, baCommand))
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.AddToMessage(baMessage, baSecond))
        Assert.Equal(baCommand.Concat(baSecond).ToArray, baMessage)
        ' A controller is one character; a first command of 4095 bytes or more is refused.
        Assert.Equal(clsProberController.ErrorCode.Exception, pc.CreateCommand("12", "M", "SP", "", "", "", "", baCommand))
        Dim baLong(4094) As Byte
        Dim baNew() As Byte = Nothing
        ' 4095 is hex FFF, the largest three-digit length. The refusal leaves baNew Nothing.
        Assert.Equal(clsProberController.ErrorCode.CommandLength, pc.AddToMessage(baNew, baLong))
        Assert.Null(baNew)
    End Sub

    <Fact>
    Public Sub ParseParmeters_SplitsFieldsAtSevenAndTakesOtherControlBytesAsCodes()
        Dim pc As New clsProberController
        Dim l As New List(Of Byte())
        Dim ec() As clsProberController.ErrorCode = Nothing
        ' Bytes between 7s are fields, and the 3 after the last field comes back as error code 3.
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.ParseParmeters(Bytes(7, "12", 7, "A", 3), l, ec, "0"))
        Assert.Equal({"12", "A"}, l.Select(Function(b) Encoding.ASCII.GetString(b)).ToArray)
        Assert.Equal({CType(3, clsProberController.ErrorCode)}, ec)
        ' Without a leading 7 the whole buffer is one field, control bytes and all.
        l = New List(Of Byte())
        pc.ParseParmeters(Bytes("AB", 3), l, ec, "0")
        Assert.Single(l)
        Assert.Equal(Bytes("AB", 3), l(0))
        Assert.Empty(ec)
        ' A trailing 7 leaves an empty last field.
        l = New List(Of Byte())
        pc.ParseParmeters(Bytes(7, "1", 7), l, ec, "0")
        Assert.Equal({"1", ""}, l.Select(Function(b) Encoding.ASCII.GetString(b)).ToArray)
    End Sub

    <Fact>
    Public Sub ParseErrors_JoinsMessagesInBrackets()
        Dim pc As New clsProberController
        ' Each code's message keeps its own parentheses. The messages are joined by | inside one
        ' bracket after the prefix.
        Assert.Equal("Prober Controller Errors [Timeout ()|Parameter Invalid ()]",
                     pc.ParseErrors({clsProberController.ErrorCode.CommandTimeOut, clsProberController.ErrorCode.ParameterInvalid}))
        ' No codes give an empty string rather than the bare prefix.
        Assert.Equal("", pc.ParseErrors(New clsProberController.ErrorCode() {}))
    End Sub

    <Fact>
    Public Sub ErrorPath_CodeInReply_ReturnsThatCodeAndNothingMoves()
        Dim pc As New clsProberController
        Dim bBoot As Boolean
        Dim iPosition As Integer = -1
        ' Motor 0 is homed and limited before any move.
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.Open(0, bBoot))
        Try
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.TravelHome(True, False, 0))
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.MotorLimits(0, -100, 100))
            ' 500 lies past the +100 limit, so the move is refused.
            Dim e As clsProberController.ErrorCode = pc.TravelPosition(True, 0, 500)
            Assert.Equal(clsProberController.ErrorCode.InvalidPosition, e)
            Assert.StartsWith("Position Beyond Hardware Limits", pc.ErrorMessage(e))
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.EncoderQuery(0, iPosition))
            ' The refused move left motor 0 at home.
            Assert.Equal(0, iPosition)
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.TravelPosition(True, 0, 50))
            pc.EncoderQuery(0, iPosition)
            Assert.Equal(50, iPosition)
        Finally
            pc.MotorLimits(0, 0, 0)
            pc.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TravelHome_MotorsOfBothControllers_IsRefusedAndHomesNothing()
        Dim pc As New clsProberController
        Dim bBoot As Boolean
        Dim iPosition As Integer = -1
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.Open(0, bBoot))
        Try
            ' Moves motor 6 away from 0 so that a homing can be seen.
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.TravelPosition(True, 6, 300))
            ' Motor 2 is on controller 1 and motor 5 on controller 2: one homing command can't carry both.
            Assert.Equal(clsProberController.ErrorCode.CommandInvalid, pc.TravelHome(False, True, 2, 5))
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.EncoderQuery(6, iPosition))
            ' Still 300: the refused homing moved nothing.
            Assert.Equal(300, iPosition)
            ' Motors 6 and 5 share a controller, so this homing is accepted and motor 6 goes to 0.
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.TravelHome(False, True, 6, 5))
            pc.EncoderQuery(6, iPosition)
            Assert.Equal(0, iPosition)
        Finally
            pc.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ErrorPath_NoReplyBeforeTheTimeout_IsAUsbError()
        Dim pc As New clsProberController
        Dim bBoot As Boolean
        Dim baParams() As Byte = Nothing
        Dim ec() As clsProberController.ErrorCode = Nothing
        pc.Open(0, bBoot)
        Try
            ' The length digits promise more bytes than are sent, so the controller waits on.
            Dim e As clsProberController.ErrorCode = pc.SendMessage(Bytes("0FF0C", 6, "V"), 1000, 100, baParams, ec)
            ' The prefix promises 255 bytes but only 7 are sent, so the wait ends as a USB I/O
            ' error.
            Assert.Equal(clsProberController.ErrorCode.USBIO, e)
            Assert.Equal("USB.Net: No reply before the timeout", pc.ErrorMessage(e))
        Finally
            pc.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ErrorPath_PortNotOpen()
        Dim pc As New clsProberController
        Dim sVersion As String = "old"
        ' Querying an unopened controller clears sVersion and fails as USB I/O.
        Dim e As clsProberController.ErrorCode = pc.QueryVersion(sVersion, True, True)
        Assert.Equal(clsProberController.ErrorCode.USBIO, e)
        Assert.Equal("", sVersion)
        Assert.Equal("USB.Net: Prober controller is not open", pc.ErrorMessage(e))
        ' Close on a controller that was never opened gives its own PortNotOpen code rather than
        ' USBIO.
        Assert.Equal(clsProberController.ErrorCode.PortNotOpen, pc.Close())
    End Sub

    <Fact>
    Public Sub Reply_EchoedCommandComesBeforeItsRecord()
        Dim pc As New clsProberController
        Dim bBoot As Boolean
        Dim baCommand() As Byte = Nothing
        Dim baMessage() As Byte = Nothing
        Dim baParams() As Byte = Nothing
        Dim ec() As clsProberController.ErrorCode = Nothing
        Dim l As List(Of Byte()) = Nothing
        pc.Open(0, bBoot)
        Try
            ' Sets the E option to Y before composing. The Finally block sets it back to N, so
            ' later tests get replies without the echo.
            pc.ProcessCommand("0", "C", "E", "Y", "", "", "", 1000, 1000, l, ec)
            pc.CreateCommand("0", "C", "M", "?", "", "", "", baCommand)
            pc.AddToMessage(baMessage, baCommand)
            Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.SendMessage(baMessage, 1000, 1000, baParams, ec))
            ' The reply starts with the command's own bytes, then 7 and NMC.
            Assert.Equal(baCommand.Concat(Bytes(7, "NMC")).ToArray, baParams)
            ' The reply carries one code per command in the message.
            Assert.Equal({clsProberController.ErrorCode.CommandOk}, ec)
        Finally
            pc.ProcessCommand("0", "C", "E", "N", "", "", "", 1000, 1000, l, ec)
            pc.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Queries_MotorsOfBothControllers_AreRefusedAndReadNothing()
        Dim pc As New clsProberController
        Dim bBoot As Boolean
        Dim dMoveback1 As Double = -1, dMoveback2 As Double = -1
        Assert.Equal(clsProberController.ErrorCode.MessageOk, pc.Open(0, bBoot))
        Try
            ' Motor 0 is on controller 1 and motor 5 on controller 2: one query can't answer both.
            Assert.Equal(clsProberController.ErrorCode.CommandInvalid, pc.QueryHomeBack(0, dMoveback1, 5, dMoveback2))
            ' Both outputs keep their -1, so nothing was read.
            Assert.Equal({-1.0, -1.0}, {dMoveback1, dMoveback2})
            ' The resolution and step-size queries refuse the same split across controllers.
            Assert.Equal(clsProberController.ErrorCode.CommandInvalid, pc.EncoderQueryResolution(0, dMoveback1, 5, dMoveback2))
            Assert.Equal(clsProberController.ErrorCode.CommandInvalid, pc.QueryStepSize(0, dMoveback1, 5, dMoveback2))
            Assert.Equal({-1.0, -1.0}, {dMoveback1, dMoveback2})
        Finally
            pc.Close()
        End Try
    End Sub
End Class
