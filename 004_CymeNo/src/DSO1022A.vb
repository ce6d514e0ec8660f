Imports System.Text
''' <summary>
''' Keeps one VISA session to the scope in module-level fields, so every public method acts on the
''' instrument opened by Init until Close runs. Each method catches its own exceptions, stores them
''' in m_Exception and returns an ErrorCode that ErrorString turns into text.
''' </summary>
Module DSO1022A
#Region "Types"
    ''' <summary>
    ''' Every public method returns one of these instead of throwing. None means success, Exception
    ''' means the caught exception is held in m_Exception, and VisaError means the failing VISA
    ''' status is held in m_LastVisaError.
    ''' </summary>
    Public Enum ErrorCode
        None
        Init
        [Exception]
        Port
        Open
        Timeout
        Syntax
        Command
        Unknown
        Instrument
        Overload
        VisaError
    End Enum
#End Region

#Region "Module Member Variables"
    ''' <summary>
    ''' Last exception caught by any method in the module. Each failure overwrites it, and
    ''' ErrorString reads it for ErrorCode.Exception, so the message must be fetched before the next
    ''' failing call.
    ''' </summary>
    Dim m_Exception As Exception
    ''' <summary>
    ''' Filled from the third comma field of the *IDN? reply in VerifyInstrument. It stays empty
    ''' until Init has queried the instrument, and QuerySerialNumber only returns this cached text.
    ''' </summary>
    Dim m_SerialNumber As String = ""
    ''' <summary>
    ''' Filled from the fourth comma field of the *IDN? reply. QueryVersion returns it without
    ''' talking to the instrument.
    ''' </summary>
    Dim m_Version As String = ""
    ''' <summary>
    ''' Raw VISA status saved by the string and double GetData overloads when a read returns
    ''' anything other than VI_SUCCESS. ErrorString prints it as a decimal integer for
    ''' ErrorCode.VisaError.
    ''' </summary>
    Dim m_LastVisaError As Integer
    ''' <summary>
    ''' Resource manager session from viOpenDefaultRM. viOpen needs it to open the scope, and Close
    ''' releases it after the scope session that was opened through it.
    ''' </summary>
    Dim m_DMMdefrm As Integer
    ''' <summary>
    ''' Instrument session handle used by every write and read in the module. It is zero before Init
    ''' and after Close.
    ''' </summary>
    Dim m_ScopeVI As Integer
#End Region


