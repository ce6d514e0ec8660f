#Region "Imports"

Option Explicit On
Imports Visatype_Renamed.visa32
Imports Visatype_Renamed

#End Region

''' <summary>
''' Keeps one connection at a time in module-level fields, so every public function works on the
''' session that Init opened. Callers run Init, then any number of QueryMeasurement or QueryWaveform
''' calls, then Close. Public functions return an ErrorCode instead of throwing. Exceptions are
''' caught, stored in m_Exception and reported as ErrorCode.Exception; this includes those
''' CheckStatus raises for VISA failures. ErrorString turns any code into text.
''' </summary>
Module N9938A
#Region "Members"

    ''' <summary>
    ''' Instrument session handle filled by viOpen in Init. Every read, write and attribute call in
    ''' the module goes through it, and Close sets it back to 0.
    ''' </summary>
    Private m_N9938Avi As Integer
    ''' <summary>
    ''' Default resource manager session from viOpenDefaultRM. The instrument session is opened
    ''' through it, and Close closes it after the instrument session.
    ''' </summary>
    Private m_N9938Adefrm As Integer
    ''' <summary>
    ''' Filled only when VerifyInstrument accepts the *IDN? reply. It stays empty until then and is
    ''' handed out by QuerySerialNumber without contacting the instrument.
    ''' </summary>
    Private m_SerialNumber As String = ""
    ''' <summary>
    ''' Everything in the decoded *IDN? reply from character 39 onward, kept by VerifyInstrument and
    ''' handed out by QueryVersion.
    ''' </summary>
    Private m_Version As String = ""
    ''' <summary>
    ''' Negative VISA status recorded by the GetData overloads together with ErrorCode.VisaError;
    ''' ErrorString appends it to its message.
    ''' </summary>
    Private m_LastVisaError As Integer
    ''' <summary>
    ''' Last exception caught by any function. Each new failure overwrites it, so ErrorString has to
    ''' be called for a failure before another one happens.
    ''' </summary>
    Private m_Exception As System.Exception
#End Region

#Region "Enums"
    ''' <summary>
    ''' Keysight N9938A error codes
    ''' </summary>
    Enum ErrorCode
        ''' <summary>
        ''' None comes first and so has the value 0; every "&lt;&gt; 0" test on a returned code in
        ''' this module depends on it staying first.
        ''' </summary>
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

