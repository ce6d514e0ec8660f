' Stand-in for the tracker vendor interface layer (namespace LDS, module PXIInterface): a plain simulated tracker,
' idle and healthy. Identity, dates, EEPROM, LCD, trim DACs and firmware versions live in a small state file; the
' signatures are computed from the voltage, resistance, frequency and sine table that the calls set, into the load
' named in TrackerStandIn.ini; the pulse generator's level follows the DAC code set on it. Return code 0 = OK.

Public Module PXIInterface

    Private Const ERR_NOT_OPEN As Integer = 2
    Private Const ERR_ARGUMENT As Integer = 3
    Private Const ERR_FILE As Integer = 4
    Private Const ERR_NOT_PROGRAMMING As Integer = 5
    Private Const ERR_SECURE As Integer = 6
    Private Const ERR_CHECKSUM As Integer = 7

    Private Const SAMPLES As Integer = 1000
    Private Const CENTRE As Integer = 2048
    Private Const FULL_SCALE As Double = 1433.6
    ' Signature full scale at the A/D: the open-circuit voltage and the short-circuit current span 2 x 1600 counts.
    Private Const SIGNATURE_SCALE As Double = 1600

    Private bOpen As Boolean
    Private sSettingsFolder As String
    Private sStateFile As String
    Private sLoad As String = "Open"
    Private dLoadValue As Double = 1000
    Private iInterface As Integer
    Private iModelNumber As Integer
    Private bAuxLoopback As Boolean = True
    Private ReadOnly State As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' Output set-up, as the calls leave it.
    Private dVoltage As Double = 10
    Private iRange As Integer
    ' The device's voltage ranges, in the order that its trim DAC tables are kept.
    Private ReadOnly sRanges() As String = "0.2;0.4;0.6;0.8;1;2;3;4;5;6;7;8;9;10;11;12;13;14;15;16;17;18;19;20".Split(";"c)
    Private dResistance As Double = 1000
    Private dFrequency As Double = 60
    Private aSine() As Short
    ' The sine on the rear SINE jack, for an external meter (SinewaveEnable); the signature source runs regardless.
    Private bSinewave As Boolean = True
    Private bShort As Boolean
    Private bBNCA, bBNCB, bBananaA, bBananaB, bChannelOn, bScannerOn As Boolean
    Private bLineOut, bTriggerOut, bPST As Boolean
    Private ReadOnly bTriggers(15) As Boolean
    Private ReadOnly bTriggerControls(15) As Boolean
    Private iADOffsetX, iADOffsetY As Integer
    Private iScannerTest, iScannerCommon1, iScannerCommon2 As Integer
    ' The self-test source switched onto input 0 (1-4: internal resistors of 49.3 kOhm down to 49.3 Ohm), 0 = none.
    Private iSelfTestSource As Integer
    ' Pulse generator: the DAC code that is set (10 mV a code, times the device's own gain, PulseGain in the
    ' settings), the width in percent of the cycle, and whether it runs.
    Private iPulseDAC As Integer
    Private iPulseWidth As Integer
    Private bPulseOn As Boolean
    Private dPulseGain As Double = 1.002

    ' Firmware programming in progress.
    Private sProgramKey As String = ""
    Private sProgramVersion As String = ""
    Private iProgramProgress As Integer = -1
    Private lSDTotal, lSDChecksum As Long
    Private oSDData As MemoryStream

#Region "Settings and state file"

    Private Sub LoadSettings()
        sSettingsFolder = Path.GetDirectoryName(GetType(PXIInterface).Assembly.Location)
        Dim sStateName As String = "TrackerStandIn.state"
        For Each oEntry As KeyValuePair(Of String, String) In SettingsEntries()
            Dim sValue As String = oEntry.Value
            Select Case oEntry.Key
                Case "load" : sLoad = sValue
                Case "loadvalue" : dLoadValue = Val(sValue)
                Case "model" : iModelNumber = CInt(Val(sValue))
                Case "interface" : iInterface = CInt(Val(sValue))
                Case "auxloopback" : bAuxLoopback = (sValue.ToLowerInvariant = "true")
                Case "pulsegain" : dPulseGain = Val(sValue)
                Case "statefile" : sStateName = sValue
            End Select
        Next
        sStateFile = Path.Combine(sSettingsFolder, sStateName)
        State.Clear()
        If File.Exists(sStateFile) Then
            For Each sLine As String In File.ReadAllLines(sStateFile)
                Dim iPos As Integer = sLine.IndexOf("="c)
                If iPos > 0 Then State(sLine.Substring(0, iPos)) = sLine.Substring(iPos + 1)
            Next
        End If
    End Sub

    Private Sub SaveState()
        Dim oLines As New List(Of String)
        For Each oPair As KeyValuePair(Of String, String) In State
            oLines.Add(oPair.Key & "=" & oPair.Value)
        Next
        File.WriteAllLines(sStateFile, oLines.ToArray)
    End Sub

    Private Function GetState(ByVal sKey As String, ByVal sDefault As String) As String
        Dim sValue As String = Nothing
        If State.TryGetValue(sKey, sValue) Then Return sValue
        Return sDefault
    End Function

    Private Function SetState(ByVal sKey As String, ByVal sValue As String) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        State(sKey) = sValue
        SaveState()
        Return 0
    End Function

    Private Function Ready() As Integer
        Return If(bOpen, 0, ERR_NOT_OPEN)
    End Function