#Region "Methods"
    ''' <summary>
    ''' this method will initialize and prepare the instrument for data acquisition 
    ''' </summary>
    ''' <param name="sPort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Init(ByVal sPort As String, ByVal sSerialNumber As String, ByVal sVidPid As String) As ErrorCode
        ' Opens the resource manager, then the USB instrument, sets the I/O timeout and finally
        ' checks the *IDN? reply. The order matters: viOpen needs the resource manager handle, and
        ' VerifyInstrument needs the open scope session.
        Try


            Dim ec As ErrorCode

            ' Reset to zero before viOpenDefaultRM writes the new resource manager handle into it
            ' by reference.
            m_DMMdefrm = 0

            Dim lStatus As Integer = visa32.viOpenDefaultRM(m_DMMdefrm)
            ' Builds the VISA USB resource string from the two arguments. For example, sVidPid
            ' "AAAA::BBBB" and serial "S1" give "USB0::AAAA::BBBB::S1::0::INSTR". The 3000 is the
            ' open timeout in milliseconds.
            lStatus = visa32.viOpen(m_DMMdefrm, "USB0::" & sVidPid & "::" & sSerialNumber & "::0::INSTR", 0, 3000, m_ScopeVI)
            CheckStatus(m_DMMdefrm, lStatus)
            ' Sets the scope session's I/O timeout to 3000 ms. This bounds how long every later
            ' viScanf or viRead waits for a reply.
            lStatus = visa32.viSetAttribute(m_ScopeVI, visa32.VI_ATTR_TMO_VALUE, 3000)
            CheckStatus(m_ScopeVI, lStatus)

            'verify instrument
            ec = VerifyInstrument()
            ' A wrong manufacturer or model returns ErrorCode.Instrument with both sessions still
            ' open, so the caller must call Close itself if it gives up.
            If (ec <> ErrorCode.None) Then Return ec


            Return ErrorCode.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' Any status at or above VI_SUCCESS counts as success, which in VISA includes warnings and
    ''' completion codes, so only negative errors get past the first test. With bCheckStatus set,
    ''' the sub waits for the instrument, collects VISA's description and the instrument's SYST:ERR?
    ''' reply, and throws so that the caller's Catch records the message. Without the flag it
    ''' returns with no further action.
    ''' </summary>
    Private Sub CheckStatus(ByVal vi As Integer, ByVal status As Integer, Optional bCheckStatus As Boolean = False)
        Dim lRetCount As Integer
        ' The upper bound is 100, so the array holds 101 bytes. Only the first 100 are cleared and
        ' offered to viScanf.
        Dim Data(100) As Byte

        If (status >= visa32.VI_SUCCESS) Then
            Exit Sub
        End If

        If (bCheckStatus) Then
            Dim lStatus As Integer
            Dim temp As String = "0"
            ' Sends the IEEE 488.2 *OPC? query every 100 ms and reads each reply through GetData.
            ' It repeats until the trimmed reply matches the expected completion text, with no
            ' limit on the number of rounds.
            Do While (Not temp.TrimEnd = "1" & vbLf)
                MillisecondDelay(100)
                lStatus = visa32.viPrintf(m_ScopeVI, "*OPC?" & vbLf)
                GetData(temp)
            Loop

            Dim visaError As New StringBuilder(256)
            ' Looks up VISA's text for the original failing status. The session passed in is the
            ' one that status came from: the resource manager or the scope.
            lStatus = visa32.viStatusDesc(vi, status, visaError)

            Dim s As String = "SYST:ERR?" & vbLf
            ' From here on, status holds the result of this query write. The original error value
            ' survives only in the text already placed in visaError.
            status = visa32.viPrintf(m_ScopeVI, s)

            lRetCount = 100
            Array.Clear(Data, 0, lRetCount)
            ' Reads the instrument's error reply as a %#y binary block into Data. lRetCount is
            ' then used to cut the decoded string.
            status = visa32.viScanf(m_ScopeVI, "%#y", lRetCount, Data)
            s = System.Text.Encoding.Default.GetString(Data)
            ' Keeps all counted bytes but the last one. For example, a count of 14 keeps 13
            ' characters, and a count of 0 would make Substring throw.
            s = s.Substring(0, lRetCount - 1)

            ' The final message starts with the VISA description, then appends the instrument's
            ' status reply and the description once more.
            visaError.Append(" Status: " & s & vbCrLf & "Visa Error: " & visaError.ToString)

            ' ApplicationException carries the message up to the calling method's Catch, which
            ' stores it in m_Exception and returns ErrorCode.Exception.
            Throw New ApplicationException(visaError.ToString)
        End If
        'method exit
    End Sub
    ''' <summary>
    ''' this method will release the instrument
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Close() As ErrorCode
        'begin try
        Try

            'this method will release the instrument 
            visa32.viClose(m_ScopeVI)
            ' Assigning Nothing to an Integer sets it to 0, so any later call works on handle 0
            ' until Init opens a new session.
            m_ScopeVI = Nothing


            'release DMM session
            visa32.viClose(m_DMMdefrm)
            ' Zeroed like the scope handle. After Close, Init must run again before any other
            ' method can reach the instrument.
            m_DMMdefrm = Nothing

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will reset the instrument
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Reset() As ErrorCode
        'begin try
        Try

            'send the RESet command
            SendCommand("*RST", "", "", "", "", "")
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will confirm the communication with instrument and tests if instrument is verified 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VerifyInstrument() As ErrorCode
        'local variables
        Dim ec As ErrorCode
        ' Receives the raw *IDN? reply text from the string GetData overload.
        Dim s As String = ""
        Dim sManufacturer As String = ""
        Dim sModel As String = ""
        Dim sToken() As String

        'begin try
        Try

            'this method will confirm the communication with instrument and tests if instrument is verified 
            ec = SendCommand("*IDN?", "", "", "", "", "", False)
            ' Sent with bCheckStatus False. Because the command starts with "*", SendCommand
            ' writes "*IDN?" and a line feed and reads nothing back, so the GetData call below
            ' picks up the reply.
            If (ec <> ErrorCode.None) Then Return ec

            'retrieve the response data
            ec = GetData(s)
            If (ec <> ErrorCode.None) Then Return ec


            'parse the response to validate the instrument used
            If (Not s Is Nothing) Then
                ' IEEE 488.2 *IDN? replies are four comma-separated fields: manufacturer, model,
                ' serial number and firmware version. A reply with fewer than four fields fails
                ' verification.
                sToken = s.Split(","c)
                If (sToken.Length >= 4) Then
                    sManufacturer = sToken(0)
                    sModel = sToken(1)
                    ' Serial number and version are cached before the manufacturer and model
                    ' checks. They are therefore set even when the method then returns
                    ' ErrorCode.Instrument.
                    m_SerialNumber = sToken(2)
                    m_Version = sToken(3)
                    ' Case-insensitive match on either maker name. For example, "KEYSIGHT
                    ' TECHNOLOGIES" passes after ToLower, while any other text returns Instrument.
                    If (Not (sManufacturer.ToLower = "agilent technologies")) And (Not (sManufacturer.ToLower = "keysight technologies")) Then Return ErrorCode.Instrument
                    ' After ToUpper the model field must equal DSO1022A exactly, so any
                    ' surrounding spaces in that field fail the test.
                    If (Not (sModel.ToUpper = "DSO1022A")) Then Return ErrorCode.Instrument
                Else
                    Return ErrorCode.Instrument
                End If
            Else
                Return ErrorCode.Instrument
            End If
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will lock the instrument's front panel.
    ''' </summary>
    ''' <param name="bLock"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LockInstrument(ByVal bLock As Boolean) As ErrorCode
        'local variables
        Dim ec As ErrorCode
        Dim sLock As String

        'begin try
        Try

            'this method will lock the instrument's front panel. 
            If (bLock) Then
                ' The KEY:LOCK value is ENAB to lock and DIS to unlock. SendCommand turns the
                ' locked case into ":KEY:LOCK ENAB" followed by a line feed.
                sLock = "ENAB"
            Else
                sLock = "DIS"
            End If
            'send the KEY:LOCK command
            ec = SendCommand("KEY", "", "LOCK", sLock, "", "")
            ' No reply is read, so success only means the write status passed CheckStatus.
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will perform an instrument reset and initialization.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetupInstrument() As ErrorCode
        'local variables
        Dim ec As ErrorCode
        ' Counts the thirty FUNC_INC key presses sent below.
        Dim iKeyPress As Integer

        'begin try
        Try
            'switch off menu pages
            ClearMenu()
            'switch to alternate trigger mode
            ec = SendCommand("KEY", "", "DISP", "", "", "")
            ' Each step sends one front-panel key as ":KEY:<name>". Every soft key acts on the
            ' page opened by the previous press, so adding, removing or reordering a press changes
            ' which setting the later presses affect.
            If (ec <> ErrorCode.None) Then Return ec
            'unselect menu item
            ec = SendCommand("KEY", "", "F5", "", "", "")
            If (ec <> ErrorCode.None) Then Return ec
            'unselect menu item - alternate trigger mode
            ec = SendCommand("KEY", "", "F5", "", "", "")
            If (ec <> ErrorCode.None) Then Return ec
            'unselect menu item - holdoff of 100 ns
            ec = SendCommand("KEY", "", "F2", "", "", "")
            If (ec <> ErrorCode.None) Then Return ec
            'decrease holdoff to minimum
            For iKeyPress = 1 To 30
                ' Thirty separate FUNC_INC writes. The first failure returns at once, skipping the
                ' closing ClearMenu, so the menu page stays open on the instrument.
                ec = SendCommand("KEY", "", "FUNC_INC", "", "", "")
                If (ec <> ErrorCode.None) Then Return ec
            Next
            'select numeric entry mode
            ec = SendCommand("KEY", "", "FUNC_Z", "", "", "")
            ' FUNC_Z is sent only after all thirty presses have succeeded.
            If (ec <> ErrorCode.None) Then Return ec
            'switch off menu pages
            ClearMenu()
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will check the response status.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PromptVerify() As ErrorCode
        'local variables
        Dim vStatus As String
        Dim ec As ErrorCode
        Dim sStatus As String

        'begin try
        Try

            'this method will check the response status.
            vStatus = Space(4)
            If (ec <> ErrorCode.None) Then Return ec
            ' Only the first two characters of the status text decide the result.
            sStatus = vStatus.Substring(0, 2)
            ' Maps the prompt prefix: "=>" is success, "?>" a syntax error, "!>" a command error,
            ' and anything else Unknown.
            Select Case sStatus
                'handle the response
                Case "=>"
                    Return ErrorCode.None
                Case "?>"
                    Return ErrorCode.Syntax
                Case "!>"
                    Return ErrorCode.Command
                Case Else
                    Return ErrorCode.Unknown
            End Select
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will clear the error and status byte registers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ClearStatus() As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'this method will clear the error and status byte registers


            'send the Common CLear status command
            ec = SendCommand("*CLS", "", "", "", "", "")
            ' *CLS goes out unprefixed as an IEEE 488.2 common command, and no reply is read.
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will switch off all active menu pages.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ClearMenu() As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'this method will switch off all active menu pages.
            ec = SendCommand("KEY", "", "MNU", "", "", "")

            ' Sent as ":KEY:MNU" and a line feed. Like every key command here, it changes
            ' front-panel state without any reply to confirm it.
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve the instrument serial number from ModuleMemberVariable
    ''' </summary>
    ''' <param name="sSerialNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As ErrorCode
        'begin try
        Try

            'this method will retrieve the instrument serial number 
            sSerialNumber = m_SerialNumber
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve the instrument firmware version
    ''' </summary>
    ''' <param name="sVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QueryVersion(ByRef sVersion As String) As ErrorCode
        'begin try
        Try

            'this method will retrieve the instrument firmware 
            sVersion = m_Version
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configure the probe multiplier of the specified channel
    ''' </summary>
    ''' <param name="sChannel"></param>
    ''' <param name="iProbeMultiplier"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureProbe(ByVal sChannel As String, ByVal iProbeMultiplier As Double) As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'this method will configure the probe multiplier of the specified channel
            ec = SendCommand(sChannel, "", "PROB", iProbeMultiplier.ToString & "X", "", "")

            ' The multiplier is written with Double.ToString and an "X" suffix. For example,
            ' "CHAN1" with 10 sends ":CHAN1:PROB 10X". A fractional value such as 0.5 follows the
            ' current culture's decimal separator.
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configure the oscilloscope trigger 
    ''' </summary>
    ''' <param name="sTriggerSource"></param>
    ''' <param name="sTriggerLevel"></param>
    ''' <param name="sTriggerSlope"></param>
    ''' <param name="sTriggerHoldOff"></param>
    ''' <param name="sTriggerSweep"></param>
    ''' <param name="sTriggerHFReject"></param>
    ''' <param name="sTriggerCoupling"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureTrigger(ByVal sTriggerSource As String, ByVal sTriggerLevel As String, ByVal sTriggerSlope As String,
                                    ByVal sTriggerHoldOff As String, ByVal sTriggerSweep As String, ByVal sTriggerHFReject As String,
                                    ByVal sTriggerCoupling As String) As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'this method will configure the oscilloscope trigger for measuring
            ec = SendCommand("TRIG", "", "HOLD", sTriggerHoldOff, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' Each trigger setting is a separate write. The first failing one returns its code,
            ' and the settings after it keep whatever values the instrument already had.
            ec = SendCommand("TRIG", "", "COUP", sTriggerCoupling, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ec = SendCommand("TRIG", "", "HFRE", sTriggerHFReject, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' Edge mode is always selected before its sub-settings, so the EDGE writes below apply
            ' to the active trigger type.
            ec = SendCommand("TRIG", "", "MODE", "EDGE", "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' These use SendCommand's third level. For example, sweep "AUTO" sends ":TRIG:EDGE:SWE
            ' AUTO"; the empty sub-command value keeps a space out of the path.
            ec = SendCommand("TRIG", "", "EDGE", "", "SWE", sTriggerSweep)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ec = SendCommand("TRIG", "", "EDGE", "", "SOUR", sTriggerSource)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' The level string is inserted verbatim, so the caller supplies the exact number
            ' format written after ":TRIG:EDGE:LEV".
            ec = SendCommand("TRIG", "", "EDGE", "", "LEV", sTriggerLevel)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ec = SendCommand("TRIG", "", "EDGE", "", "SLOP", sTriggerSlope)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec


            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configure the specified channel 
    ''' </summary>
    ''' <param name="sChannel"></param>
    ''' <param name="dScaleV"></param>
    ''' <param name="sCoupling"></param>
    ''' <param name="dVPosition"></param>
    ''' <param name="sBWLimit"></param>
    ''' <param name="sInvert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureChannel(ByVal sChannel As String, ByVal dScaleV As Double, ByVal sCoupling As String,
                                    ByVal dVPosition As Double, ByVal sBWLimit As String, ByVal sInvert As String) As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'this method will configure the specified channel
            If ec <> ErrorCode.None Then Return ec
            ' Afterwards only the named channel stays displayed. The method's last two writes also
            ' make sChannel the source for MEAS and WAV, which is how QueryMeasurement and
            ' QueryWaveform choose their channel. The match is exact and case-sensitive.
            Select Case sChannel
                Case "CHAN1"
                    'enable channel 1 and disable channel 2
                    ec = SendCommand("CHAN1", "", "DISP", "ON", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
                    ec = SendCommand("CHAN2", "", "DISP", "OFF", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
                Case "CHAN2"
                    'enable channel 2 and disable channel 1
                    ec = SendCommand("CHAN1", "", "DISP", "OFF", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
                    ec = SendCommand("CHAN2", "", "DISP", "ON", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
                ' Any other name, including "chan1", hides both channels. The scale, coupling,
                ' unit, offset, bandwidth and invert writes below are still sent with that name as
                ' the root.
                Case Else
                    'disable channel 1 and 2
                    ec = SendCommand("CHAN1", "", "DISP", "OFF", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
                    ' The later scale and offset doubles are formatted with ToString under the
                    ' current culture, the same as the probe multiplier.
                    ec = SendCommand("CHAN2", "", "DISP", "OFF", "", "")
                    'on error exit
                    If (ec <> ErrorCode.None) Then Return ec
            End Select
            'configure the specified channel vertical scale 
            ec = SendCommand(sChannel, "", "SCAL", dScaleV.ToString, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure the specified channel coupling 
            ec = SendCommand(sChannel, "", "COUP", sCoupling, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure the specified channel measuring unit (VOLT)
            ec = SendCommand(sChannel, "", "UNIT", "VOLT", "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'configure the specified channel voltage offset
            ec = SendCommand(sChannel, "", "OFFS", dVPosition.ToString, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'configure the specified channel bandwidth limit
            ec = SendCommand(sChannel, "", "BWL", sBWLimit, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure the specified channel invert
            ec = SendCommand(sChannel, "", "INV", sInvert, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'set the measurement source to the specified channel
            ec = SendCommand("MEAS", "", "SOUR", sChannel, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'set the waveform acquisition source to the specified channel
            ec = SendCommand("WAV", "", "SOUR", sChannel, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configures the horizontal position and scale 
    ''' </summary>
    ''' <param name="dScaleH"></param>
    ''' <param name="dHPosition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureTimeBase(ByVal dScaleH As Double, ByVal dHPosition As Double) As ErrorCode
        'local variables
        Dim ec As ErrorCode

        'begin try
        Try

            'configure the horizontal format 
            ec = SendCommand("TIM", "", "FORM", "YT", "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure the horizontal main scale 
            ec = SendCommand("TIM", "", "MAIN", "", "SCAL", dScaleH.ToString)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure the horizontal main scale offset 
            ec = SendCommand("TIM", "", "MAIN", "", "OFFS", (dScaleH * 5 + dHPosition).ToString)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configure data acquisition
    ''' </summary>
    ''' <param name="sAcquire"></param>
    ''' <param name="iAverages"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureAcquisition(ByVal sAcquire, ByVal iAverages) As ErrorCode
        'local variables
        Dim ec As ErrorCode
        'begin try
        Try

            'configure data acquisition mode 
            ec = SendCommand("ACQ", "", "TYPE", sAcquire, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure acquisition samples 
            ec = SendCommand("ACQ", "", "AVER", iAverages.ToString, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will configure the format and mode for acquiring waveform
    ''' </summary>
    ''' <param name="sMode"></param>
    ''' <param name="iSamples"></param>
    ''' <param name="sFormat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConfigureWaveform(ByVal sMode, ByVal iSamples, ByVal sFormat) As ErrorCode
        'local variables
        Dim ec As ErrorCode
        'begin try
        Try

            'Configure the format and mode for acquiring waveform
            ec = SendCommand("WAV", "", "POIN", "", "MODE", sMode)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' The point count goes out as ":WAV:POIN <n>". sMode, iSamples and sFormat are untyped
            ' Object parameters, so iSamples.ToString is resolved at run time and accepts any
            ' value.
            ec = SendCommand("WAV", "", "POIN", iSamples.ToString, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'configure data acquisition format
            ec = SendCommand("WAV", "", "FORM", sFormat, "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will acquire a single trigger and return the specified measurement
    ''' </summary>
    ''' <param name="sMeasurementCommand"></param>
    ''' <param name="sSamples"></param>
    ''' <param name="iDelay"></param>
    ''' <param name="dMeasurement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QueryMeasurement(ByVal sMeasurementCommand As String, ByVal sSamples As String, ByVal iDelay As Integer, ByRef dMeasurement As Double) As ErrorCode
        'local variables
        Dim ec As ErrorCode
        ' New Double is 0. It receives the parsed reply from the double GetData overload.
        Dim dTmp As New Double
        Dim dPrecision As Double


        ' Waits iDelay ms, starts one acquisition with ":SINGLE", waits a fixed 200 ms, then sends
        ' the measurement query and reads one number. No completion check is made between the
        ' trigger and the query.
        Try
            'this method will acquire a single trigger and return the specified measurement
            MillisecondDelay(iDelay)

            ' The written text is ":SINGLE" and a line feed.
            ec = SendCommand("SINGLE", "", "", "", "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            ' The fixed 200 ms is the only pause between starting the single acquisition and
            ' asking for its measurement.
            MillisecondDelay(200)

            ' sMeasurementCommand becomes the last path element, so the caller includes the
            ' question mark; for example, "VPP?" sends ":MEAS:VPP?". bResponse stays False, so
            ' nothing is read here and GetData reads the reply.
            ec = SendCommand("MEAS", "", sMeasurementCommand, "", "", "", False)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'retrieve and return raw daw data
            ec = GetData(dTmp)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            ' The magnitude chooses how many decimals to keep. For example, -4.2E-08 has magnitude
            ' at most 1E-6 but above 1E-9, so it is rounded to 9 decimals and stays -0.000000042.
            dPrecision = Math.Abs(dTmp)

            'round the value according to its magnitude

            If (dPrecision <= 0.000000000001) Then
                ' Magnitudes at or below 1E-12, including an exact 0, keep 15 decimals.
                dMeasurement = Math.Round(dTmp, 15)
            ElseIf (dPrecision <= 0.000000001) Then
                dMeasurement = Math.Round(dTmp, 12)
            ElseIf (dPrecision <= 0.000001) Then
                dMeasurement = Math.Round(dTmp, 9)
            ElseIf (dPrecision <= 0.001) Then
                dMeasurement = Math.Round(dTmp, 6)
            Else
                ' Anything above 1E-3, however large, keeps three decimals; for example, 12.34567
                ' becomes 12.346.
                dMeasurement = Math.Round(dTmp, 3)
            End If

            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve and return the specified channel raw waveform
    ''' </summary>
    ''' <param name="sChannel"></param>
    ''' <param name="sSamples"></param>
    ''' <param name="iDelay"></param>
    ''' <param name="iDataPoints"></param>
    ''' <param name="baWaveform"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QueryWaveform(ByVal sChannel As String, ByVal sSamples As String, ByVal iDelay As Integer, ByRef iDataPoints As Integer, ByRef baWaveform As Byte()) As ErrorCode
        'local variables
        Dim ec As ErrorCode
        Dim s As String

        'begin try
        Try

            'acquire waveform from the specified channel
            ec = SendCommand("SINGLE", "", "", "", "", "")
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            'request data transfer

            ec = SendCommand("WAV", "", "DATA?", "", "", "", False)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            ' Fixed 200 ms pause between sending ":WAV:DATA?" and the binary read. baWaveform must
            ' already be allocated by the caller, because GetData sizes its read buffer from that
            ' array's length and copies into it.
            MillisecondDelay(200)

            'retrieve and return raw waveform data
            ec = GetData(baWaveform)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'return acquired measurements count
            ec = SendCommand("WAV", "", "POIN?", "", "", "", False)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec
            ' The point count is requested after the data block, with ":WAV:POIN?", and this reply
            ' is read as text.
            s = ""
            ec = GetData(s)
            ' Val reads leading digits and stops at the first other character, so a trailing line
            ' feed or zero characters in s are ignored. For example, "1200" and a line feed give
            ' 1200, and text with no leading digits gives 0.
            iDataPoints = Val(s)

            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will send the specifed query to the instrument 
    ''' </summary>
    ''' <param name="sCommand"></param>
    ''' <param name="sCommandValue"></param>
    ''' <param name="sSubCommand"></param>
    ''' <param name="sSubCommandValue"></param>
    ''' <param name="sLowerCommand"></param>
    ''' <param name="sLowerCommandValue"></param>
    ''' <param name="bCheckStatus"></param>
    ''' <param name="bResponse"></param>
    ''' <param name="sResponse"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SendCommand(ByVal sCommand As String, ByVal sCommandValue As String,
                                ByVal sSubCommand As String, ByVal sSubCommandValue As String, ByVal sLowerCommand As String, ByVal sLowerCommandValue As String,
                                Optional ByVal bCheckStatus As Boolean = True, Optional ByVal bResponse As Boolean = False, Optional ByRef sResponse As String = "") As ErrorCode
        'local variables
        Dim lResponse As StringBuilder
        Dim lStatus As Integer
        Dim s1, s2 As String
        'begin try
        Try
            'format the specified query
            If sCommand.Substring(0, 1) <> "*" Then
                ' Mnemonic commands get a leading colon so they start from the root of the command
                ' tree. Commands starting with "*" are sent bare and never read a reply. An empty
                ' sCommand makes Substring throw, which the Catch turns into ErrorCode.Exception.
                s1 = ":"
                s2 = ":"
            Else
                s1 = ""
                s2 = ""
                bResponse = False
            End If
            ' s1 is the text actually written and carries every non-empty value. s2 is the
            ' matching query form, written only when bResponse is True: it keeps a value only when
            ' a deeper level follows it and ends in "?".
            s1 = s1 & sCommand
            s2 = s2 & sCommand

            If sCommandValue <> "" Then
                s1 = s1 & " " & sCommandValue
                ' A top-level value enters the query form only when a sub-command follows; for
                ' example, ("TRIG", "X", "EDGE") gives s2 ":TRIG X:EDGE?".
                If sSubCommand <> "" Then s2 = s2 & " " & sCommandValue
            End If

            ' Worked case: ("TRIG", "", "EDGE", "", "SOUR", "CHAN1") builds s1 ":TRIG:EDGE:SOUR
            ' CHAN1" and s2 ":TRIG:EDGE:SOUR?", each followed by a line feed.
            If sSubCommand <> "" Then
                s1 = s1 & ":" & sSubCommand
                s2 = s2 & ":" & sSubCommand
            End If
            If sSubCommandValue <> "" Then
                s1 = s1 & " " & sSubCommandValue
                If sLowerCommand <> "" Then s2 = s2 & " " & sSubCommandValue
            End If

            If sLowerCommand <> "" Then
                s1 = s1 & ":" & sLowerCommand
                s2 = s2 & ":" & sLowerCommand
            End If
            ' The lowest-level value appears only in s1, so the query form never carries it.
            If sLowerCommandValue <> "" Then s1 = s1 & " " & sLowerCommandValue

            ' Both forms end in a line feed.
            s2 = s2 & "?" & vbLf
            s1 = s1 & vbLf

            ' A trailing "?" on sCommand itself also suppresses the second write. Query text
            ' placed in a later level, as in ":WAV:DATA?", is not checked here; such calls leave
            ' bResponse at its default False and read the reply through GetData.
            If sCommand.Substring(sCommand.Length - 1, 1) = "?" Then bResponse = False
            'send the query 
            lStatus = visa32.viPrintf(m_ScopeVI, s1)
            ' Only the status of writing s1 goes through CheckStatus, with its flag left at the
            ' default.
            CheckStatus(m_ScopeVI, lStatus)

            'return a response if a response is requested
            If (bResponse) Then
                ' The query form is written, then up to 200 characters are read with the %200t
                ' format into a 200-capacity StringBuilder and returned through sResponse.
                lStatus = visa32.viPrintf(m_ScopeVI, s2)
                lResponse = New StringBuilder(200)
                lStatus = visa32.viScanf(m_ScopeVI, "%200t", lResponse)
                sResponse = lResponse.ToString
            End If

            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' Sends the WAV YOR query with the channel as the value that follows it, then parses the reply
    ''' as a double. With "CHAN1" the written text is ":WAV:YOR? CHAN1" and a line feed.
    ''' </summary>
    Public Function GetVerticalOrigin(ByVal sChannel As String, ByRef dValue As Double) As ErrorCode
        Dim ec As ErrorCode
        'begin try
        Try

            ' Zeroed first, so the caller sees 0 if the method returns before GetData writes the
            ' value.
            dValue = 0
            'request value transfer

            ec = SendCommand("WAV", "", "YOR?", sChannel, "", "", False)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec

            'retrieve value data
            ec = GetData(dValue)
            'on error exit
            If (ec <> ErrorCode.None) Then Return ec


            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve the query value from the instrument
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetData(ByRef sValue As String) As ErrorCode
        'local variables
        Dim Data(200) As Byte
        ' The 201-byte Data array above is decoded in full below. The returned string therefore
        ' carries the reply followed by zero characters up to 201 in total, and callers must parse
        ' around them, as Val and Split do.
        Dim lstatus As Integer

        'begin try
        Try
            'read a string terminated by a line feed character
            lstatus = visa32.viScanf(m_ScopeVI, "%#y" & vbLf, 100, Data)
            ' CheckStatus runs before the status test below. Any status other than exactly
            ' VI_SUCCESS, including non-error completion codes, then returns VisaError and saves
            ' the value in m_LastVisaError.
            CheckStatus(m_ScopeVI, lstatus)
            'on error exit
            If (lstatus <> visa32.VI_SUCCESS) Then
                'return the last VISA error
                m_LastVisaError = lstatus
                'return a VISA error
                Return ErrorCode.VisaError
            End If
            'return the recieved data 
            sValue = Text.Encoding.Default.GetString(Data)
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve the query value from the instrument
    ''' </summary>
    ''' <param name="dValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetData(ByRef dValue As Double) As ErrorCode
        'local variables
        Dim lStatus As Integer
        ' The reply is read with VISA's %lf format and a line feed, which parses numeric text such
        ' as "1.25E-03" and writes it into dValue through the ByRef argument.
        Dim Data(200) As Byte
        'begin try
        Try
            'read a double terminated by a line feed character
            lStatus = visa32.viScanf(m_ScopeVI, "%lf" & vbLf, dValue)
            'on error exit
            If (lStatus <> visa32.VI_SUCCESS) Then
                'return the last VISA error
                m_LastVisaError = lStatus
                'return a VISA error
                Return ErrorCode.VisaError
            End If
            ' Here the status is tested before CheckStatus, the reverse of the string overload. By
            ' this point the status equals VI_SUCCESS, so CheckStatus returns at once.
            CheckStatus(m_ScopeVI, lStatus)
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will retrieve the query value from the instrument
    ''' </summary>
    ''' <param name="baValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetData(ByRef baValue As Byte()) As ErrorCode
        'local variables
        Dim baData() As Byte 'Length setup later
        Dim lRetCount As Integer
        Dim lStatus As Integer
        Dim lCount As Integer 'Expected number of bytes
        Dim lLengthOfLength As Integer
        Dim sLengthOfLength As String
        Dim iElements As Integer
        'begin try
        Try
            ' ReDim with upper bound Length+100 makes the read buffer 101 bytes longer than
            ' baValue; for example, a 1200-byte array gives 1301 bytes, leaving room for the block
            ' header. baValue must be non-null and already sized by the caller.
            ReDim baData(baValue.Length + 100)
            ' A single viRead takes whatever the instrument sends, up to the buffer size.
            lStatus = visa32.viRead(m_ScopeVI, baData, baData.Length, lRetCount)
            CheckStatus(m_ScopeVI, lStatus)
            ' Parses an IEEE 488.2 definite-length block header: byte 0 is skipped, byte 1 is the
            ' number of length digits, and those digits give the data length. For example, the
            ' header "#41200" has 4 digits, "1200", and the data starts at index 6.
            lLengthOfLength = Val(Chr(baData(1)))
            sLengthOfLength = ""
            ' Collects the length digits from index 2 through index lLengthOfLength+1.
            For iElements = 2 To lLengthOfLength + 1
                sLengthOfLength = sLengthOfLength & Chr(baData(iElements))
            Next
            ' Val turns the digit text into the byte count. A digit count of 0 leaves the text
            ' empty, so the count is 0 and nothing is copied.
            lCount = Val(sLengthOfLength)
            For iElements = 0 To lCount - 1
                ' Copies lCount bytes starting just past the header. If lCount exceeds baValue's
                ' length or the bytes read, the index throws and the method returns
                ' ErrorCode.Exception.
                baValue(iElements) = baData(lLengthOfLength + 2 + iElements)
            Next
            'return no error
            Return ErrorCode.None
            'catch exceptions
        Catch ex As Exception
            'store the last generated exception
            m_Exception = ex
            'return an exception error
            Return ErrorCode.Exception
        End Try
        'method exit
    End Function
    ''' <summary>
    ''' this method will apply the specified delay 
    ''' </summary>
    ''' <param name="iDelay"></param>
    ''' <remarks></remarks>
    Private Sub MillisecondDelay(ByVal iDelay As Integer)
        ' Blocks the calling thread for iDelay ms. A negative value other than -1 makes
        ' Thread.Sleep throw, which the calling method's Catch records.
        Threading.Thread.Sleep(iDelay)
    End Sub
    ''' <summary>
    ''' this method will return the error string for the corresponding error code
    ''' </summary>
    ''' <param name="iErrorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ErrorString(ByVal iErrorCode As ErrorCode) As String
        'local variables
        Dim sError As String = ""

        'begin try
        Try
            'retieve the error case
            Select Case iErrorCode
                'parse the error code and return the corresponding error string
                Case ErrorCode.Command
                    sError = "Command Error"
                Case ErrorCode.Exception
                    ' Uses whatever exception was stored last. If none was ever stored,
                    ' m_Exception is Nothing, the access throws, and the Catch below returns that
                    ' exception's message without the prefix.
                    sError = m_Exception.Message & vbCrLf & m_Exception.StackTrace
                Case ErrorCode.Init
                    sError = "Initialization Error"
                Case ErrorCode.Instrument
                    sError = "Not a Keysight or Agilent DSO1022A"
                Case ErrorCode.None
                    sError = "No Error"
                Case ErrorCode.Open
                    sError = "Unable to open COM port"
                Case ErrorCode.Overload
                    sError = "The measurement is out of range"
                Case ErrorCode.Port
                    sError = "Invalid COM port"
                Case ErrorCode.Syntax
                    sError = "Invalid command syntax"
                Case ErrorCode.Timeout
                    sError = "Communication Timeout"
                Case ErrorCode.Unknown
                    sError = "Unknown Keysight DSO1022A response"
                Case ErrorCode.VisaError
                    ' Shows the status saved by the string or double GetData overload. It is still
                    ' 0 if neither overload has failed since the module loaded.
                    sError = "Visa Error: " & m_LastVisaError
                Case Else
                    ' Every enum member has its own case, so only values outside the enum reach
                    ' this branch. ToString then prints the number; for example, 42 gives "Unknown
                    ' Error Code: 42".
                    sError = "Unknown Error Code: " & iErrorCode.ToString
            End Select
            'return the generated string
            Return "Keysight DSO1022A Error: " & sError
            'catch exceptions
        Catch ex As Exception
            'return the exception message
            Return ex.Message
        End Try
        'method exit
    End Function
#End Region

End Module