#Region "Initialization And Termination"

    ''' <summary>
    ''' Initializes the connection with the Keysight N9938A
    ''' </summary>
    Public Function Init(sIPAddress As String) As ErrorCode

        Dim sCommand As String
        Dim sResponse As String = ""
        Dim iStatus As Integer
        Dim iStatusObject As ErrorCode
        Dim bInitialised As Boolean = False

        Try
            'open communication
            m_N9938Adefrm = 0
            ' The resource manager has to exist before viOpen, which takes its handle as the first
            ' argument.
            iStatus = viOpenDefaultRM(m_N9938Adefrm)
            ' For an address A the resource string is "TCPIP0::A::inst0::INSTR", the VISA form for
            ' a LAN instrument.
            iStatus = viOpen(m_N9938Adefrm, "TCPIP0::" & sIPAddress & "::inst0::INSTR", VI_NULL, VI_NULL, m_N9938Avi)
            ' The status is described through the resource manager handle because that is the
            ' session viOpen was called on. A negative status throws, and the Catch below returns
            ' ErrorCode.Exception.
            CheckStatus(m_N9938Adefrm, iStatus)
            ' VI_ATTR_TMO_VALUE is in milliseconds, so each I/O call may wait 5 s. The GetData
            ' overloads raise this for long averaged or triggered sweeps and later put 5000 back.
            iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, 5000)
            CheckStatus(m_N9938Avi, iStatus)

            'verify instrument
            iStatusObject = VerifyInstrument()
            ' Identity is checked before anything is configured, so a different instrument at the
            ' address gets ErrorCode.Instrument and is never preset.
            If iStatusObject <> 0 Then
                ' Each step returns on its first failure, and the Finally below then closes the
                ' sessions opened above.
                Return iStatusObject
            End If

            'clear status registers
            iStatusObject = SendCommand("*CLS", "", "", "", "", "", "", "", True, False)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            ' Sent before the mode is selected; Close sends the matching INSTrument:GTL.
            iStatusObject = SendCommand("INSTrument", "", "GTR", "", "", "", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            ' The quotes belong to the value, giving the command "INSTrument:SELect 'SA'".
            iStatusObject = SendCommand("INSTrument", "", "SELect", "'SA'", "", "", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'reset instrument to default settings
            iStatusObject = SendCommand("SYSTem", "", "PRESet", "", "", "", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            ' With bResponse True, SendCommand sends "*OPC?" and waits for the reply, which the
            ' instrument gives only once pending operations such as the preset have finished. This
            ' keeps the settings below from landing on a preset still in progress; the reply in
            ' sResponse is not inspected.
            iStatusObject = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, sResponse)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set data format as real 32-bit values
            iStatusObject = SendCommand("FORMat", "REAL,32", "", "", "", "", "", "")
            ' REAL,32 makes trace and measurement queries answer with binary blocks of 4-byte
            ' floats, which is the layout both GetData overloads decode with
            ' BitConverter.ToSingle.
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            iStatusObject = SendCommand("SENSe", "", "AMPLitude", "", "SCALe", "LOG", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            ' Continuous sweep off leaves single-sweep mode. The INITiate later sent by
            ' QueryMeasurement and QueryWaveform then starts one sweep, and the *OPC? after it
            ' waits for that sweep.
            iStatusObject = SendCommand("INITiate", "", "CONTinuous", "0", "", "", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            iStatusObject = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, sResponse)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set sweep points at 1000, which is the maximum value, so that modulation can be seen when using IQ analyzer card
            iStatusObject = SendCommand("SENSe", "", "SWEep", "", "POINts", "1000", "", "")
            ' Together with FORMat REAL,32 this fixes the trace block size: 1000 points × 4 bytes
            ' = 4000 data bytes behind the header "#44000", 4006 bytes in all. That fits the
            ' 4007-byte buffer the trace GetData reads into.
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set detector function to positive peak
            iStatusObject = SendCommand("SENSe", "", "DETector", "", "FUNCtion", "POS", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            ' Reached only when every step above returned None.
            bInitialised = True
            Return 0

        Catch Exception As System.Exception
            ' This includes the ApplicationException thrown by CheckStatus, whose message carries
            ' the VISA status description.
            m_Exception = Exception
            Return ErrorCode.Exception
        Finally
            If Not bInitialised Then
                If m_N9938Avi <> 0 Then viClose(m_N9938Avi)
                m_N9938Avi = 0
                If m_N9938Adefrm <> 0 Then viClose(m_N9938Adefrm)
                m_N9938Adefrm = 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Turns a negative VISA status into an exception; zero and positive codes (success and
    ''' warnings) pass untouched. Callers rely on the throw, because their Try blocks map it to
    ''' ErrorCode.Exception. Every call in the module passes two arguments, so bCheckStatus keeps
    ''' its default of False. That flag is separate from SendCommand's flag of the same name, which
    ''' decides whether CheckStatus is called at all.
    ''' </summary>
    Private Sub CheckStatus(ByVal vi As Integer, ByVal status As Integer, Optional ByVal bCheckStatus As Boolean = False)
        Dim b As Byte() = New Byte(100) {}
        Dim sReadString As String
        Dim strRet As String
        Dim n As Integer

        If status < 0 Then
            ' viStatusDesc fills this builder with the text for the status code, and that text
            ' becomes the exception message.
            Dim sStatusDesc As New System.Text.StringBuilder(256)
            viStatusDesc(vi, status, sStatusDesc)
            If bCheckStatus Then
                sReadString = "STAT:QUES?" & vbLf
                status = viPrintf(m_N9938Avi, sReadString)
                ' n goes in as the buffer size and comes back as the number of bytes read;
                ' Substring(0, n - 1) then drops the last byte received.
                n = 100
                Array.Clear(b, 0, n)
                status = viScanf(m_N9938Avi, "%#y", n, b)
                strRet = System.Text.Encoding.Default.GetString(b)
                strRet = strRet.Substring(0, n - 1)
                sStatusDesc.Append(" Status: " & strRet)
                sReadString = "SYST:ERR?" & vbLf
                status = viPrintf(m_N9938Avi, sReadString)
                n = 100
                Array.Clear(b, 0, n)
                status = viScanf(m_N9938Avi, "%#y", n, b)
                strRet = System.Text.Encoding.Default.GetString(b)
                strRet = strRet.Substring(0, n - 1)
                sStatusDesc.Append(" Status: " & strRet)
            End If
            ' *CLS clears the instrument's status registers and error queue before the exception
            ' leaves, so the next command starts from a clear state; the write's own status is not
            ' examined.
            sReadString = "*CLS" & vbLf
            status = viPrintf(m_N9938Avi, sReadString)
            Throw New ApplicationException(sStatusDesc.ToString)
        End If

        If bCheckStatus Then
            sReadString = "STAT:QUES?" & vbLf
            status = viPrintf(m_N9938Avi, sReadString)
            n = 100
            Array.Clear(b, 0, n)
            status = viScanf(m_N9938Avi, "%#y", n, b)
            strRet = System.Text.Encoding.Default.GetString(b)
            strRet = strRet.Substring(0, n - 1)

            sReadString = "SYST:ERR?" & vbLf
            status = viPrintf(m_N9938Avi, sReadString)
            n = 100
            Array.Clear(b, 0, n)
            status = viScanf(m_N9938Avi, "%#y", n, b)
            strRet = System.Text.Encoding.Default.GetString(b)
            strRet = strRet.Substring(0, n - 1)
        End If
    End Sub

    ''' <summary>
    ''' Terminates the connection with the Keysight N9938A
    ''' </summary>
    Public Function Close() As ErrorCode
        Dim iStatusObject As ErrorCode

        ' Close mirrors Init: clear status, send INSTrument:GTL (the partner of Init's GTR), then
        ' close both VISA sessions.
        Try
            'clear status registers
            iStatusObject = SendCommand("*CLS", "", "", "", "", "", "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'deselect spectrum analyzer mode
            iStatusObject = SendCommand("INSTrument", "", "GTL", "", "", "", "", "")
            ' A failure in either command is still returned, and the sessions are closed in
            ' either case.
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        Finally
            'close communication channel
            viClose(m_N9938Avi)
            m_N9938Avi = 0
            ' The resource manager is closed last, after the instrument session opened through it;
            ' neither viClose status is examined.
            viClose(m_N9938Adefrm)
            m_N9938Adefrm = 0
        End Try
    End Function

#End Region

#Region "Utilities"

    ''' <summary>
    ''' Resets the Keysight N9938A to an initialized state (use Init() to initialize) (SA mode)
    ''' </summary>
    Public Function Reset() As ErrorCode
        Dim sReadString As String
        Dim status As Integer

        Try
            'Reset instrument
            sReadString = "*RST" & vbLf
            ' *RST restores the instrument defaults, which also undoes the data format,
            ' single-sweep mode, sweep points and detector that Init set, so Init has to run again
            ' before measuring. The write status is not examined, so only an exception makes this
            ' return anything but None.
            status = viPrintf(m_N9938Avi, sReadString)
            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Verifies the correct Keysight N9938A is connected
    ''' </summary>
    Private Function VerifyInstrument() As ErrorCode
        Dim b As Byte() = New Byte(100) {}
        Dim sReadString As String
        Dim strRet As String
        Dim sSerialNumber As String = ""
        Dim sModel As String = ""
        Dim status As Integer

        Try
            'get identification
            sReadString = "*IDN?" & vbLf
            status = viPrintf(m_N9938Avi, sReadString)
            CheckStatus(m_N9938Avi, status)
            ' Reads up to 100 raw bytes into the 101-byte buffer. The whole buffer is decoded, so
            ' strRet is always 101 characters, with unused bytes left as zero characters.
            status = viScanf(m_N9938Avi, "%#y", 100, b)
            CheckStatus(m_N9938Avi, status)
            strRet = System.Text.Encoding.Default.GetString(b)

            'Split Response
            sSerialNumber = strRet.Substring(0, 21)
            ' Fields are cut at fixed character offsets instead of by splitting on commas. The
            ' first 21 characters must equal one of the two accepted manufacturer strings,
            ' characters 22–27 must be the model, 29–38 are kept as the serial number and
            ' everything from 39 as the version.
            If (sSerialNumber <> "Agilent Technologies") And (sSerialNumber <> "Keysight Technologies") Then
                Return ErrorCode.Instrument
            End If
            sModel = strRet.Substring(22, 6)
            If sModel <> "N9938A" Then
                Return ErrorCode.Instrument
            Else
                m_SerialNumber = strRet.Substring(29, 10)
                m_Version = strRet.Substring(39).TrimEnd(ControlChars.Lf, ControlChars.NullChar)
            End If
            Return 0
        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Parses the prompt for any errors returned
    ''' </summary>
    Private Function PromptVerify() As ErrorCode
        Dim iStatus As ErrorCode
        Dim strPrompt As String
        Dim sPort As String
        Dim sOpenStatus As String
        Dim sBaudRate As String
        Dim sDataBits As String
        Dim sParity As String
        Dim sFlowControl As String
        Dim sStopBits As String

        Try
            strPrompt = Space(4)

            If (iStatus <> 0) Then
                Return iStatus
            End If

            Select Case strPrompt.Substring(0, 2)
                Case "=>"
                    Return 0
                Case "?>"
                    Return ErrorCode.Syntax
                Case "!>"
                    Return ErrorCode.Command
                Case Else
                    Return ErrorCode.Unknown
            End Select
        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the Keysight N9938A's serial number
    ''' </summary>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As ErrorCode
        Try
            ' Returns the value cached by VerifyInstrument; it is empty if Init has never verified
            ' an instrument.
            sSerialNumber = m_SerialNumber
            Return 0
        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function
    ''' <summary>
    ''' Like QuerySerialNumber, returns the cached m_Version without any instrument traffic; it is
    ''' empty before a successful Init.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String) As ErrorCode
        Try
            sVersion = m_Version
            Return 0
        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Applies one measurement setup as a fixed sequence of commands and stops at the first
    ''' failure, leaving earlier settings in place on the instrument. Values are strings sent
    ''' verbatim, so units and formatting are whatever the instrument accepts. The user script runs
    ''' last, so any command in it overrides what was set here. Both query functions call this
    ''' before every sweep.
    ''' </summary>
    Public Function SetInstrument(ByVal sStartFrequency As String, ByVal sStopFrequency As String, _
            ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
            ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, _
            ByVal sFrequencyStepSize As String, ByVal bTrigger As Boolean, _
            ByVal bPosSlope As Boolean, ByVal bPreAmp As Boolean) As ErrorCode

        Dim iStatusObject As ErrorCode
        Dim sResponse As String = ""

        Try
            'set reference level
            iStatusObject = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "Y:SCALe:RLEVel", sPower)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set attenuation state
            If sAttenuation = "AUTO" Then
                ' The test is case-sensitive, so only exactly "AUTO" enables auto attenuation. Any
                ' other string, including "" or "auto", takes the Else branch and is sent as the
                ' attenuation value.
                iStatusObject = SendCommand("SENSe", "", "POWer", "", "RF", "", "ATTenuation:AUTO", "1")
            Else
                ' Auto is switched off before the fixed value is sent, and the two commands are
                ' checked separately.
                iStatusObject = SendCommand("SENSe", "", "POWer", "", "RF", "", "ATTenuation:AUTO", "0")
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
                iStatusObject = SendCommand("SENSe", "", "POWer", "", "RF", "", "ATTenuation", sAttenuation)
            End If
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set gain state
            If bPreAmp Then
                ' bPreAmp maps only to Gain 1 or 0; no other gain value is ever sent.
                iStatusObject = SendCommand("SENSe", "", "POWer", "", "RF", "", "Gain", "1")
            Else
                iStatusObject = SendCommand("SENSe", "", "POWer", "", "RF", "", "Gain", "0")
            End If
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set trace type
            If Val(sAverageCount) > 1 Then
                ' Val reads the leading number of the string, so "" or "1" gives a clear/write
                ' trace and "4" an averaged one. QueryMeasurement and QueryWaveform use the same
                ' Val(sAverageCount) > 1 test to choose INITiate:RESTart. These two writes skip
                ' CheckStatus.
                iStatusObject = SendCommand("TRACe1", "", "TYPE", "AVG", "", "", "", "", False, False)
            Else
                iStatusObject = SendCommand("TRACe1", "", "TYPE", "CLRW", "", "", "", "", False, False)
            End If
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set average type, enable averaging with average counts
            iStatusObject = SendCommand("SENSe", "", "AVERage", "", "TYPE", sAverageType, "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            ' The count is sent even when averaging is off. Val of the same string later decides
            ' how long GetData waits for the data.
            iStatusObject = SendCommand("SENSe", "", "AVERage", "", "COUNt", sAverageCount, "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set start and stop frequency, in Hz
            iStatusObject = SendCommand("SENSe", "", "FREQuency", "", "STARt", sStartFrequency, "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            iStatusObject = SendCommand("SENSe", "", "FREQuency", "", "STOP", sStopFrequency, "", "")
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'set resolution bandwidth, in Hz
            If sBandwidthResolution = "AUTO" Then
                ' Same rule as attenuation: exact "AUTO" turns automatic resolution bandwidth on.
                ' Anything else turns it off and is sent as "SENSe:BANDwidth:RESolution <value>".
                iStatusObject = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", "", "AUTO", "1")
            Else
                iStatusObject = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", "", "AUTO", "0")
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
                iStatusObject = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", sBandwidthResolution, "", "")
            End If
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            ' bTrigger also matters in GetData, where a triggered read may wait average count × 10
            ' s.
            If bTrigger Then
                'set trigger as external, only trigger in SA mode is available. Trigger actually acts as a gate here.
                iStatusObject = SendCommand("TRIG", "", "SEQ", "", "SOUR", "EXT", "", "")
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If

                'set slope direction
                If bPosSlope Then
                    iStatusObject = SendCommand("TRIG", "", "SEQ", "", "SLOP", "POS", "", "")
                Else
                    iStatusObject = SendCommand("TRIG", "", "SEQ", "", "SLOP", "NEG", "", "")
                End If
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
            Else
                ' Free run is set explicitly, so an external trigger left by an earlier triggered
                ' call does not carry over.
                iStatusObject = SendCommand("TRIG", "", "SEQ", "", "SOUR", "FREE", "", "")
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
            End If

            'execute SCPI Script
            iStatusObject = SendSCript(sSCPIScript)
            ' A failing script line returns ErrorCode.Exception after the lines before it have
            ' already been sent.
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            Return ErrorCode.None

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

#End Region

#Region "Measurement"

    ''' <summary>
    ''' Takes one channel-power reading. It applies the settings, waits iDelay ms, selects the
    ''' channel power measurement, starts a sweep, waits for it with *OPC?, asks for the result and
    ''' decodes it as a single float. On a failed read it clears the session and puts the trigger
    ''' back to free run. The value is rounded to more decimals the smaller its magnitude.
    ''' </summary>
    Public Function QueryMeasurement(ByVal sStartFrequency As String, ByVal sStopFrequency As String, _
            ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
            ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, _
            ByVal sFrequencyStepSize As String, ByVal iDelay As Integer, ByVal bTrigger As Boolean, _
            ByVal bPosSlope As Boolean, ByRef dMeasurement As Double, ByVal bPreAmp As Boolean) As ErrorCode

        Dim iStatus As ErrorCode
        Dim iBufferSize As Integer = 2000
        Dim baBuffer(iBufferSize) As Byte
        Dim sResponse As String = ""

        Try
            'initialize instrument
            iStatus = SetInstrument(sStartFrequency, sStopFrequency, sPower, sAttenuation, _
                sAverageType, sAverageCount, sBandwidthResolution, sSCPIScript, _
                sFrequencyStepSize, bTrigger, bPosSlope, bPreAmp)
            If iStatus <> 0 Then
                Return iStatus
            End If

            'select channel power measurement
            MillisecondDelay(iDelay)
            ' Builds "MEASurement:CHANnel CHP"; with bCheckStatus False the write status is not
            ' examined.
            iStatus = SendCommand("MEASurement", "", "CHANnel", "CHP", "", "", "", "", False, False)
            If iStatus <> 0 Then
                Return iStatus
            End If


            'obtain waveform measurement
            If Val(sAverageCount) > 1 Then
                ' With averaging (count above 1) the sweep starts with INITiate:RESTart, otherwise
                ' with a bare "INITiate"; both writes go through CheckStatus.
                iStatus = SendCommand("INITiate", "", "RESTart", "", "", "", "", "", True, False)
                If iStatus <> 0 Then
                    Return iStatus
                End If
            Else
                iStatus = SendCommand("INITiate", "", "", "", "", "", "", "", True, False)
                If iStatus <> 0 Then
                    Return iStatus
                End If
            End If

            'wait for sweep to complete before proceeding
            iStatus = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, sResponse)
            If iStatus <> 0 Then
                Return iStatus
            End If

            'Acquire measurement value
            iStatus = SendCommand("CALC", "", "MEAS", "", "DATA?", "", "", "", False, False)
            ' "CALC:MEAS:DATA?" is sent as a plain write, because sCommand "CALC" has no "?" and
            ' bResponse is False. SendCommand therefore reads nothing, and the binary reply stays
            ' for GetData's viRead.
            If iStatus <> 0 Then
                Return iStatus
            End If
            ' The Double overload is chosen because dMeasurement is a Double; Val's Double result
            ' is narrowed to GetData's Integer parameter.
            iStatus = GetData(dMeasurement, Val(sAverageCount), bTrigger)

            'send error if connection to spectrum analyzer lost
            If iStatus <> 0 Then
                ' viClear flushes the session's I/O buffers, so a partial reply is not read as the
                ' answer to a later query. The trigger is forced back to free run, that command's
                ' result is ignored, and GetData's code is returned.
                viClear(m_N9938Avi)
                SendCommand("TRIG", "", "SEQ", "", "SOUR", "FREE", "", "")
                Return iStatus
            End If

            ' Decimal places grow as the magnitude shrinks. For example, -23.45678 falls in the
            ' last band and becomes -23.457. 0.000123456 lands in the ≤ 0.001 band and becomes
            ' 0.000123. 5E-13 falls in the first band and is kept to 15 places.
            If System.Math.Abs(dMeasurement) <= (0.000000000001) Then
                dMeasurement = System.Math.Round(dMeasurement, 15)
            ElseIf System.Math.Abs(dMeasurement) <= (0.000000001) Then
                dMeasurement = System.Math.Round(dMeasurement, 12)
            ElseIf System.Math.Abs(dMeasurement) <= (0.000001) Then
                dMeasurement = System.Math.Round(dMeasurement, 9)
            ElseIf System.Math.Abs(dMeasurement) <= (0.001) Then
                dMeasurement = System.Math.Round(dMeasurement, 6)
            Else
                dMeasurement = System.Math.Round(dMeasurement, 3)
            End If

            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Follows QueryMeasurement's sequence but has no settle delay, turns all measurements off and
    ''' reads the whole trace. The caller must allocate daWaveform with room for every sweep point
    ''' (1000 after Init), because GetData writes into it without resizing.
    ''' </summary>
    Public Function QueryWaveform(ByVal sStartFrequency As String, ByVal sStopFrequency As String, _
        ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
        ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, _
        ByVal sFrequencyStepSize As String, ByVal iDelay As Integer, ByVal iDataPoints As Integer, _
        ByVal bTrigger As Boolean, ByVal bPosSlope As Boolean, _
        ByRef daWaveform As Double(), ByVal bPreAmp As Boolean) As ErrorCode

        Dim iStatusObject As ErrorCode
        Dim sResponse As String = ""

        Try
            'Initialize instrument
            iStatusObject = SetInstrument(sStartFrequency, sStopFrequency, sPower, sAttenuation, _
                sAverageType, sAverageCount, sBandwidthResolution, sSCPIScript, _
                sFrequencyStepSize, bTrigger, bPosSlope, bPreAmp)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'turn off all measurements
            iStatusObject = SendCommand("MEASurement", "", "AOFF", "", "", "", "", "", False, False)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'obtain waveform data
            If Val(sAverageCount) > 1 Then
                iStatusObject = SendCommand("INITiate", "", "RESTart", "", "", "", "", "", True, False)
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
            Else
                iStatusObject = SendCommand("INITiate", "", "", "", "", "", "", "", True, False)
                If iStatusObject <> 0 Then
                    Return iStatusObject
                End If
            End If

            'wait for sweep to complete before proceeding
            iStatusObject = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, sResponse)
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If

            'Acquire trace data
            iStatusObject = SendCommand("TRACe1", "", "DATA?", "", "", "", "", "", False, False)
            ' "TRACe1:DATA?" is written without reading, leaving the binary block for GetData's
            ' viRead.
            If iStatusObject <> 0 Then
                Return iStatusObject
            End If
            ' Passing sPower selects the array overload, which adds Val(sPower) to each point; a
            ' raw point of -55.5 with sPower "-10" comes back as -65.5.
            iStatusObject = GetData(daWaveform, Val(sAverageCount), bTrigger, sPower)

            'send error if connection to spectrum analyzer is lost
            If iStatusObject <> 0 Then
                ' Same recovery as QueryMeasurement: flush the session, return the trigger to free
                ' run, pass on GetData's code.
                viClear(m_N9938Avi)
                SendCommand("TRIG", "", "SEQ", "", "SOUR", "FREE", "", "")
                Return iStatusObject
            End If

            Return ErrorCode.None

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