#End Region

#Region "Connection"

    Public Function Init(ByVal iDeviceNumber As Integer, ByRef iInterfaceType As Integer, ByVal iModel As Integer, ByVal iScanners As Integer, Optional ByVal bLoadCal As Boolean = True) As Integer
        LoadSettings()
        If iDeviceNumber > 1 Then Return ERR_NOT_OPEN
        bOpen = True
        iInterfaceType = iInterface
        Return Reset()
    End Function

    Public Function Reconnect(ByVal iDeviceNumber As Integer, ByVal iModel As Integer) As Integer
        Dim iInterfaceType As Integer
        Return Init(iDeviceNumber, iInterfaceType, iModel, 1)
    End Function

    Public Function Close(Optional ByVal bExitRemote As Boolean = True) As Integer
        bOpen = False
        Return 0
    End Function

    Public Function Reset() As Integer
        ' The output jacks are switched on after a reset, so a board or a short across them is seen at once.
        bSinewave = True : bShort = False : bBNCA = True : bBNCB = True : bBananaA = True : bBananaB = True : bChannelOn = False : bScannerOn = False
        bLineOut = False : bTriggerOut = False : bPST = False : bPulseOn = False
        iScannerTest = 0 : iScannerCommon1 = 0 : iScannerCommon2 = 0 : iSelfTestSource = 0
        Return Ready()
    End Function

    Public Function GetTrackers(ByRef sTrackers As String) As Integer
        sTrackers = "Tracker 1 (stand-in, serial " & GetState("SerialNumber", "") & ")"
        Return 0
    End Function

    Public Function SetDebugMode(ByVal bOriginal As Boolean, ByVal bHV As Boolean) As Integer
        Return Ready()
    End Function

    Public Function ClearErrorStatus() As Integer
        Return Ready()
    End Function

    Public Function ErrorMessage(ByVal iError As Integer) As String
        Select Case iError
            Case 0 : Return "No error"
            Case ERR_NOT_OPEN : Return "Tracker not found or not open"
            Case ERR_ARGUMENT : Return "Invalid argument"
            Case ERR_FILE : Return "File not found"
            Case ERR_NOT_PROGRAMMING : Return "No programming in progress"
            Case ERR_SECURE : Return "Wrong security key"
            Case ERR_CHECKSUM : Return "SD card file checksum mismatch"
            Case Else : Return "Error " & iError.ToString
        End Select
    End Function

#End Region

