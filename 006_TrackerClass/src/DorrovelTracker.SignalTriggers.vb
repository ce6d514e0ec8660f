Option Strict Off
Option Explicit On

Imports System

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Only ProTrack can switch the signal; it gets a 3-byte SIGNAL/CONTROL command with 1 for on
    ''' and 0 for off. The PXIInterface models return FunctionNotSupported, while the 5100DS and
    ''' unlisted models return InvalidTacker. An exception is kept in exError and reported as
    ''' SoftwareError.
    ''' </summary>
    Public Function SetSignalON(ByVal bOn As Boolean) As TrackerError
        Dim PcPacket(64) As Byte
        Dim PicPacket(255) As Byte
        Dim nSize As Short
        Dim eError As TrackerError
        Try
            If gbInit = False Then SetSignalON = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : SetSignalON = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack
                    PcPacket(0) = CommandCLassCode.SIGNAL
                    PcPacket(1) = CommandIdCode.CONTROL
                    If bOn = True Then PcPacket(2) = 1 Else PcPacket(2) = 0
                    ' nSize is handed to SendCommand together with PicPacket and is set to 255
                    ' before every send, here and in SendSignatureSettings.
                    nSize = 255
                    eError = SendCommand(PcPacket, 3, PicPacket, nSize)
                    ' A failed send returns SendCommand's own error code rather than a generic
                    ' one.
                    If eError <> TrackerError.None Then SetSignalON = eError : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    SetSignalON = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.Tracker5100DS : SetSignalON = TrackerError.InvalidTacker : Exit Function
                Case Else : SetSignalON = TrackerError.InvalidTacker : Exit Function
            End Select
            SetSignalON = TrackerError.None
        Catch Ex As Exception
            exError = Ex : SetSignalON = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The settings come from the class fields, not from the parameters; bSetLoopComp and
    ''' bUseLoopCalcFile shape only the ProTrack packet. ProTrack receives five commands in
    ''' sequence, and the other supported models are configured through PXIInterface,
    ''' SetVoltageResistance and SetFrequency. The first failing step returns at once, so anything
    ''' already sent stays in effect on the instrument.
    ''' </summary>
    Public Function SendSignatureSettings(ByVal bSetLoopComp As Boolean, ByVal bUseLoopCalcFile As Boolean) As TrackerError
        Dim PcPacket(64) As Byte, PicPacket(255) As Byte, bufOutput(200) As Byte, bufInput(200) As Byte, bufTemp(100) As Byte, digitizerdelay As Short, return_count As Short
        Dim eError As TrackerError
        Dim nSize As Short
        Dim rl As Short, vl As Short, fl As Short
        Dim bRangeAdjust As Boolean
        Dim nCompPhase As Integer
        Dim rlPXI As Short, vlPXI As Short, flPXI As Short
        Dim vsPXI As String, rsPXI As String
        Dim bRangeAdjustPXI As Boolean
        Dim rl30 As Short, vl30 As Short, fl30 As Short
        Dim rs30 As String, vs30 As String
        Dim bRangeAdjust30 As Boolean
        Try
            If gbInit = False Then SendSignatureSettings = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : SendSignatureSettings = TrackerError.FunctionNotSupported : Exit Function
                ' ProTrack sends its commands in this order: signal state, attenuation from bOpen,
                ' filter from bABShort, short control from bShort, then the combined channel
                ' packet. Each of the first four is a 3-byte class, id, value command.
                Case TrackerType.ProTrack
                    bRangeAdjust = False
                    PcPacket(0) = CommandCLassCode.SIGNAL
                    PcPacket(1) = CommandIdCode.CONTROL
                    If bSignalOn = False Then PcPacket(2) = 0 Else PcPacket(2) = 1
                    nSize = 255
                    eError = SendCommand(PcPacket, 3, PicPacket, nSize)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    PcPacket(0) = CommandCLassCode.CHANNEL
                    PcPacket(1) = CommandIdCode.ATTEN
                    If bOpen = False Then PcPacket(2) = 0 Else PcPacket(2) = 1
                    nSize = 255
                    eError = SendCommand(PcPacket, 3, PicPacket, nSize)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    PcPacket(0) = CommandCLassCode.CHANNEL
                    PcPacket(1) = CommandIdCode.FILTER
                    If bABShort = False Then PcPacket(2) = 0 Else PcPacket(2) = 1
                    nSize = 255
                    eError = SendCommand(PcPacket, 3, PicPacket, nSize)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    PcPacket(0) = CommandCLassCode.CHANNEL
                    PcPacket(1) = CommandIdCode.SHORT_CONTROL
                    If bShort = False Then PcPacket(2) = 0 Else PcPacket(2) = 1
                    nSize = 255
                    eError = SendCommand(PcPacket, 3, PicPacket, nSize)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    ' The range strings are converted only after the four switch commands have
                    ' gone out. A bad range therefore returns InvalidRange with those switches
                    ' already applied.
                    eError = ConvertToResistanceNumber(sResistance, rl)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If rl = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    ' Resistance codes above 15 are shifted down by 3 before sending, so code 16
                    ' goes out as 13 and 18 as 15. Codes 0 to 15 pass through unchanged.
                    If rl > 15 Then rl -= 3 : bRangeAdjust = True
                    eError = ConvertToVoltageNumber(sVoltage, vl)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If vl = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    eError = ConvertToFrequencyNumber(sFrequency, fl)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If fl = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    ' In the channel packet, bytes 3 to 5 carry the resistance, frequency and
                    ' voltage codes in that order, not the order in which they were converted.
                    ' Byte 6 is fixed at 0 and byte 14 at 2.
                    PcPacket(0) = CommandCLassCode.SIGNAL
                    PcPacket(1) = CommandIdCode.CHANNEL
                    PcPacket(2) = ChanSelect.SET_BY_ATTEN_VALUE
                    PcPacket(3) = rl
                    PcPacket(4) = fl
                    PcPacket(5) = vl
                    PcPacket(6) = 0
                    PcPacket(7) = iDelay
                    PcPacket(8) = iMaxSamples
                    PcPacket(9) = ctChannel
                    ' The sense is inverted: requesting loop compensation writes 0, otherwise 1.
                    If bSetLoopComp = True Then PcPacket(10) = 0 Else PcPacket(10) = 1
                    ' With Option Strict Off, these Double-to-Byte assignments round half to even
                    ' and throw OverflowException beyond 0..255. The Catch turns that into
                    ' SoftwareError.
                    PcPacket(11) = dLevel * 10
                    PcPacket(12) = iWidth / 2
                    PcPacket(13) = ptType
                    PcPacket(14) = 2
                    ' With the calculation file, phase, Y select and delay are looked up for the
                    ' converted range codes, reusing nCompPhase for each result. A -1 from any
                    ' lookup aborts with SoftwareError before the packet is sent.
                    If bUseLoopCalcFile = True Then
                        nCompPhase = GetCompensationPhase(rl, vl, fl)
                        If nCompPhase = -1 Then SendSignatureSettings = TrackerError.SoftwareError : Exit Function
                        PcPacket(15) = nCompPhase
                        nCompPhase = GetCompensationYSel(rl, vl, fl)
                        If nCompPhase = -1 Then SendSignatureSettings = TrackerError.SoftwareError : Exit Function
                        PcPacket(16) = nCompPhase
                        nCompPhase = GetCompensationDelay(rl, vl, fl)
                        If nCompPhase = -1 Then SendSignatureSettings = TrackerError.SoftwareError : Exit Function
                        PcPacket(17) = nCompPhase
                    Else
                        ' Without the file, the stored iPSC, iYSel and iDigitizerDelay values are
                        ' sent as they are.
                        PcPacket(15) = iPSC
                        PcPacket(16) = iYSel
                        PcPacket(17) = iDigitizerDelay
                    End If
                    nSize = 255
                    ' Only the first 18 bytes of the 65-byte PcPacket are sent.
                    eError = SendCommand(PcPacket, 18, PicPacket, nSize, return_count, digitizerdelay)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                ' Branch for PXITracker, Tracker30, TrackerAccess, Tracker32 and the two 3200S
                ' models. Input connectors and the short output are set first, then
                ' voltage/resistance and frequency through this class's own setters.
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    ReDim bufOutput(200)
                    ReDim bufInput(200)
                    ' When not open, both the banana and BNC inputs are enabled; when open, both
                    ' get False as their first argument.
                    If bOpen = False Then PXIInterface.BananaEnable(True, True, True) : PXIInterface.BNCEnable(True, True, True) Else PXIInterface.BananaEnable(False, True, True) : PXIInterface.BNCEnable(False, True, True)
                    If bShort = False Then PXIInterface.ShortOutput(False) Else PXIInterface.ShortOutput(True)
                    ' The field values are copied into locals, and the copies are passed to
                    ' SetVoltageResistance. Any result other than None is reported as
                    ' InvalidRange, not as the returned code.
                    vsPXI = sVoltage
                    rsPXI = sResistance
                    If SetVoltageResistance(vsPXI, rsPXI, False, False) <> TrackerError.None Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    eError = SetFrequency(sFrequency)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    ' These conversions run after the hardware has been configured. An error or -1
                    ' from any of them still fails the call, leaving the hardware settings in
                    ' place.
                    eError = ConvertToResistanceNumber(sResistance, rlPXI)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If rlPXI = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    If rlPXI > 15 Then rlPXI -= 3 : bRangeAdjustPXI = True
                    eError = ConvertToVoltageNumber(sVoltage, vlPXI)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If vlPXI = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    eError = ConvertToFrequencyNumber(sFrequency, flPXI)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If flPXI = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                ' Same steps as the branch above, except for the BNC rule.
                Case TrackerType.Tracker2800
                    ReDim bufOutput(200)
                    ReDim bufInput(200)
                    If bOpen = False Then
                        PXIInterface.BananaEnable(True, True, True)
                        ' When not open, the banana input is always enabled, but BNC only with a
                        ' scanner connected. When open, both are disabled.
                        If bScannerConnected = True Then PXIInterface.BNCEnable(True, True, True) Else PXIInterface.BNCEnable(False, True, True)
                    Else
                        PXIInterface.BananaEnable(False, True, True) : PXIInterface.BNCEnable(False, True, True)
                    End If
                    If bShort = False Then PXIInterface.ShortOutput(False) Else PXIInterface.ShortOutput(True)
                    vs30 = sVoltage
                    rs30 = sResistance
                    If SetVoltageResistance(vs30, rs30, False, False) <> TrackerError.None Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    eError = SetFrequency(sFrequency)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    eError = ConvertToResistanceNumber(sResistance, rl30)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If rl30 = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    If rl30 > 15 Then rl30 -= 3 : bRangeAdjust30 = True
                    eError = ConvertToVoltageNumber(sVoltage, vl30)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If vl30 = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                    eError = ConvertToFrequencyNumber(sFrequency, fl30)
                    If eError <> TrackerError.None Then SendSignatureSettings = eError : Exit Function
                    If fl30 = -1 Then SendSignatureSettings = TrackerError.InvalidRange : Exit Function
                ' The 5100DS is rejected here with InvalidTacker, not FunctionNotSupported.
                Case TrackerType.Tracker5100DS : SendSignatureSettings = TrackerError.InvalidTacker : Exit Function
                Case Else : SendSignatureSettings = TrackerError.InvalidTacker : Exit Function
            End Select
            ' Reached only when every step of the chosen branch succeeded.
            SendSignatureSettings = TrackerError.None
        Catch Ex As Exception
            exError = Ex : SendSignatureSettings = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Clears the instrument error status through PXIInterface for the PXI-style models, the
    ''' Tracker2800 and TrackerAnyUSB. ProTrack, the 5100DS and None return FunctionNotSupported,
    ''' and any nonzero PXIInterface result is reported as Write.
    ''' </summary>
    Public Function ClearErrorStatus() As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then ClearErrorStatus = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : ClearErrorStatus = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : ClearErrorStatus = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    n = PXIInterface.ClearErrorStatus()
                    If n <> 0 Then ClearErrorStatus = TrackerError.Write : Exit Function
                Case TrackerType.Tracker5100DS : ClearErrorStatus = TrackerError.FunctionNotSupported : Exit Function
                Case Else : ClearErrorStatus = TrackerError.InvalidTacker : Exit Function
            End Select
            ClearErrorStatus = TrackerError.None
        Catch Ex As Exception
            exError = Ex : ClearErrorStatus = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Passes bOn to PXIInterface.SetPST for the PXI-style models and the Tracker2800, turning a
    ''' nonzero return into Write. ProTrack, the 5100DS and None return FunctionNotSupported.
    ''' </summary>
    Public Function SetPST(ByVal bOn As Boolean) As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then SetPST = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : SetPST = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : SetPST = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    n = PXIInterface.SetPST(bOn)
                    If n <> 0 Then SetPST = TrackerError.Write : Exit Function
                Case TrackerType.Tracker5100DS : SetPST = TrackerError.FunctionNotSupported : Exit Function
                Case Else : SetPST = TrackerError.InvalidTacker : Exit Function
            End Select
            SetPST = TrackerError.None
        Catch Ex As Exception
            exError = Ex : SetPST = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Forwards the trigger-out flag and trigger number to PXIInterface for the PXI-style models
    ''' and the Tracker2800, and a nonzero return becomes Write. Unlike SetPST, the 5100DS gets
    ''' InvalidTacker here.
    ''' </summary>
    Public Function SetTriggerControl(ByVal bTriggerOut As Boolean, ByVal iTriggerNumber As Integer) As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then SetTriggerControl = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : SetTriggerControl = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : SetTriggerControl = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    n = PXIInterface.SetTriggerControl(bTriggerOut, iTriggerNumber)
                    If n <> 0 Then SetTriggerControl = TrackerError.Write : Exit Function
                Case TrackerType.Tracker5100DS : SetTriggerControl = TrackerError.InvalidTacker : Exit Function
                Case Else : SetTriggerControl = TrackerError.InvalidTacker : Exit Function
            End Select
            SetTriggerControl = TrackerError.None
        Catch Ex As Exception
            exError = Ex : SetTriggerControl = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' bTrigger is passed by reference straight to PXIInterface.GetTriggerControl, so the caller
    ''' sees whatever that call leaves in it. On rejected models it is returned untouched, and a
    ''' nonzero return is still reported as Write.
    ''' </summary>
    Public Function GetTriggerControl(ByRef bTrigger As Boolean, ByVal iTriggerNumber As Integer) As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then GetTriggerControl = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : GetTriggerControl = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : GetTriggerControl = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    n = PXIInterface.GetTriggerControl(bTrigger, iTriggerNumber)
                    If n <> 0 Then GetTriggerControl = TrackerError.Write : Exit Function
                Case TrackerType.Tracker5100DS : GetTriggerControl = TrackerError.InvalidTacker : Exit Function
                Case Else : GetTriggerControl = TrackerError.InvalidTacker : Exit Function
            End Select
            GetTriggerControl = TrackerError.None
        Catch Ex As Exception
            exError = Ex : GetTriggerControl = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same model rules and error mapping as SetTriggerControl, but the call goes to
    ''' PXIInterface.SetTrigger.
    ''' </summary>
    Public Function SetTrigger(ByVal bTrigger As Boolean, ByVal iTriggerNumber As Integer) As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then SetTrigger = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : SetTrigger = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : SetTrigger = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    n = PXIInterface.SetTrigger(bTrigger, iTriggerNumber)
                    If n <> 0 Then SetTrigger = TrackerError.Write : Exit Function
                Case TrackerType.Tracker5100DS : SetTrigger = TrackerError.InvalidTacker : Exit Function
                Case Else : SetTrigger = TrackerError.InvalidTacker : Exit Function
            End Select
            SetTrigger = TrackerError.None
        Catch Ex As Exception
            exError = Ex : SetTrigger = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Narrower than the other trigger methods: only PXITracker reads the trigger state. The other
    ''' PXI-style models and the Tracker2800 return FunctionNotSupported and leave bTrigger
    ''' untouched.
    ''' </summary>
    Public Function GetTrigger(ByRef bTrigger As Boolean, ByVal iTriggerNumber As Integer) As TrackerError
        Dim n As Integer
        Try
            If gbInit = False Then GetTrigger = TrackerError.NotInit : Exit Function
            Select Case ttTracker
                Case TrackerType.None : GetTrigger = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.ProTrack : GetTrigger = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.PXITracker
                    n = PXIInterface.GetTrigger(bTrigger, iTriggerNumber)
                    If n <> 0 Then GetTrigger = TrackerError.Write : Exit Function
                Case TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV : GetTrigger = TrackerError.FunctionNotSupported : Exit Function
                Case TrackerType.Tracker5100DS : GetTrigger = TrackerError.InvalidTacker : Exit Function
                Case Else : GetTrigger = TrackerError.InvalidTacker : Exit Function
            End Select
            GetTrigger = TrackerError.None
        Catch Ex As Exception
            exError = Ex : GetTrigger = TrackerError.SoftwareError : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Appends one line made of the test, a space, the settings, a space, then the values followed
    ''' directly by the results with no separator. Nothing is shown or logged when rtControl is
    ''' Nothing, even if a log writer is given. The log gets the same text, with its line end
    ''' supplied by WriteLine.
    ''' </summary>
    Private Sub DisplayResultsString(ByVal rtControl As System.Windows.Forms.TextBox, ByVal sTest As String, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal sSettings As String = "", Optional ByVal sValues As String = "", Optional ByVal sResults As String = "")
        If rtControl Is Nothing = False Then
            ' The box is enabled only long enough to append and take focus, then disabled again; a
            ' disabled TextBox accepts no user input.
            rtControl.Enabled = True
            rtControl.AppendText(sTest & " " & sSettings & " " & sValues & sResults & vbCrLf)
            rtControl.Focus()
            rtControl.Enabled = False
            If swLogFile Is Nothing = False Then swLogFile.WriteLine(sTest & " " & sSettings & " " & sValues & sResults)
            ' DoEvents processes pending window messages so the new text is painted while the
            ' caller keeps running on the UI thread.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole box text with one status line instead of appending. It uses the same
    ''' concatenation and the same rule that nothing is logged when rtControl is Nothing.
    ''' </summary>
    Private Sub DisplayStatusString(ByVal rtControl As System.Windows.Forms.TextBox, ByVal sTest As String, Optional ByVal swLogFile As System.IO.StreamWriter = Nothing, Optional ByVal sSettings As String = "", Optional ByVal sValues As String = "", Optional ByVal sResults As String = "")
        If rtControl Is Nothing = False Then
            rtControl.Text = sTest & " " & sSettings & " " & sValues & sResults
            ' Update forces the box to repaint at once, and DoEvents then lets the rest of the
            ' form handle pending messages.
            rtControl.Update()
            If swLogFile Is Nothing = False Then swLogFile.WriteLine(sTest & " " & sSettings & " " & sValues & sResults)
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

End Class