#End Region

#Region "Data"

    ''' <summary>
    ''' Sets the values in one command, sent as single string to spectrum analyzer
    ''' </summary>
    Private Function SendSCript(ByVal sScript As String) As ErrorCode
        ' Sends a user script whose commands are separated by "|". Each is written in order with a
        ' trailing line feed, and no reply is read. Splitting an empty string gives one empty
        ' element, so an empty script writes a single bare line feed. A negative write status
        ' throws from CheckStatus and ends the loop with earlier commands already applied; the
        ' Catch then returns ErrorCode.Exception.
        Dim iStatus As Integer
        Dim saSCPI() As String
        Dim sSCPIValue As String

        Try
            'split SCPI script
            saSCPI = sScript.Split("|")

            'send commands
            For Each sSCPIValue In saSCPI
                iStatus = viPrintf(m_N9938Avi, sSCPIValue & vbLf)
                CheckStatus(m_N9938Avi, iStatus)
            Next

            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Assembles a SCPI command from up to four header levels, each optionally followed by a value,
    ''' then writes it or sends its query form and reads the reply. Levels are joined with ":" and a
    ''' non-empty value follows its level after a space. So ("SENSe", "", "SWEep", "", "POINts",
    ''' "1000", "", "") becomes "SENSe:SWEep:POINts 1000", and an empty level is simply skipped. An
    ''' empty sCommand makes Substring throw, which returns ErrorCode.Exception.
    ''' </summary>
    Private Function SendCommand(ByVal sCommand As String, _
    ByVal sCommandValue As String, _
    ByVal sSubCommand As String, _
    ByVal sSubCommandValue As String, _
    ByVal sLowerCommand As String, _
    ByVal sLowerCommandValue As String, _
    ByVal sLowerSubCommand As String, _
    ByVal sLowerSubCommandValue As String, _
    Optional ByVal bCheckStatus As Boolean = True, _
    Optional ByVal bResponse As Boolean = False, _
    Optional ByRef sResponse As String = "") As ErrorCode

        Dim iStatus As Integer
        Dim strb As System.Text.StringBuilder
        Dim sSendCommand As String
        Dim sQueryCommand As String

        Try
            ' Build command string
            If (Not sCommand.Substring(0, 1) = "*") Then
                sSendCommand = ""
                sQueryCommand = ""
            Else
                sSendCommand = ""
                sQueryCommand = ""
            End If

            sSendCommand = sSendCommand + sCommand
            ' The query form keeps a value only when a deeper level follows it and never keeps the
            ' last two values. So "INSTrument:SELect 'SA'" gives the query "INSTrument:SELect?",
            ' and "*OPC" gives "*OPC?".
            sQueryCommand = sQueryCommand + sCommand

            If sCommandValue <> "" Then
                sSendCommand = sSendCommand + " " + sCommandValue
                If sSubCommand <> "" Then
                    sQueryCommand = sQueryCommand + " " + sCommandValue
                End If
            End If

            If sSubCommand <> "" Then
                sSendCommand = sSendCommand + ":" + sSubCommand
                sQueryCommand = sQueryCommand + ":" + sSubCommand
            End If

            If sSubCommandValue <> "" Then
                sSendCommand = sSendCommand + " " + sSubCommandValue
                If sLowerCommand <> "" Then
                    sQueryCommand = sQueryCommand + " " + sSubCommandValue
                End If
            End If

            If sLowerCommand <> "" Then
                sSendCommand = sSendCommand + ":" + sLowerCommand
                sQueryCommand = sQueryCommand + ":" + sLowerCommand
            End If

            If sLowerCommandValue <> "" Then
                sSendCommand = sSendCommand + " " + sLowerCommandValue
            End If

            If sLowerSubCommand <> "" Then
                sSendCommand = sSendCommand + ":" + sLowerSubCommand
                sQueryCommand = sQueryCommand + ":" + sLowerSubCommand
            End If

            If sLowerSubCommandValue <> "" Then
                sSendCommand = sSendCommand + " " + sLowerSubCommandValue
            End If

            sQueryCommand = sQueryCommand + "?" + ControlChars.Lf
            sSendCommand = sSendCommand + ControlChars.Lf

            ' Check if command is query
            If (sCommand.Substring(sCommand.Length - 1, 1) = "?") Then
                ' A command already ending in "?", such as "*IDN?", is never sent in query form,
                ' which would double the "?". It is written as built and its reply is left unread.
                bResponse = False
            End If

            ' "%200t" reads text up to the terminator into the 200-character builder, and the
            ' reply (for example "1" for *OPC?) comes back through sResponse. Both statuses on
            ' this path go through CheckStatus, so a timed-out read returns ErrorCode.Exception.
            If bResponse Then
                iStatus = viPrintf(m_N9938Avi, sQueryCommand)
                CheckStatus(m_N9938Avi, iStatus)
                strb = New System.Text.StringBuilder(200)
                iStatus = viScanf(m_N9938Avi, "%200t", strb)
                CheckStatus(m_N9938Avi, iStatus)
                sResponse = strb.ToString()
            Else
                iStatus = viPrintf(m_N9938Avi, sSendCommand)

                ' With bCheckStatus False the write status is not examined, and the function
                ' returns None whatever viPrintf reported.
                If bCheckStatus Then
                    CheckStatus(m_N9938Avi, iStatus)
                End If
            End If

            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try

    End Function