#Region "Identity, dates, EEPROM"

    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As Integer
        sSerialNumber = GetState("SerialNumber", "")
        Return Ready()
    End Function

    Public Function WriteSerialNumber(ByVal sSecure As String, ByVal sSerialNumber As String) As Integer
        If String.IsNullOrEmpty(sSecure) Then Return ERR_SECURE
        Return SetState("SerialNumber", sSerialNumber)
    End Function

    Public Function QueryMfgDate(ByRef sDate As String) As Integer
        sDate = GetState("MfgDate", "")
        Return Ready()
    End Function

    Public Function WriteMfgDate(ByVal sSecure As String, ByVal sDate As String) As Integer
        If String.IsNullOrEmpty(sSecure) Then Return ERR_SECURE
        Return SetState("MfgDate", sDate)
    End Function

    Public Function QueryMeterDate(ByRef sDate As String) As Integer
        sDate = GetState("MeterDate", "")
        Return Ready()
    End Function

    Public Function WriteMeterDate(ByVal sSecure As String, ByVal sDate As String) As Integer
        If String.IsNullOrEmpty(sSecure) Then Return ERR_SECURE
        Return SetState("MeterDate", sDate)
    End Function

    Public Function QueryCalDate(ByRef sDate As String) As Integer
        sDate = GetState("CalDate", "")
        Return Ready()
    End Function

    Public Function WriteCalDate(ByVal sDate As String) As Integer
        Return SetState("CalDate", sDate)
    End Function

    Public Function QueryCalVerifyDate(ByRef sDate As String) As Integer
        sDate = GetState("CalVerifyDate", "")
        Return Ready()
    End Function

    Public Function WriteCalVerifyDate(ByVal sDate As String) As Integer
        Return SetState("CalVerifyDate", sDate)
    End Function

    Public Function ReadCalEEPROM(ByVal iAddress As Integer, ByRef baBuffer() As Byte, ByVal iLength As Integer) As Integer
        If iAddress < 0 OrElse iLength < 0 Then Return ERR_ARGUMENT
        If baBuffer Is Nothing OrElse baBuffer.Length < iLength Then ReDim Preserve baBuffer(iLength - 1)
        For i As Integer = 0 To iLength - 1
            baBuffer(i) = CByte(Val("&H" & GetState("EEPROM" & (iAddress + i).ToString, "FF")))
        Next
        Return Ready()
    End Function

    Public Function WriteCalEEPROM(ByVal iAddress As Integer, ByVal baBuffer() As Byte) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If iAddress < 0 OrElse baBuffer Is Nothing Then Return ERR_ARGUMENT
        For i As Integer = 0 To baBuffer.Length - 1
            State("EEPROM" & (iAddress + i).ToString) = baBuffer(i).ToString("X2")
        Next
        SaveState()
        Return 0
    End Function

    Public Function ReadRegister(ByVal sHexAddress As String, ByRef sHexValue As String) As Integer
        sHexValue = GetState("Register" & sHexAddress.ToUpperInvariant, "00")
        Return Ready()
    End Function

    Public Function WriteRegister(ByVal sHexAddress As String, ByVal sHexValue As String) As Integer
        Return SetState("Register" & sHexAddress.ToUpperInvariant, sHexValue)
    End Function

    Public Function GetModel(ByRef iModel As Integer) As Integer
        iModel = iModelNumber
        Return Ready()
    End Function

    Public Function GetRevision(ByRef iRevision As Integer) As Integer
        iRevision = CInt(Val(GetState("Revision", "0")))
        Return Ready()
    End Function

    Public Function GetLCD(ByRef iLCD As Integer, ByVal iModel As Integer) As Integer
        iLCD = CInt(Val(GetState("LCD", "0")))
        Return Ready()
    End Function

    Public Function SetLCD(ByVal iLCD As Integer, ByVal iModel As Integer) As Integer
        Return SetState("LCD", iLCD.ToString)
    End Function

    Public Function QueryVersionNumbers(ByRef iCypressMajor As Short, ByRef iCypressMinor As Short, ByRef iNXPMajor As Short, ByRef iNXPMinor As Short, ByRef iFPGAMajor As Short, ByRef iFPGAMinor As Short) As Integer
        iCypressMajor = VersionPart("Cypress", 0) : iCypressMinor = VersionPart("Cypress", 1)
        iNXPMajor = VersionPart("NXP", 0) : iNXPMinor = VersionPart("NXP", 1)
        iFPGAMajor = VersionPart("FPGA", 0) : iFPGAMinor = VersionPart("FPGA", 1)
        Return Ready()
    End Function

    Public Function QueryVersion(ByRef sVersion As String) As Integer
        sVersion = "IF " & GetState("CypressVersion", "1.00")
        Return Ready()
    End Function

    Public Function QueryFirmwareVersion(ByRef sVersion As String) As Integer
        sVersion = "OS " & GetState("NXPVersion", "1.00") & " FW " & GetState("FPGAVersion", "1.00")
        Return Ready()
    End Function

    Private Function VersionPart(ByVal sPart As String, ByVal iIndex As Integer) As Short
        Dim sVersion() As String = GetState(sPart & "Version", "1.00").Split("."c)
        Return CShort(Val(sVersion(Math.Min(iIndex, sVersion.Length - 1))))
    End Function

#End Region

