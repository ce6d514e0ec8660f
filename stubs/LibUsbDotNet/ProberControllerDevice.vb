' Plain stand-in for the prober-controller device that sits behind the LibUsbDotNet stand-in (not the
' real firmware). It reads the framing that clsProberController writes (3 hex length digits,
' controller, command, 6, subcommand, 7 and parameters, 8; a message may end with 0) and answers as an
' idle, healthy controller: one record per command (3 hex count, parameters, code byte) and a final
' status byte. Values that set-commands set are returned by the matching queries; its identity comes
' from LibUsbDotNet.ProberController.ini beside this assembly.

Friend Class ProberControllerDevice
    ' Codes as clsProberController.ErrorCode numbers them.
    Private Const MessageOk As Byte = 0
    Private Const MessageCommandErrors As Byte = 1
    Private Const CommandOk As Byte = 10
    Private Const CommandNotConnected As Byte = 15
    Private Const CommandNotSupported As Byte = 16
    Private Const CommandInvalid As Byte = 17
    Private Const CommandInvalidController As Byte = 18
    Private Const CommandLength As Byte = 21
    Private Const SubCommandInvalid As Byte = 24
    Private Const ParameterInvalid As Byte = 25
    Private Const CommandMalformed As Byte = 26
    Private Const CannotOpenFile As Byte = 30
    Private Const InvalidPosition As Byte = 31
    Private Const PastLimit As Byte = 32

    Private Const SubCommandPrefix As Byte = 6
    Private Const ParameterPrefix As Byte = 7
    Private Const CommandTerminator As Byte = 8
    Private Const EchoPrefix As Byte = 5
    Private Const SDBlockSize As Integer = 3584
    Private Const LimitOverride As Integer = 1000000

    Private Shared moAttached As ProberControllerDevice
    Private Shared mbLoaded As Boolean

    ' Subcommands each command knows, as the controller lists them.
    Private Shared ReadOnly msSubCommands As New Dictionary(Of String, String()) From {
        {"C", {"A", "B", "C", "D", "DCI", "DCO", "DE", "DO", "DP", "E", "F", "IE", "IO", "IP", "L", "LE", "LED", "M", "MC", "PWM", "R", "SE", "SL", "SN", "SP", "TO", "V", "VP"}},
        {"D", {"EE", "SDE", "SDR", "SDW"}},
        {"E", {"D", "D1", "E", "F", "I", "M", "P", "PO", "Q", "R", "S", "W", "Z"}},
        {"L", {"CW", "CCW", "H", "P", "R", "S"}},
        {"M", {"A", "BL", "CA", "CM", "CO", "COF", "COM", "CR", "CRL", "CS", "CSS", "CT", "CX", "DI", "E", "HB", "HR", "M", "P", "Q", "RH", "RL", "S", "SS", "T", "X"}},
        {"T", {"A", "AI", "D", "H", "M", "P"}},
        {"P", {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}}}

    ' Identity from the settings file.
    Friend ReadOnly Vid As Integer
    Friend ReadOnly Pid As Integer
    Private ReadOnly msSettings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' State that set-commands change.
    Private ReadOnly mdSlots As New Dictionary(Of String, String())
    Private ReadOnly miPosition(2, 3) As Integer
    Private ReadOnly miSteps(2, 3) As Integer
    Private ReadOnly mdCard As New Dictionary(Of String, List(Of Byte))(StringComparer.OrdinalIgnoreCase)
    Private msReadFile As String = ""
    Private miReadOffset As Integer
    Private mbEcho As Boolean
    Private mbLastError As Byte = MessageOk

    ' Bytes received and not yet answered, and the answers not yet read.
    Private ReadOnly mlInput As New List(Of Byte)
    Private ReadOnly mlOutput As New List(Of Byte)

    ''' <summary>The controller on this machine's USB, or Nothing when its settings file is missing.</summary>
    Friend Shared ReadOnly Property Attached As ProberControllerDevice
        Get
            If Not mbLoaded Then
                mbLoaded = True
                Dim sFile As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(ProberControllerDevice).Assembly.CodeBase).LocalPath), "LibUsbDotNet.ProberController.ini")
                If File.Exists(sFile) Then moAttached = New ProberControllerDevice(sFile)
            End If
            Return moAttached
        End Get
    End Property

    Private Sub New(ByVal sFile As String)
        For Each sLine As String In File.ReadAllLines(sFile)
            Dim iEqual As Integer = sLine.IndexOf("="c)
            If iEqual > 0 AndAlso Not sLine.TrimStart.StartsWith(";") Then
                msSettings(sLine.Substring(0, iEqual).Trim) = sLine.Substring(iEqual + 1).Trim
            End If
        Next
        Vid = Convert.ToInt32(Setting("VendorID", "0"), 16)
        If Setting("Mode", "Application").Equals("Bootloader", StringComparison.OrdinalIgnoreCase) Then
            Pid = Convert.ToInt32(Setting("BootloaderProductID", "0"), 16)
        Else
            Pid = Convert.ToInt32(Setting("ProductID", "0"), 16)
        End If
        SetSlots("0", "C", "SN", Setting("SerialNumber", ""))
        For Each sName As String In Setting("SDCard", "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            mdCard(sName.Trim) = New List(Of Byte)
        Next
    End Sub

    Private Function Setting(ByVal sKey As String, ByVal sDefault As String) As String
        Dim sValue As String = Nothing
        If msSettings.TryGetValue(sKey, sValue) Then Return sValue
        Return sDefault
    End Function

    ''' <summary>A host opened the device: anything half received before is dropped.</summary>
    Friend Sub Connect()
        mlInput.Clear()
        mlOutput.Clear()
    End Sub

    Friend Sub Flush()
        mlOutput.Clear()
    End Sub

    Friend Function ReadReply(ByVal baBuffer() As Byte, ByVal iOffset As Integer, ByVal iCount As Integer, ByVal iTimeout As Integer) As Integer
        If mlOutput.Count = 0 Then
            ' Nothing to answer: the read waits out its timeout.
            If iTimeout > 0 Then Threading.Thread.Sleep(iTimeout)
            Return 0
        End If
        Dim iLength As Integer = Math.Min(iCount, mlOutput.Count)
        mlOutput.CopyTo(0, baBuffer, iOffset, iLength)
        mlOutput.RemoveRange(0, iLength)
        Return iLength
    End Function

    ''' <summary>Takes one transfer. Every complete message in the input is answered.</summary>
    Friend Sub Receive(ByVal baData() As Byte, ByVal iOffset As Integer, ByVal iCount As Integer)
        For i As Integer = iOffset To iOffset + iCount - 1
            mlInput.Add(baData(i))
        Next
        Dim lReply As New List(Of Byte)
        Dim bStatus As Byte = MessageOk
        Dim iPos As Integer = 0
        Dim bAny As Boolean = False
        Do While iPos < mlInput.Count
            If mlInput(iPos) = 0 Then
                ' Message terminator between commands.
                iPos += 1
                Continue Do
            End If
            Dim iLength As Integer = -1
            If iPos + 3 <= mlInput.Count Then
                Dim sHex As String = Encoding.ASCII.GetString(mlInput.ToArray, iPos, 3)
                If Not Integer.TryParse(sHex, Globalization.NumberStyles.AllowHexSpecifier, Nothing, iLength) Then iLength = -1
            ElseIf mlInput.Count - iPos < 3 Then
                ' The length digits are still on their way.
                Exit Do
            End If
            If iLength >= 0 AndAlso iLength >= 6 AndAlso iPos + iLength > mlInput.Count Then
                ' The rest of the command is still on their way.
                Exit Do
            End If
            Dim baCommand() As Byte
            Dim bCode As Byte
            Dim baParams As List(Of Byte) = Nothing
            If iLength < 6 Then
                baCommand = mlInput.GetRange(iPos, mlInput.Count - iPos).ToArray
                bCode = CommandMalformed
                iPos = mlInput.Count
            Else
                baCommand = mlInput.GetRange(iPos, iLength).ToArray
                iPos += iLength
                bCode = Execute(baCommand, baParams)
                If bCode = CommandLength Then iPos = mlInput.Count
            End If
            bAny = True
            If mbEcho Then
                lReply.Add(EchoPrefix)
                lReply.AddRange(baCommand)
            End If
            If baParams Is Nothing Then baParams = New List(Of Byte)
            lReply.AddRange(Encoding.ASCII.GetBytes(Hex(baParams.Count).PadLeft(3, "0"c)))
            lReply.AddRange(baParams)
            lReply.Add(bCode)
            If bCode <> CommandOk Then
                bStatus = MessageCommandErrors
                mbLastError = bCode
            End If
        Loop
        mlInput.RemoveRange(0, Math.Min(iPos, mlInput.Count))
        If bAny Then
            lReply.Add(bStatus)
            mlOutput.AddRange(lReply)
        End If
    End Sub

    ''' <summary>Carries out one command and gives its code; a query fills baParams.</summary>
    Private Function Execute(ByVal baCommand() As Byte, ByRef baParams As List(Of Byte)) As Byte
        If baCommand(baCommand.Length - 1) <> CommandTerminator Then Return CommandLength
        If baCommand(5) <> SubCommandPrefix Then Return CommandInvalid
        Dim sController As String = ChrW(baCommand(3))
        Dim sCommand As String = ChrW(baCommand(4))
        If sController <> "0" And sController <> "1" And sController <> "2" Then Return CommandInvalidController
        ' Subcommand up to the first 7 (or the terminator), then the parameters.
        Dim iIndex As Integer = 6
        Dim sSub As New StringBuilder
        Do While iIndex < baCommand.Length - 1 AndAlso baCommand(iIndex) <> ParameterPrefix
            sSub.Append(ChrW(baCommand(iIndex)))
            iIndex += 1
        Loop
        Dim baRaw() As Byte = New Byte(-1) {}
        If iIndex < baCommand.Length - 1 Then
            ReDim baRaw(baCommand.Length - iIndex - 3)
            Array.Copy(baCommand, iIndex + 1, baRaw, 0, baRaw.Length)
        End If
        Dim saParams() As String = If(baRaw.Length = 0, New String(-1) {}, Encoding.ASCII.GetString(baRaw).Split(ChrW(ParameterPrefix)))

        If Not msSubCommands.ContainsKey(sCommand) Then Return CommandNotSupported
        If Array.IndexOf(msSubCommands(sCommand), sSub.ToString) < 0 Then Return SubCommandInvalid
        If sController <> "0" AndAlso Setting("MotorController" & sController, "Y") <> "Y" Then Return CommandNotConnected
        Select Case sCommand
            Case "E", "L", "M", "T"
                If sController = "0" Then Return CommandInvalidController
            Case "D", "P"
                If sController <> "0" Then Return CommandInvalidController
        End Select

        Dim bQuery As Boolean = saParams.Length > 0 AndAlso saParams(0) = "?"
        Dim iController As Integer = CInt(sController)
        Select Case sCommand & " " & sSub.ToString
            Case "C B"
                Return CommandNotSupported
            Case "C V"
                If Not bQuery Then Return ParameterInvalid
                ' The controller's firmware then its boot loader's; a motor controller's, once per motor.
                If iController = 0 Then
                    baParams = Fields(Setting("Version", ""), Setting("BootVersion", ""))
                Else
                    Dim sMotor As String = Setting("MotorVersion", "")
                    baParams = Fields(sMotor, sMotor, sMotor, sMotor)
                End If
            Case "C C"
                If Not bQuery Then Return ParameterInvalid
                baParams = Fields(Setting("MotorController1", "Y"), Setting("MotorController2", "Y"))
            Case "C M"
                If Not bQuery Then Return ParameterInvalid
                baParams = Fields(Setting("Model", ""))
            Case "C VP"
                If Not bQuery Then Return ParameterInvalid
                baParams = Fields(Vid.ToString("X4"), Pid.ToString("X4"))
            Case "C LE"
                If Not bQuery Then Return ParameterInvalid
                baParams = Fields(mbLastError.ToString)
                mbLastError = MessageOk
            Case "C DCI"
                If Not bQuery Then Return ParameterInvalid
                ' An Access HF's continuity test answers from where its probes are: the top input off (shorted) or on.
                Dim iShorted As Integer = ContinuityTest()
                baParams = Fields(If(iShorted < 0, Setting("DigitalInputs", "000000000000000"), If(iShorted = 1, "0", "80")))
            Case "C E"
                If bQuery Then
                    baParams = Fields(If(mbEcho, "Y", "N"))
                ElseIf saParams.Length > 0 Then
                    mbEcho = saParams(0) = "Y"
                End If
            Case "C D"
                If saParams.Length > 0 Then Threading.Thread.Sleep(Math.Max(0, CInt(Val(saParams(0)))))
            Case "C A", "C F", "C R", "C L", "C MC", "D EE"
                ' Abort, flush, reset and the like leave an idle controller as it is.
            Case "C DCO"
                Dim saBanks() As String = GetSlots(iController, "C", "DCO")
                If bQuery Then
                    baParams = Fields(saBanks)
                Else
                    If saParams.Length > 0 AndAlso saParams(0) <> "X" AndAlso saParams(0) <> "" Then
                        saBanks(0) = saParams(0)
                        Dim cBit As Char = If(saParams(0) = "0", "0"c, "1"c)
                        For iBank As Integer = 1 To 3
                            saBanks(iBank) = New String(cBit, 15)
                        Next
                    End If
                    For iBank As Integer = 1 To Math.Min(3, saParams.Length - 1)
                        Dim caBits() As Char = saBanks(iBank).PadRight(15, "0"c).ToCharArray
                        For iBit As Integer = 0 To Math.Min(caBits.Length, saParams(iBank).Length) - 1
                            If saParams(iBank)(iBit) = "0"c Or saParams(iBank)(iBit) = "1"c Then caBits(iBit) = saParams(iBank)(iBit)
                        Next
                        saBanks(iBank) = New String(caBits)
                    Next
                End If
            Case "M S", "E Q", "E Z"
                Dim iaCounter(,) As Integer = If(sSub.ToString = "S", miSteps, miPosition)
                If bQuery Then
                    baParams = Fields(iaCounter(iController, 0).ToString, iaCounter(iController, 1).ToString, iaCounter(iController, 2).ToString, iaCounter(iController, 3).ToString)
                Else
                    For iSlot As Integer = 0 To Math.Min(3, saParams.Length - 1)
                        If saParams(iSlot) = "Y" Then
                            iaCounter(iController, iSlot) = 0
                        ElseIf IsNumeric(saParams(iSlot)) Then
                            iaCounter(iController, iSlot) = CInt(saParams(iSlot))
                        End If
                    Next
                End If
            Case "M Q"
                ' Per motor: alarm flag, then whether it is powered.
                If Not bQuery Then Return ParameterInvalid
                Dim saPower() As String = GetSlots(iController, "M", "E")
                baParams = Fields("N" & saPower(0), "N" & saPower(1), "N" & saPower(2), "N" & saPower(3))
            Case "E S"
                ' Per encoder: error flag, then the alarm line.
                If Not bQuery Then Return ParameterInvalid
                baParams = Fields("NN", "NN", "NN", "NN")
            Case "L S"
                ' Per motor: clockwise limit, counter-clockwise limit, home sensor (on at 0).
                If Not bQuery Then Return ParameterInvalid
                Dim saLimits(3) As String
                For iSlot As Integer = 0 To 3
                    saLimits(iSlot) = "NN" & If(miPosition(iController, iSlot) = 0, "Y", "N")
                Next
                baParams = Fields(saLimits)
            Case "T H"
                For iSlot As Integer = 0 To Math.Min(3, saParams.Length - 1)
                    If saParams(iSlot) <> "X" And saParams(iSlot) <> "" Then
                        miPosition(iController, iSlot) = 0
                        miSteps(iController, iSlot) = 0
                    End If
                Next
            Case "T M", "T D", "T P"
                Dim bCode As Byte = CommandOk
                For iSlot As Integer = 0 To Math.Min(3, saParams.Length - 1)
                    If IsNumeric(saParams(iSlot)) Then
                        Dim iTarget As Integer = CInt(saParams(iSlot))
                        If sSub.ToString <> "P" Then iTarget += miPosition(iController, iSlot)
                        ' A travel distance towards home stops at the home sensor (at 0) when its
                        ' home or counter-clockwise limit is enabled, as the homing travels expect.
                        If sSub.ToString = "D" AndAlso iTarget < 0 AndAlso miPosition(iController, iSlot) >= 0 AndAlso (GetSlots(iController, "L", "H")(iSlot) = "Y" Or GetSlots(iController, "L", "CCW")(iSlot) = "Y") Then iTarget = 0
                        If WithinLimits(iController, iSlot, iTarget) Then
                            miSteps(iController, iSlot) += iTarget - miPosition(iController, iSlot)
                            miPosition(iController, iSlot) = iTarget
                        Else
                            bCode = If(sSub.ToString = "P", InvalidPosition, PastLimit)
                        End If
                    End If
                Next
                Return bCode
            Case "D SDW"
                ' 12-character name, 3 hex digits of size, then the data. Size 0 deletes the file.
                If baRaw.Length < 15 Then Return ParameterInvalid
                Dim sName As String = Encoding.ASCII.GetString(baRaw, 0, 12).Trim
                Dim iSize As Integer
                If Not Integer.TryParse(Encoding.ASCII.GetString(baRaw, 12, 3), Globalization.NumberStyles.AllowHexSpecifier, Nothing, iSize) Then Return ParameterInvalid
                If iSize = 0 Then
                    mdCard.Remove(sName)
                Else
                    If baRaw.Length - 15 < iSize Then Return ParameterInvalid
                    If Not mdCard.ContainsKey(sName) Then mdCard(sName) = New List(Of Byte)
                    For i As Integer = 15 To 15 + iSize - 1
                        mdCard(sName).Add(baRaw(i))
                    Next
                End If
            Case "D SDR"
                ' Each read gives the next block and a closing 0; after the last block an empty reply.
                If baRaw.Length < 12 Then Return ParameterInvalid
                Dim sName As String = Encoding.ASCII.GetString(baRaw, 0, 12).Trim
                If Not mdCard.ContainsKey(sName) Then Return CannotOpenFile
                If Not sName.Equals(msReadFile, StringComparison.OrdinalIgnoreCase) Then
                    msReadFile = sName
                    miReadOffset = 0
                End If
                Dim lFile As List(Of Byte) = mdCard(sName)
                Dim iBlock As Integer = Math.Min(SDBlockSize, lFile.Count - miReadOffset)
                baParams = New List(Of Byte)
                If iBlock > 0 Then
                    baParams.AddRange(lFile.GetRange(miReadOffset, iBlock))
                    baParams.Add(0)
                    miReadOffset += iBlock
                Else
                    msReadFile = ""
                    miReadOffset = 0
                End If
            Case "D SDE"
                If saParams.Length = 0 OrElse Not mdCard.ContainsKey(saParams(0).Trim) Then Return CannotOpenFile
            Case "P 1", "P 9"
                If saParams.Length = 0 OrElse Not mdCard.ContainsKey(saParams(0).Trim) Then Return CannotOpenFile
            Case Else
                ' Settings kept per controller: each of the four slots takes its value unless it
                ' is "X"; "?" returns them.
                Dim saSlots() As String = GetSlots(iController, sCommand, sSub.ToString)
                If bQuery Then
                    If iController = 0 Then
                        baParams = Fields(saSlots(0))
                    Else
                        baParams = Fields(saSlots)
                    End If
                Else
                    For iSlot As Integer = 0 To Math.Min(3, saParams.Length - 1)
                        If saParams(iSlot) <> "X" Then saSlots(iSlot) = saParams(iSlot)
                    Next
                End If
        End Select
        Return CommandOk
    End Function

    ''' <summary>
    ''' The continuity test that an Access HF sets on controller 2's first output bank, with the camera offset post
    ''' fitted (OffsetPost=X,Y,diameter,top Z,touch,tips: the stage's X and Y with the probes' rotation centre over the
    ''' post's centre, the spacing position at which the two probes touch and their tips' distance there): 1 shorted,
    ''' 0 open, -1 no such test or no post.
    ''' </summary>
    Private Function ContinuityTest() As Integer
        Dim saPost() As String = Setting("OffsetPost", "").Split(","c)
        If saPost.Length < 6 OrElse Setting("Model", "") <> "Access HF" Then Return -1
        Dim dGap As Double = miPosition(1, 3) - Val(saPost(4))
        Dim sTest As String = GetSlots(2, "C", "DCO")(0)
        Select Case sTest
            Case "YNYYNYNN", "YYNNYYNN"
                ' The two probes against each other.
                Return If(dGap <= 0, 1, 0)
            Case "YNYYYYNY", "YYNYYYNY"
                ' Probe 1 (channel A) or 2 against the post: its tip half the tips' distance from the rotation centre,
                ' turned with the rotation (thousandths of a degree), at or below the post's top.
                Dim dTurn As Double = miPosition(1, 2) / 1000 * Math.PI / 180
                Dim dSide As Double = If(sTest = "YNYYYYNY", -0.5, 0.5) * (Val(saPost(5)) + Math.Max(0, dGap))
                Dim dX As Double = miPosition(1, 0) - Val(saPost(0)) + dSide * Math.Cos(dTurn)
                Dim dY As Double = miPosition(1, 1) - Val(saPost(1)) - dSide * Math.Sin(dTurn)
                Return If(miPosition(2, 0) <= Val(saPost(3)) AndAlso dX * dX + dY * dY <= (Val(saPost(2)) / 2) ^ 2, 1, 0)
        End Select
        Return -1
    End Function

    Private Function WithinLimits(ByVal iController As Integer, ByVal iSlot As Integer, ByVal iTarget As Integer) As Boolean
        Dim sMinimum As String = GetSlots(iController, "M", "M")(iSlot)
        Dim sMaximum As String = GetSlots(iController, "M", "X")(iSlot)
        If Not IsNumeric(sMinimum) Or Not IsNumeric(sMaximum) Then Return True
        ' A bound of LimitOverride or more is the bound with the host's override added (the
        ' DH2 and HF windows are the NMC ones plus 1000000). A positive minimum is the room below
        ' home (the XY tolerance, so home and the hosts' targets of 0 lie inside), a negative one
        ' the signed bottom (Z); the motor is checked against the bounds.
        Dim iMinimum As Integer = CInt(sMinimum) - If(CInt(sMinimum) >= LimitOverride, LimitOverride, 0)
        Dim iMaximum As Integer = CInt(sMaximum) - If(CInt(sMaximum) >= LimitOverride, LimitOverride, 0)
        If iMaximum <= iMinimum Then Return True
        Return iTarget >= -Math.Abs(iMinimum) And iTarget <= iMaximum
    End Function

    ''' <summary>The four slots of one setting, with the idle controller's values until set.</summary>
    Private Function GetSlots(ByVal iController As Integer, ByVal sCommand As String, ByVal sSub As String) As String()
        Dim sKey As String = iController.ToString & sCommand & " " & sSub
        Dim saSlots() As String = Nothing
        If Not mdSlots.TryGetValue(sKey, saSlots) Then
            Dim sDefault As String
            Select Case sCommand & " " & sSub
                Case "C DO", "C SL", "C DP", "C IP", "C SP", "M E", "M BL"
                    sDefault = "N"
                Case "C IO", "C DE", "C IE", "C SE"
                    sDefault = "Y"
                Case "C DCO"
                    sDefault = New String("0"c, 15)
                Case "M M", "M X"
                    sDefault = ""
                Case Else
                    sDefault = "0"
            End Select
            saSlots = {sDefault, sDefault, sDefault, sDefault}
            If sCommand & " " & sSub = "C DCO" Then saSlots(0) = "0"
            mdSlots(sKey) = saSlots
        End If
        Return saSlots
    End Function

    Private Sub SetSlots(ByVal sController As String, ByVal sCommand As String, ByVal sSub As String, ByVal sValue As String)
        GetSlots(CInt(sController), sCommand, sSub)(0) = sValue
    End Sub

    ''' <summary>Reply fields, each after a 7.</summary>
    Private Shared Function Fields(ByVal ParamArray saFields() As String) As List(Of Byte)
        Dim lParams As New List(Of Byte)
        For Each sField As String In saFields
            lParams.Add(ParameterPrefix)
            lParams.AddRange(Encoding.ASCII.GetBytes(sField))
        Next
        Return lParams
    End Function
End Class