#End Region

#Region "Delay"
    ''' <summary>
    ''' Blocks the calling thread for iDelay ms. 0 only yields, -1 waits indefinitely, and other
    ''' negative values make Thread.Sleep throw ArgumentOutOfRangeException, which
    ''' QueryMeasurement's Catch reports as ErrorCode.Exception.
    ''' </summary>
    Private Sub MillisecondDelay(ByVal iDelay As Integer)

        Threading.Thread.Sleep(iDelay)

    End Sub


#End Region
    ''' <summary>
    ''' Decodes the binary trace block left by "TRACe1:DATA?". The block has the IEEE 488.2
    ''' definite-length form: "#", one digit giving how many digits the byte count has, the byte
    ''' count, then the data. With 1000 points the header is "#44000": b(1) is "4", bytes 2–5 read
    ''' "4000", and 4000 / 4 = 1000 floats are decoded from byte 6 on.
    ''' </summary>
    Private Function GetData(ByRef daWaveform As Double(), ByVal iAverageCount As Integer, _
        ByVal bTrigger As Boolean, ByVal sPower As String) As ErrorCode
        Dim iStatus As Integer
        Dim b As Byte() = New Byte(4006) {}
        Dim i As Integer
        Dim iBytesLimit As Integer
        Dim ba As Byte()
        Dim iTraceNumDatapointDigits As Integer
        Dim iDatapointIndex As Integer
        Dim iTraceNumDatapoints As Integer
        Dim dOffset As Double

        Try
            ' The read timeout scales with the average count. A triggered read may wait count × 10
            ' s (3 gives 30000 ms). An untriggered read with more than five averages gets count ×
            ' 1 s (8 gives 8000 ms). Otherwise the 5000 ms from Init stays.
            If bTrigger Then
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 10000)
                CheckStatus(m_N9938Avi, iStatus)
            Else
                If (iAverageCount > 5) Then
                    'Hold presets incorrectly calibrates the average power - D7224
                    iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 1000)
                    CheckStatus(m_N9938Avi, iStatus)
                End If
            End If

            ' get waveform data
            iStatus = viRead(m_N9938Avi, b, 4007, iBytesLimit)
            ' viRead takes at most 4007 bytes, the buffer's full length. iBytesLimit receives the
            ' count read, but the parse below relies only on the block header.
            CheckStatus(m_N9938Avi, iStatus)

            If iStatus < 0 Then
                m_LastVisaError = iStatus
                Return ErrorCode.VisaError
            End If

            ' Restores Init's 5000 ms, but only when the average count exceeds five.
            If (iAverageCount > 5) Then
                'Set timeout back to original value
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, 5000)
                CheckStatus(m_N9938Avi, iStatus)
            End If

            'calculate number of data points
            'read the number of characters making up the dataset
            iTraceNumDatapointDigits = Val(Convert.ToChar(b(1)))
            'read the bytes of the dataset into new array
            ReDim ba(iTraceNumDatapointDigits - 1)
            ' The count digits start at byte 2, right after "#" and the digit-count character.
            System.Array.ConstrainedCopy(b, 2, ba, 0, iTraceNumDatapointDigits)
            'convert byte array to ascii and record value in iTraceNumDatapoints
            iTraceNumDatapoints = Val(System.Text.Encoding.ASCII.GetString(ba))

            ' Val(sPower) gives 0 for "" and -10 for "-10", and that value is added to every point
            ' below.
            dOffset = Val(sPower)

            ' CInt of the byte count over 4 gives the number of floats; a count of 4000 runs i
            ' from 0 to 999 and reads bytes 6 + 4i onward. BitConverter reads each group of four
            ' in the host's byte order.
            For i = 0 To CInt(iTraceNumDatapoints / 4) - 1
                'set the FFT value to ZERO, since sometimes the spectrum analyzer does not
                'write to all the arrays
                daWaveform(i) = 0
                'the datasets begin on the third byte of the dataset
                'there are 4 bytes in each registor
                iDatapointIndex = i * 4 + iTraceNumDatapointDigits + 2

                '**************** TRANSFER THE RAW DATA BYTES TO THE ARRAY ****************************
                daWaveform(i) = BitConverter.ToSingle(b, iDatapointIndex) + dOffset
            Next i
            Return ErrorCode.None

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Decodes the short binary block left by "CALC:MEAS:DATA?" and returns its first float. For a
    ''' one-value block "#14" plus four data bytes, b(1) is "1", the count "4" sits in byte 2, and
    ''' the float is read from byte 3. At most 12 bytes are read, and dVals has room for two values.
    ''' A header announcing more than 8 data bytes therefore throws and returns ErrorCode.Exception.
    ''' </summary>
    Private Function GetData(ByRef dValue As Double, ByVal iAverageCount As Integer, _
            ByVal bTrigger As Boolean) As ErrorCode

        Dim iStatus As Integer
        Dim b As Byte() = New Byte(12) {}
        Dim dVals As Double() = New Double(1) {}
        Dim i As Integer
        Dim iBytesLimit As Integer
        Dim ba As Byte()
        Dim iMarkerDatapointDigits As Integer
        Dim iDatapointIndex As Integer
        Dim iMarkerNumDatapoints As Integer

        Try
            ' Same timeout scaling as the trace overload: count × 10 s when triggered, count × 1 s
            ' above five averages.
            If bTrigger Then
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 10000)
                CheckStatus(m_N9938Avi, iStatus)
            Else
                If (iAverageCount > 5) Then
                    'Hold presets incorrectly calibrates the average power - D7224
                    iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 1000)
                    CheckStatus(m_N9938Avi, iStatus)
                End If
            End If

            ' get waveform data
            iStatus = viRead(m_N9938Avi, b, 12, iBytesLimit)
            CheckStatus(m_N9938Avi, iStatus)

            If iStatus < 0 Then
                m_LastVisaError = iStatus
                Return ErrorCode.VisaError
            End If

            If (iAverageCount > 5) Then
                'Set timeout back to original value
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, 5000)
                CheckStatus(m_N9938Avi, iStatus)
            End If

            'calculate number of data points
            iMarkerDatapointDigits = Val(Convert.ToChar(b(1)))
            ReDim ba(iMarkerDatapointDigits - 1)
            System.Array.ConstrainedCopy(b, 2, ba, 0, iMarkerDatapointDigits)
            iMarkerNumDatapoints = Val(System.Text.Encoding.ASCII.GetString(ba))

            For i = 0 To CInt(iMarkerNumDatapoints / 4) - 1
                'set the value to ZERO, since sometimes the spectrum analyzer does not
                'write to all the arrays
                dVals(i) = 0
                'the datasets begin on the third byte of the dataset
                'there are 4 bytes in each registor
                iDatapointIndex = i * 4 + iMarkerDatapointDigits + 2

                '**************** TRANSFER THE RAW DATA BYTES TO THE ARRAY ****************************
                dVals(i) = BitConverter.ToSingle(b, iDatapointIndex)
            Next i

            ' Only the first decoded value is returned; a second one, if present, is decoded and
            ' discarded.
            dValue = dVals(0)

            Return 0

        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try
    End Function

    Private Function GetData(ByRef baValue As Byte(), ByVal iAverageCount As Integer, ByVal bTrigger As Boolean) As ErrorCode

        Dim ba As Byte()
        Dim iStatus As Integer
        Dim iReadSize As Integer
        Dim i As Integer
        Dim iSizeStartChar As Integer
        Dim sReadSize As String

        Try
            If bTrigger Then
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 10000)
                CheckStatus(m_N9938Avi, iStatus)
            Else
                If (iAverageCount > 5) Then
                    'Hold presets incorrectly calibrates the average power - D7224
                    iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, iAverageCount * 1000)
                    CheckStatus(m_N9938Avi, iStatus)
                End If
            End If

            ReDim ba(baValue.Length + 100)

            ' get marker x value
            iStatus = viRead(m_N9938Avi, ba, ba.Length, iReadSize)
            CheckStatus(m_N9938Avi, iStatus)

            If (iAverageCount > 5) Then
                'Set timeout back to original value
                iStatus = viSetAttribute(m_N9938Avi, VI_ATTR_TMO_VALUE, 5000)
                CheckStatus(m_N9938Avi, iStatus)
            End If

            ' convert to byte array
            iSizeStartChar = Val(Chr(ba(1)))
            sReadSize = ""
            For i = 2 To iSizeStartChar + 1
                sReadSize = sReadSize & Chr(ba(i))
            Next i

            ' convert back to number
            iReadSize = Val(sReadSize)

            ' copy to output parameter
            For i = 0 To iReadSize - 1
                baValue(i) = ba(iSizeStartChar + 2 + i)
            Next i

            Return 0


        Catch Exception As System.Exception
            m_Exception = Exception
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Converts error code to a string representation
    ''' </summary>
    Public Function ErrorString(ByVal iErrorCode As ErrorCode) As String
        ' Maps a code to a fixed message behind a common prefix. Exception and VisaError draw on
        ' m_Exception and m_LastVisaError, which hold only the latest failure. A number outside
        ' the enum reaches Case Else and is shown as its digits, because ToString of an undefined
        ' enum value yields the number.
        Dim sError As String = ""

        Try
            'generate error message
            Select Case iErrorCode
                Case ErrorCode.Command
                    sError = "Command Error"
                Case ErrorCode.Exception
                    ' The stack trace follows the message after a CRLF.
                    sError = m_Exception.Message & ControlChars.CrLf & m_Exception.StackTrace
                Case ErrorCode.Init
                    sError = "Initialization Error"
                Case ErrorCode.Instrument
                    sError = "Keysight N9938A not connected"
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
                Case ErrorCode.VisaError
                    sError = "Visa Error:" & m_LastVisaError
                Case ErrorCode.Unknown
                    sError = "Unknown Keysight N9938A response"
                Case Else
                    sError = "Unknown Error Code: " & iErrorCode.ToString()
            End Select

            'return error string
            ErrorString = "Keysight N9938A Error: " & sError

        Catch Exception As System.Exception
            ' The text returned here has no prefix, as happens when ErrorCode.Exception is asked
            ' for while m_Exception is still Nothing.
            Return Exception.Message
        End Try
    End Function

End Module