#Region "Firmware"

    Private Function StartProgram(ByVal sKey As String, ByVal sLogFile As String, ByVal sSourceFile As String) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If Not File.Exists(sSourceFile) Then Return ERR_FILE
        sProgramKey = sKey
        ' The version is the "vM.mm" part of the file name, as the firmware files are named.
        Dim oMatch As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Path.GetFileName(sSourceFile), "v(\d)\.(\d\d)", Text.RegularExpressions.RegexOptions.IgnoreCase)
        sProgramVersion = If(oMatch.Success, oMatch.Groups(1).Value & "." & oMatch.Groups(2).Value, "")
        iProgramProgress = 0
        If Not String.IsNullOrEmpty(sLogFile) Then
            Try
                File.AppendAllText(sLogFile, Now.ToString & " Programming " & sKey & " from " & sSourceFile & Environment.NewLine)
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    Public Function ProgramCypressRAM(ByVal sLogFile As String, ByVal sSourceFile As String) As Integer
        Return StartProgram("CypressRAM", sLogFile, sSourceFile)
    End Function

    Public Function ProgramCypressEEPROM(ByVal sLogFile As String, ByVal sSourceFile As String) As Integer
        Return StartProgram("Cypress", sLogFile, sSourceFile)
    End Function

    Public Function ProgramNXP(ByVal sLogFile As String, ByVal sSourceFile As String) As Integer
        Return StartProgram("NXP", sLogFile, sSourceFile)
    End Function

    Public Function ProgramFPGA(ByVal sLogFile As String, ByVal sSourceFile As String) As Integer
        Return StartProgram("FPGA", sLogFile, sSourceFile)
    End Function

    ''' <summary>Each poll advances the programming by a quarter; at 100 % the part's new version is kept.</summary>
    Public Function ProgramStatus(ByRef iProgress As Integer, ByRef bDone As Boolean) As Integer
        If iProgramProgress < 0 Then
            iProgress = 0 : bDone = False
            Return ERR_NOT_PROGRAMMING
        End If
        iProgramProgress = Math.Min(100, iProgramProgress + 25)
        iProgress = iProgramProgress
        bDone = (iProgramProgress = 100)
        If bDone Then
            iProgramProgress = -1
            If sProgramKey <> "CypressRAM" AndAlso sProgramVersion <> "" Then SetState(sProgramKey & "Version", sProgramVersion)
        End If
        Return 0
    End Function

    Public Function ProgramAbort() As Integer
        iProgramProgress = -1
        Return 0
    End Function

    Public Function ProgramDebugLevel(ByVal iDebugLevel As Integer) As Integer
        Return Ready()
    End Function

    Public Function DownloadFirmware(ByVal sFilePath As String) As Integer
        If Not File.Exists(sFilePath) Then Return ERR_FILE
        Return Ready()
    End Function

    Public Function EraseCypress() As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        State.Remove("CypressVersion")
        State("CypressErased") = "True"
        SaveState()
        Return 0
    End Function

    Public Function ReadCypress(ByRef baCode() As Byte) As Integer
        ReDim baCode(15)
        For i As Integer = 0 To 15
            baCode(i) = If(GetState("CypressErased", "False") = "True", CByte(255), CByte(i))
        Next
        Return Ready()
    End Function

    Public Function ReadCypressStatus(ByRef bytePortE As Byte, ByRef bytePortA As Byte) As Integer
        bytePortE = 0 : bytePortA = 0
        Return Ready()
    End Function

    Public Function CreateSDCardFile(ByVal iType As Integer, ByVal iTotalBytes As Integer, ByVal iCheckSum As Integer) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        lSDTotal = iTotalBytes : lSDChecksum = iCheckSum
        oSDData = New MemoryStream
        Return 0
    End Function

    Public Function WritePacketSDCardFile(ByVal iPacket As Integer, ByVal iLength As Integer, ByVal baPacket() As Byte) As Integer
        If oSDData Is Nothing Then Return ERR_NOT_PROGRAMMING
        oSDData.Write(baPacket, 0, iLength)
        If oSDData.Length >= lSDTotal Then
            Dim lSum As Long
            For Each b As Byte In oSDData.ToArray
                lSum += b
            Next
            oSDData = Nothing
            If (Not lSum) <> lSDChecksum Then Return ERR_CHECKSUM
        End If
        Return 0
    End Function

#End Region

#Region "Status, AUX and triggers"

    Public Function GetStatus(ByRef bTriggerIn As Boolean, ByRef bFIFOData As Boolean, ByRef bFIFOFull As Boolean, ByRef bSine As Boolean, ByRef bDigitizerRunning As Boolean, ByRef bLineIn As Boolean, ByRef bOverVoltage As Boolean, ByRef bAdcXOTR As Boolean, ByRef bAdcYOTR As Boolean, ByRef bScanner As Boolean, ByRef bScannerBusy As Boolean) As Integer
        ' The AUX inputs follow the AUX outputs when the loop-back plug is fitted (AuxLoopback in the settings).
        bTriggerIn = bAuxLoopback AndAlso bTriggerOut
        bLineIn = bAuxLoopback AndAlso bLineOut
        bFIFOData = False : bFIFOFull = False : bDigitizerRunning = False
        bSine = bSinewave
        bOverVoltage = False : bAdcXOTR = False : bAdcYOTR = False
        bScanner = bScannerOn : bScannerBusy = False
        Return Ready()
    End Function

    Public Function GetFootSwitch(ByRef bFootswitch As Boolean) As Integer
        bFootswitch = False
        Return Ready()
    End Function

    Public Function SetLineOut(ByVal bOn As Boolean) As Integer
        bLineOut = bOn
        Return Ready()
    End Function

    Public Function SetTriggerOut(ByVal bOn As Boolean) As Integer
        bTriggerOut = bOn
        Return Ready()
    End Function

    Public Function SetPST(ByVal bOn As Boolean) As Integer
        bPST = bOn
        Return Ready()
    End Function

    Public Function SetTrigger(ByVal bTrigger As Boolean, ByVal iTriggerNumber As Integer) As Integer
        If iTriggerNumber < 0 OrElse iTriggerNumber > 15 Then Return ERR_ARGUMENT
        bTriggers(iTriggerNumber) = bTrigger
        Return Ready()
    End Function

    Public Function GetTrigger(ByRef bTrigger As Boolean, ByVal iTriggerNumber As Integer) As Integer
        If iTriggerNumber < 0 OrElse iTriggerNumber > 15 Then Return ERR_ARGUMENT
        bTrigger = bTriggers(iTriggerNumber)
        Return Ready()
    End Function

    Public Function SetTriggerControl(ByVal bTriggerOut As Boolean, ByVal iTriggerNumber As Integer) As Integer
        If iTriggerNumber < 0 OrElse iTriggerNumber > 15 Then Return ERR_ARGUMENT
        bTriggerControls(iTriggerNumber) = bTriggerOut
        Return Ready()
    End Function

    Public Function GetTriggerControl(ByRef bTrigger As Boolean, ByVal iTriggerNumber As Integer) As Integer
        If iTriggerNumber < 0 OrElse iTriggerNumber > 15 Then Return ERR_ARGUMENT
        bTrigger = bTriggerControls(iTriggerNumber)
        Return Ready()
    End Function

#End Region

#Region "Output set-up"

    ''' <summary>Reads "200", "0.2", "20K" or "1M" as a number.</summary>
    Private Function ParseValue(ByVal sValue As String) As Double
        Dim s As String = sValue.Trim.ToUpperInvariant
        Dim dScale As Double = 1
        If s.EndsWith("K") Then dScale = 1000 : s = s.TrimEnd("K"c)
        If s.EndsWith("M") Then dScale = 1000000 : s = s.TrimEnd("M"c)
        Return Val(s) * dScale
    End Function

    Public Function SetVoltageResistance(ByVal sVoltage As String, ByVal sResistance As String, ByVal bOverrideVoltage As Boolean) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If ParseValue(sVoltage) <= 0 OrElse ParseValue(sResistance) <= 0 Then Return ERR_ARGUMENT
        dVoltage = ParseValue(sVoltage)
        iRange = Math.Max(0, Array.IndexOf(sRanges, sVoltage.Trim))
        dResistance = ParseValue(sResistance)
        Return 0
    End Function

    Public Function SetFrequency(ByVal sFrequency As String) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If ParseValue(sFrequency) <= 0 Then Return ERR_ARGUMENT
        dFrequency = ParseValue(sFrequency)
        Return 0
    End Function

    Public Function SetSineTable(ByVal saSineTable() As Short, ByVal iLength As Integer) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If saSineTable Is Nothing OrElse iLength < 1 OrElse iLength > saSineTable.Length Then Return ERR_ARGUMENT
        ReDim aSine(iLength - 1)
        Array.Copy(saSineTable, aSine, iLength)
        Return 0
    End Function

    Public Function SinewaveEnable(ByVal bOn As Boolean) As Integer
        bSinewave = bOn
        Return Ready()
    End Function

    Public Function ShortOutput(ByVal bOn As Boolean) As Integer
        bShort = bOn
        Return Ready()
    End Function

    Public Function BNCEnable(ByVal bOn As Boolean, ByVal bA As Boolean, ByVal bB As Boolean) As Integer
        If bA Then bBNCA = bOn
        If bB Then bBNCB = bOn
        Return Ready()
    End Function

    Public Function BananaEnable(ByVal bOn As Boolean, ByVal bA As Boolean, ByVal bB As Boolean) As Integer
        If bA Then bBananaA = bOn
        If bB Then bBananaB = bOn
        Return Ready()
    End Function

    Public Function SetChannel(ByVal bABanana As Boolean, ByVal bABNC As Boolean, ByVal bBBanana As Boolean, ByVal bBBNC As Boolean) As Integer
        bChannelOn = bABanana OrElse bABNC OrElse bBBanana OrElse bBBNC
        Return Ready()
    End Function

    Public Function ScannerEnable(ByVal bAOn As Boolean, ByVal bBOn As Boolean, ByVal bCOMOn As Boolean) As Integer
        bScannerOn = bAOn OrElse bBOn
        Return Ready()
    End Function

    ''' <summary>A test relay closes the output onto its channel's front connector, across which the load fitted
    ''' there now is read from the settings file (an operator who fits other cables mid-test changes Load).</summary>
    Public Function SetScannerTest(ByVal iRelay As Integer) As Integer
        iScannerTest = iRelay
        If iRelay <> 0 Then ReadLoad()
        Return Ready()
    End Function

    ''' <summary>The load fitted now, from the settings file (Load, LoadValue).</summary>
    Private Sub ReadLoad()
        For Each oEntry As KeyValuePair(Of String, String) In SettingsEntries()
            Select Case oEntry.Key
                Case "load" : sLoad = oEntry.Value
                Case "loadvalue" : dLoadValue = Val(oEntry.Value)
            End Select
        Next
    End Sub

    ''' <summary>The settings file's entries (name in lower case, value); none while it is missing.</summary>
    Private Iterator Function SettingsEntries() As IEnumerable(Of KeyValuePair(Of String, String))
        Dim sIni As String = Path.Combine(If(sSettingsFolder, ""), "TrackerStandIn.ini")
        If Not File.Exists(sIni) Then Return
        For Each sLine As String In File.ReadAllLines(sIni)
            Dim iPos As Integer = sLine.IndexOf("="c)
            If sLine.TrimStart.StartsWith(";") OrElse iPos < 1 Then Continue For
            Yield New KeyValuePair(Of String, String)(sLine.Substring(0, iPos).Trim.ToLowerInvariant, sLine.Substring(iPos + 1).Trim)
        Next
    End Function

    Public Function SetScannerCommon(ByVal iCommon1 As Integer, ByVal iCommon2 As Integer) As Integer
        iScannerCommon1 = iCommon1 : iScannerCommon2 = iCommon2
        Return Ready()
    End Function

    Public Function SetSelfTest(ByVal iTest As Integer, ByVal bOn As Boolean) As Integer
        iSelfTestSource = If(bOn, iTest, 0)
        Return Ready()
    End Function

    Public Function SetTrimDAC(ByVal iMuxNumber As Integer, ByVal iValue As Integer) As Integer
        If iValue < 0 OrElse iValue > 255 Then Return ERR_ARGUMENT
        Return Ready()
    End Function

#End Region

#Region "Alignment tables (trim DACs, phase offsets, A/D offsets, pulse levels)"

    Public Function GetTrimDACSetting(ByVal iRange As Integer, ByVal tDAC As TrimDACs, ByRef bValue As Byte) As Integer
        bValue = CByte(Val(GetState("TrimDAC" & iRange.ToString & "." & CInt(tDAC).ToString, "128")))
        Return Ready()
    End Function

    Public Function SetTrimDACSetting(ByVal iRange As Integer, ByVal tDAC As TrimDACs, ByVal bValue As Byte) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        State("TrimDAC" & iRange.ToString & "." & CInt(tDAC).ToString) = bValue.ToString
        Return 0
    End Function

    Public Function DefaultTrimDACSettings() As Integer
        For Each sKey As String In New List(Of String)(State.Keys)
            If sKey.StartsWith("TrimDAC") Then State.Remove(sKey)
        Next
        Return Ready()
    End Function

    Public Function LoadTrimDACSettings() As Integer
        Return Ready()
    End Function

    Public Function SaveTrimDACSettings() As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        SaveState()
        Return 0
    End Function

    Private Function PhaseKey(ByVal iChannel As Integer, ByVal iVoltage As Integer, ByVal iResistance As Integer, ByVal iFrequency As Integer) As String
        Return "Phase" & iChannel.ToString & "." & iVoltage.ToString & "." & iResistance.ToString & "." & iFrequency.ToString
    End Function

    Public Function GetPhaseOffset(ByVal iChannel As Integer, ByVal iVoltage As Integer, ByVal iResistance As Integer, ByVal iFrequency As Integer, ByRef iXShift As Integer, ByRef iYShift As Integer, ByRef iXOffset As Integer, ByRef iYOffset As Integer, ByRef iResDelta As Integer) As Integer
        Dim sValues() As String = GetState(PhaseKey(iChannel, iVoltage, iResistance, iFrequency), "0,0,2048,2048,0").Split(","c)
        iXShift = CInt(sValues(0)) : iYShift = CInt(sValues(1)) : iXOffset = CInt(sValues(2)) : iYOffset = CInt(sValues(3)) : iResDelta = CInt(sValues(4))
        Return Ready()
    End Function

    Public Function SetPhaseOffset(ByVal iChannel As Integer, ByVal iVoltage As Integer, ByVal iResistance As Integer, ByVal iFrequency As Integer, ByVal iXShift As Integer, ByVal iYShift As Integer, ByVal iXOffset As Integer, ByVal iYOffset As Integer, ByVal iResDelta As Integer) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        State(PhaseKey(iChannel, iVoltage, iResistance, iFrequency)) = String.Join(",", New String() {iXShift.ToString, iYShift.ToString, iXOffset.ToString, iYOffset.ToString, iResDelta.ToString})
        Return 0
    End Function

    Public Function DefaultPhaseOffsets() As Integer
        For Each sKey As String In New List(Of String)(State.Keys)
            If sKey.StartsWith("Phase") Then State.Remove(sKey)
        Next
        Return Ready()
    End Function

    Public Function LoadPhaseOffsets() As Integer
        Return Ready()
    End Function

    Public Function SavePhaseOffsets() As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        SaveState()
        Return 0
    End Function

    Public Function GetADOffsets(ByRef iXOffset As Integer, ByRef iYOffset As Integer) As Integer
        iXOffset = iADOffsetX : iYOffset = iADOffsetY
        Return Ready()
    End Function

    Public Function SetADOffsets(ByVal iXOffset As Integer, ByVal iYOffset As Integer) As Integer
        iADOffsetX = iXOffset : iADOffsetY = iYOffset
        Return Ready()
    End Function

    Public Function GetPulseLevel(ByVal iIndex As Integer) As Integer
        Return CInt(Val(GetState("PulseLevel" & iIndex.ToString, (iIndex * 10).ToString)))
    End Function

    Public Function SetPulseCalLevel(ByVal iIndex As Integer, ByVal iLevel As Integer) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        State("PulseLevel" & iIndex.ToString) = iLevel.ToString
        Return 0
    End Function

    Public Function DefaultPulseLevelSettings() As Integer
        For Each sKey As String In New List(Of String)(State.Keys)
            If sKey.StartsWith("PulseLevel") Then State.Remove(sKey)
        Next
        Return Ready()
    End Function

    Public Function SavePulseLevels() As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        SaveState()
        Return 0
    End Function

    ''' <summary>bDACCode True: iLevel is the DAC code itself (0-4095); False: iLevel is in tenths of a volt and
    ''' the DAC code comes from the pulse level table (GetPulseLevel), as the alignment left it.</summary>
    Public Function SetPulseLevel(ByVal iLevel As Integer, ByVal bDACCode As Boolean) As Integer
        If iLevel < 0 Then Return ERR_ARGUMENT
        iPulseDAC = Math.Min(4095, If(bDACCode, iLevel, GetPulseLevel(iLevel)))
        Return Ready()
    End Function

    Public Function SetPulseMode(ByVal bOn As Boolean, ByVal bPositive As Boolean, ByVal bNegative As Boolean, ByVal bDC As Boolean, ByVal iWidth As Integer) As Integer
        bPulseOn = bOn
        iPulseWidth = iWidth
        Return Ready()
    End Function

    ''' <summary>A/D counts about the centre to volts: 2048 counts are 10 V, or 20 V on the high range.</summary>
    Public Function PulseADCToVoltage(ByVal iADC As Integer, ByVal bHighRange As Boolean) As Double
        Return (iADC - CENTRE) / CENTRE * If(bHighRange, 20.0, 10.0)
    End Function

#End Region

#Region "Signatures"

    ''' <summary>
    ''' One cycle of iLength samples starting at iStart: X (first half) is the voltage across the load and Y (second
    ''' half) the current, both as A/D counts about 2048 (1600 counts at the open-circuit voltage and at the
    ''' short-circuit current of the set source: voltage, resistance); frequency sets a capacitor's reactance.
    ''' iMux picks the input: 0 and the scanner inputs the outputs, 1-4 and 6 the supply rails (3 also the
    ''' divided pulse/sine output), 5 the sine meter, 7 and 23 ground, 7 and 15 the pulse generator while it runs.
    ''' </summary>
    Public Function QuerySignature2000(ByVal iStart As Integer, ByVal iLength As Integer, ByRef iaData() As Integer, ByVal iMux As Integer) As Integer
        If Not bOpen Then Return ERR_NOT_OPEN
        If iLength < 1 Then Return ERR_ARGUMENT
        If iaData Is Nothing OrElse iaData.Length < 2 * iLength Then ReDim Preserve iaData(2 * iLength - 1)

        ' Inputs 7 (up to 10 V, for levels below 2 V) and 15 (up to 20 V, inverting) read the pulse generator while
        ' it runs: a pulse of the set level at the start of each cycle and one of the opposite sign half a cycle
        ' later, each iPulseWidth percent of the cycle long, on both halves; the level is the DAC code times
        ' 10 mV times the device's gain.
        If bPulseOn AndAlso (iMux = 7 OrElse iMux = 15) Then
            Dim dCounts As Double = iPulseDAC * 0.01 * dPulseGain / PulseADCToVoltage(CENTRE + CENTRE, iMux = 15) * CENTRE
            If iMux = 15 Then dCounts = -dCounts
            Dim iWidthSamples As Integer = iPulseWidth * SAMPLES \ 100
            For i As Integer = 0 To iLength - 1
                Dim iSample As Integer = (iStart + i) Mod SAMPLES
                Dim dLevel As Double = 0
                If iSample < iWidthSamples Then dLevel = dCounts
                If iSample >= SAMPLES \ 2 AndAlso iSample < SAMPLES \ 2 + iWidthSamples Then dLevel = -dCounts
                iaData(i) = Clip(CENTRE + dLevel)
                iaData(i + iLength) = Clip(CENTRE + dLevel)
            Next
            Return 0
        End If

        ' Load impedance as seen at the outputs: the self-test resistor when one is switched on, short when the output
        ' is shorted, open when nothing is routed out.
        Dim dZr As Double, dZi As Double
        Dim bOpenLoad As Boolean = False
        Dim bSelfTest As Boolean = (iMux = 0 AndAlso iSelfTestSource >= 1 AndAlso iSelfTestSource <= 4)
        ' Scanner relays closed: a common relay alone reaches no channel (open); a test relay reaches its channel's
        ' front connector and the load fitted there, or, with the same channel's common relay closed too, the
        ' scanner's common line (a short).
        Dim bScanner As Boolean = (iMux = 0 AndAlso (iScannerTest <> 0 OrElse iScannerCommon1 <> 0))
        If bSelfTest Then
            dZr = 49.3 * 10 ^ (4 - iSelfTestSource) : dZi = 0
        ElseIf bShort OrElse (bScanner AndAlso iScannerTest = iScannerCommon1) Then
            dZr = 0 : dZi = 0
        ElseIf Not (bChannelOn OrElse bBNCA OrElse bBNCB OrElse bBananaA OrElse bBananaB OrElse bScannerOn) OrElse (bScanner AndAlso iScannerTest = 0) Then
            bOpenLoad = True
        Else
            ' The load across the outputs is the one fitted now, so a signature follows a change of Load.
            ReadLoad()
            Select Case sLoad.ToLowerInvariant
                Case "short" : dZr = 0 : dZi = 0
                Case "resistor" : dZr = Math.Max(dLoadValue, 0)
                Case "capacitor" : dZr = 0 : dZi = -1 / (2 * Math.PI * dFrequency * Math.Max(dLoadValue, 0.000001) * 0.000001)
                Case Else : bOpenLoad = True
            End Select
        End If

        ' Voltage ratio Z / (Rs + Z) and current ratio Rs / (Rs + Z), as complex numbers.
        Dim dVr, dVi, dIr, dIi As Double
        If bOpenLoad Then
            dVr = 1 : dVi = 0 : dIr = 0 : dIi = 0
        Else
            Dim dDr As Double = dResistance + dZr, dDi As Double = dZi
            Dim dDen As Double = dDr * dDr + dDi * dDi
            dVr = (dZr * dDr + dZi * dDi) / dDen : dVi = (dZi * dDr - dZr * dDi) / dDen
            dIr = dResistance * dDr / dDen : dIi = -dResistance * dDi / dDen
        End If
        ' With every output jack switched off the outputs are open inside the unit, and input 0 reads the internal
        ' reference that the alignment levels X and Y against: the generator, at full scale on both halves.
        If iMux = 0 AndAlso Not bSelfTest AndAlso Not bShort AndAlso Not bScanner AndAlso Not (bBNCA OrElse bBNCB OrElse bBananaA OrElse bBananaB) Then dVr = 1 : dVi = 0 : dIr = 1 : dIi = 0

        ' Internal inputs of the digitizer multiplexer: the supply rails through their dividers (1 V = 2048
        ' counts after the divider), the sine meter (the generator itself, 1 V = 2048 counts) and ground.
        Dim dRailX As Double = Double.NaN, dRailY As Double = 0
        Select Case iMux
            Case 1 : dRailX = 3.3 / 5.008016032064128 : dRailY = 24 / 41.08016032064128
            Case 2 : dRailX = 5 / 10.090909090909092 : dRailY = -24 / 41.08016032064128
            Case 3 : dRailX = 5 / 10.090909090909092
            Case 4 : dRailX = 3.3 / 5.008016032064128
            Case 6 : dRailX = -5 / 10.090909090909092
            Case 7, 23 : dRailX = 0
            Case 5
                ' The sine meter reads through a divide-by-7 above 3 V.
                dVr = dVoltage / If(dVoltage > 3, 7, 1) / SIGNATURE_SCALE * CENTRE : dVi = 0 : dIr = 0 : dIi = 0
        End Select

        ' The range's trim DACs, 128 neutral: coarse and fine gain of the sine meter path (0, 1) and of the
        ' output sine (6, 7), the X offset (2), and coarse and fine gain and offset of Y (3, 4, 5).
        Dim dGainX As Double = 1 + (Trim(0) - 128) * 0.004 + (Trim(1) - 128) * 0.001
        Dim dGainY As Double = 1 + (Trim(3) - 128) * 0.004 + (Trim(4) - 128) * 0.001
        If iMux <> 5 Then dGainX = 1 + (Trim(6) - 128) * 0.004 + (Trim(7) - 128) * 0.001
        Dim dOffsetX As Double = Trim(2) - 128, dOffsetY As Double = Trim(5) - 128

        For i As Integer = 0 To iLength - 1
            Dim iSample As Integer = (iStart + i) Mod SAMPLES
            If Not Double.IsNaN(dRailX) Then
                iaData(i) = Clip(CENTRE + dRailX * CENTRE)
                iaData(i + iLength) = Clip(CENTRE + dRailY * CENTRE)
                ' Input 3 carries the pulse/sine output, divided by 0.305 (and by 7 above 3 V), on its second half.
                If iMux = 3 Then iaData(i + iLength) = Clip(CENTRE + (1 + (Trim(0) - 128) * 0.004 + (Trim(1) - 128) * 0.001) * dVoltage / If(dVoltage > 3, 7, 1) * 0.3050847457627119 * CENTRE * UnitSine(iSample))
                Continue For
            End If
            Dim dSin As Double = UnitSine(iSample)
            Dim dCos As Double = UnitSine((iSample + SAMPLES \ 4) Mod SAMPLES)
            iaData(i) = Clip(CENTRE + dOffsetX + dGainX * SIGNATURE_SCALE * (dVr * dSin + dVi * dCos))
            iaData(i + iLength) = Clip(CENTRE + dOffsetY + dGainY * SIGNATURE_SCALE * (dIr * dSin + dIi * dCos))
        Next
        Return 0
    End Function

    Private Function Trim(ByVal iDAC As Integer) As Integer
        Return CInt(Val(GetState("TrimDAC" & iRange.ToString & "." & iDAC.ToString, "128")))
    End Function

    ''' <summary>The loaded sine table as -1 .. 1 (a pure sine until one is loaded).</summary>
    Private Function UnitSine(ByVal iSample As Integer) As Double
        If aSine Is Nothing Then Return Math.Sin((iSample + 1) / SAMPLES * 2 * Math.PI)
        Return (aSine(iSample Mod aSine.Length) - CENTRE) / FULL_SCALE
    End Function

    Private Function Clip(ByVal dValue As Double) As Integer
        Return CInt(Math.Max(0, Math.Min(4095, Math.Round(dValue))))
    End Function

#End Region

End Module
