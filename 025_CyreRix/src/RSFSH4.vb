Module RSFSH4

#Region "Enumerations"
    ''' <summary>
    ''' Every public function reports failure through one of these values instead of throwing. With
    ''' no explicit values, the members after None count up from 1 in declaration order. Exception
    ''' is paired with m_Exception and VisaError with m_LastVisaError, which ErrorString reads to
    ''' build its text.
    ''' </summary>
    Public Enum ErrorCode As Integer
        None = 0
        Init
        Exception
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

#Region "Variables"

    ''' <summary>
    ''' VISA session for the instrument, filled by viOpen in Init and used by every read and write
    ''' here; Close sets it back to 0. As a Module field it is shared by all callers, so only one
    ''' instrument session exists at a time.
    ''' </summary>
    Private m_RSFSH4vi As Integer

    ''' <summary>
    ''' Holds the most recent exception caught by any function here and is overwritten by the next
    ''' one. ErrorString must therefore be called for ErrorCode.Exception before another call fails.
    ''' </summary>
    Private m_Exception As Exception

    ''' <summary>
    ''' Both are filled by VerifyInstrument from fixed positions of the identity reply; until Init
    ''' gets that far they stay empty strings.
    ''' </summary>
    Private m_SerialNumber As String = ""
    Private m_Version As String = ""

    ''' <summary>
    ''' Default resource manager session, opened first in Init and closed last in Close, after the
    ''' instrument session it was used to open.
    ''' </summary>
    Private m_RSFSH4defrm As Integer

    ''' <summary>
    ''' Negative VISA status saved by GetData when it returns ErrorCode.VisaError, so that
    ''' ErrorString can show the number.
    ''' </summary>
    Private m_LastVisaError As Integer

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Opens the TCP/IP session, checks the identity, then applies a fixed start-up configuration.
    ''' It stops at the first step that does not return ErrorCode.None and returns that step's code.
    ''' Thrown exceptions, including the ApplicationException raised by CheckStatus on a negative
    ''' VISA status or a queued instrument error, are stored in m_Exception and reported as
    ''' ErrorCode.Exception. Every other function writes to m_RSFSH4vi, so this must succeed first.
    ''' </summary>
    Public Function Init(ByVal sIPAddress As String) As ErrorCode
        Dim iReturnCode As ErrorCode
        Dim szCommand As String
        Dim iStatus As Integer
        Dim ex As Exception
        Dim bInitialised As Boolean = False

        szCommand = ""

        Try
            m_RSFSH4defrm = 0
            iStatus = visa32.viOpenDefaultRM(m_RSFSH4defrm)
            ' For an address A the resource string is TCPIP::A::INSTR, and the new session handle
            ' is written into m_RSFSH4vi.
            iStatus = visa32.viOpen(m_RSFSH4defrm, "TCPIP::" & sIPAddress & "::INSTR", 0, 0, m_RSFSH4vi)
            ' Passes the resource manager session, so viStatusDesc can describe an open failure
            ' using the resource manager.
            CheckStatus(m_RSFSH4defrm, iStatus, False)

            ' Sets attribute &H3FFF001A to 25000 on the instrument session. The GetData overloads
            ' set the same attribute after their read when the average count is above 5.
            iStatus = visa32.viSetAttribute(m_RSFSH4vi, &H3FFF001A, 25000)
            CheckStatus(m_RSFSH4vi, iStatus, False)

            ' Identity is checked before anything is configured, so a non-matching instrument
            ' returns ErrorCode.Instrument with no settings sent.
            iReturnCode = VerifyInstrument()
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Clearing status first means the SYST:ERR? queries that CheckStatus makes after later
            ' commands read only errors raised from here on. The checks before it pass False, so an
            ' error left queued from earlier does not fail Init.
            iReturnCode = SendCommand("*CLS", "", "", "", "", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Change instrument to Spectrum Analyser
            iReturnCode = SendCommand("INSTrument", "", "SELect", "SANalyzer", "", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Reset Instrument
            iReturnCode = SendCommand("SYSTem", "", "PRESet", "", "", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' With bResponse True, SendCommand sends *OPC? and blocks in viScanf until the
            ' instrument answers, so the preset finishes before the next setting is written. The
            ' reply placed in szCommand is not used.
            iReturnCode = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, szCommand)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set format to REAL
            iReturnCode = SendCommand("FORMat", "REAL,32", "", "", "", "", "", "")
            ' The REAL,32 format set above matches GetData, which decodes trace blocks as 4-byte
            ' floats with BitConverter.ToSingle.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Y-axis to LOG
            iReturnCode = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "Y:SPACing", "LOG")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set mode to AVERage
            iReturnCode = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "MODE", "AVERage")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Turn Continuous Initiation Mode OFF
            iReturnCode = SendCommand("INITiate", "", "CONTinuous", "OFF", "", "", "", "")
            ' With continuous sweeping switched off above, a new sweep runs only on
            ' INITiate:IMMediate, which QueryWaveform sends before reading the trace.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Waits again for the preceding settings to complete before the detector is changed.
            iReturnCode = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, szCommand)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Detector to POSitive
            'positive detection will not miss repetitive pulses and also noise due to position detection.
            iReturnCode = SendCommand("SENSe", "", "DETector", "", "FUNCtion", "POS", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            bInitialised = True
            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        Finally
            If Not bInitialised Then
                If m_RSFSH4vi <> 0 Then visa32.viClose(m_RSFSH4vi)
                m_RSFSH4vi = 0
                If m_RSFSH4defrm <> 0 Then visa32.viClose(m_RSFSH4defrm)
                m_RSFSH4defrm = 0
            End If
        End Try

    End Function

    ''' <summary>
    ''' Turns a VISA status into either an exception or a status check. For a negative status it
    ''' gets the VISA description and, when bCheckStatus is True, appends the STAT:QUES? and
    ''' SYST:ERR? replies. It then sends *CLS and throws an ApplicationException carrying that text,
    ''' for the caller's Catch to store. A non-negative status with bCheckStatus True still sends
    ''' both queries, and a SYST:ERR? reply with an error number other than 0 is thrown the same
    ''' way, after *CLS. The vi argument only selects the session for viStatusDesc; all queries go
    ''' to m_RSFSH4vi.
    ''' </summary>
    Private Sub CheckStatus(ByVal vi As Integer, ByVal status As Integer, Optional ByVal bCheckStatus As Boolean = True)
        ' An upper bound of 100 gives 101 bytes, and each viScanf is limited to 100 bytes by
        ' NumberRead.
        Dim buf As Byte() = New Byte(100) {}          ' buffer for viScanf
        Dim Command As String                           ' string for viPrintf
        Dim NumberRead As Integer                 ' number of bytes read with viScanf
        Dim Value As String

        ' In VISA, negative status values are errors; zero and positive values mean success or a
        ' warning and skip this branch.
        If (status < 0) Then
            Dim viStatusDesc As New System.Text.StringBuilder(256)
            visa32.viStatusDesc(vi, status, viStatusDesc)

            If bCheckStatus Then
                Command = "STAT:QUES?" & vbLf
                status = visa32.viPrintf(m_RSFSH4vi, Command)

                ' With %#y, NumberRead goes in as the byte limit and comes back as the count
                ' actually read. The Substring below drops the last byte read, so a 6-byte reply
                ' ending in a line feed keeps 5 characters.
                NumberRead = 100
                Array.Clear(buf, 0, NumberRead)
                status = visa32.viScanf(m_RSFSH4vi, "%#y", NumberRead, buf)

                ' Encoding.Default decodes with the system's ANSI code page.
                Value = System.Text.Encoding.Default.GetString(buf)
                Value = Value.Substring(0, NumberRead - 1)
                viStatusDesc.Append(" Status: " & Value)

                Command = "SYST:ERR?" & vbLf
                status = visa32.viPrintf(m_RSFSH4vi, Command)

                NumberRead = 100
                Array.Clear(buf, 0, NumberRead)
                status = visa32.viScanf(m_RSFSH4vi, "%#y", NumberRead, buf)

                Value = System.Text.Encoding.Default.GetString(buf)
                Value = Value.Substring(0, NumberRead - 1)
                viStatusDesc.Append(" Status: " & Value)
            End If

            ' Clears the instrument's status and error queue, so the error being thrown is not
            ' reported again by the next check.
            Command = "*CLS" & vbLf
            status = visa32.viPrintf(m_RSFSH4vi, Command)

            Throw New ApplicationException(viStatusDesc.ToString())
        End If

        ' Reading both replies here also takes one entry off the instrument's error queue. It
        ' leaves no reply waiting that a later viScanf or viRead would pick up in place of its own
        ' data.
        If bCheckStatus Then
            Command = "STAT:QUES?" & vbLf
            status = visa32.viPrintf(m_RSFSH4vi, Command)

            NumberRead = 100
            Array.Clear(buf, 0, NumberRead)
            status = visa32.viScanf(m_RSFSH4vi, "%#y", NumberRead, buf)

            Value = System.Text.Encoding.Default.GetString(buf)
            Value = Value.Substring(0, NumberRead - 1)

            Command = "SYST:ERR?" & vbLf
            status = visa32.viPrintf(m_RSFSH4vi, Command)

            NumberRead = 100
            Array.Clear(buf, 0, NumberRead)
            status = visa32.viScanf(m_RSFSH4vi, "%#y", NumberRead, buf)

            Value = System.Text.Encoding.Default.GetString(buf)
            Value = Value.Substring(0, NumberRead - 1)

            ' The reply starts with the error number, 0 for none: any other is the error the
            ' instrument queued for a command, cleared and thrown as for a negative status.
            If Val(Value) <> 0 Then
                Command = "*CLS" & vbLf
                status = visa32.viPrintf(m_RSFSH4vi, Command)

                Throw New ApplicationException(Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends *CLS, then closes the instrument session and the resource manager session and zeroes
    ''' both handles. A failing *CLS still closes both sessions and then returns its code.
    ''' </summary>
    Public Function Close() As ErrorCode
        Dim iReturnCode As ErrorCode
        Dim ex As Exception

        Try
            iReturnCode = SendCommand("*CLS", "", "", "", "", "", "", "")

            ' The instrument session is closed before the resource manager that opened it.
            visa32.viClose(m_RSFSH4vi)
            m_RSFSH4vi = 0

            visa32.viClose(m_RSFSH4defrm)
            m_RSFSH4defrm = 0

            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Writes *RST directly with viPrintf. The VISA status is not passed to CheckStatus, so only a
    ''' thrown exception gives a code other than ErrorCode.None.
    ''' </summary>
    Public Function Reset() As ErrorCode
        Dim ex As Exception

        Try
            Dim Command As String                           ' string for viPrintf
            Dim status As Integer

            Command = "*RST" & vbLf
            status = visa32.viPrintf(m_RSFSH4vi, Command)

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends *IDN? and splits the reply by fixed character positions rather than by commas.
    ''' Characters 0 to 12 must equal the expected manufacturer text and 14 to 17 the expected
    ''' model. Characters 19 to 37 become the serial number and everything from 39 on becomes the
    ''' version. Positions 13, 18 and 38 are assumed to hold the separators. A mismatch returns
    ''' ErrorCode.Instrument, and any exception returns ErrorCode.Exception.
    ''' </summary>
    Private Function VerifyInstrument() As ErrorCode
        Dim ex As Exception
        Dim szID As String = ""
        Dim szTemp As String = ""
        Dim iStatus As Integer
        Dim Command As String
        Dim buf As Byte() = New Byte(100) {}
        Dim iNumberRead As Integer

        Try
            Command = "*IDN?" & vbLf
            iStatus = visa32.viPrintf(m_RSFSH4vi, Command)
            ' bCheckStatus is False, so no status query is sent while the identity reply is still
            ' waiting to be read. The check after the read is False too, as Init has not yet cleared
            ' errors queued before it.
            CheckStatus(m_RSFSH4vi, iStatus, False)

            iNumberRead = 100
            ' %#y reads raw bytes, at most 100, into buf, and iNumberRead comes back as the count
            ' received.
            iStatus = visa32.viScanf(m_RSFSH4vi, "%#y", iNumberRead, buf)
            CheckStatus(m_RSFSH4vi, iStatus, False)

            szTemp = System.Text.Encoding.Default.GetString(buf)

            'Check the instrument is connected
            szID = szTemp.Substring(0, 13)
            ' The comparison is exact and case-sensitive, so any other spelling of the
            ' manufacturer field fails.
            If (szID <> "Rohde&Schwarz") Then
                Return ErrorCode.Instrument
            End If

            'Check instrument model
            szID = szTemp.Substring(14, 4)
            If (szID <> "FSH4") Then
                Return ErrorCode.Instrument
            End If

            'Get the serial number
            m_SerialNumber = szTemp.Substring(19, 19)
            'Get version
            m_Version = szTemp.Substring(39).TrimEnd(ControlChars.Lf, ControlChars.NullChar) 'Return Rest
            Return ErrorCode.None

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Maps the first two characters of a prompt reply to a code: "=&gt;" gives None, "?&gt;"
    ''' Syntax, "!&gt;" Command, and anything else Unknown.
    ''' </summary>
    Private Function PromptVerify() As ErrorCode
        Dim ex As Exception
        Dim iReturnCode As ErrorCode
        Dim szTemp As String

        Try
            szTemp = Space(4)

            If iReturnCode <> ErrorCode.None Then
                Return iReturnCode
            End If

            Select Case szTemp.Substring(0, 2)

                Case "=>"
                    Return ErrorCode.None

                Case "?>"
                    Return ErrorCode.Syntax

                Case "!>"
                    Return ErrorCode.Command

                Case Else
                    Return ErrorCode.Unknown

            End Select

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the value cached by VerifyInstrument without talking to the instrument, so it is an
    ''' empty string until Init has parsed the identity reply.
    ''' </summary>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As ErrorCode
        Dim ex As Exception

        Try
            sSerialNumber = m_SerialNumber

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Same caching as QuerySerialNumber, for the version text taken from position 39 onward of the
    ''' identity reply.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String) As ErrorCode
        Dim ex As Exception

        Try

            sVersion = m_Version

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Applies one measurement setup as a fixed sequence of commands and returns the first code
    ''' that is not ErrorCode.None. A failure therefore leaves the earlier settings applied and the
    ''' later ones unsent. Numeric arguments are strings inserted into the commands as written.
    ''' Attenuation and resolution bandwidth switch to automatic only on the exact, case-sensitive
    ''' text "AUTO". The user script goes out last. Shared by QueryMeasurement and QueryWaveform.
    ''' </summary>
    Public Function SetInstrument(ByVal sStartFrequency As String, ByVal sStopFrequency As String, ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
                                  ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, ByVal sFrequencyStepSize As String, _
                                  ByVal bTrigger As Boolean, ByVal bPosSlope As Boolean, ByVal bPreAmp As Boolean) As ErrorCode
        Dim iReturnCode As ErrorCode
        Dim szCommand As String = ""
        Dim ex As Exception

        Try
            'Set Reference Level
            'DISPLAY:WINDOW:TRACE:Y:SCALE:RLEVel ( -120dBm to 20dBm )
            '** This is a Y-Axis and dB Conversion necessity
            iReturnCode = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "Y:SCALe:RLEVel", sPower)
            ' For sPower "-10" the command sent above is DISPlay:WINDow:TRACe1:Y:SCALe:RLEVel -10.
            ' Every setting below follows the same pattern: header parts joined by colons, with
            ' values added after a space.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Attenuation
            If sAttenuation = "AUTO" Then
                'INPUT:ATTENUATION:AUTO ON ( Turns Auto Attenuation setting ON )
                iReturnCode = SendCommand("INPut", "", "ATTenuation:AUTO", "ON", "", "", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            Else
                'INPUT:ATTENUATION:AUTO OFF ( Turns Auto Attenuation setting OFF, only if necessary! )
                iReturnCode = SendCommand("INPut", "", "ATTenuation:AUTO", "OFF", "", "", "", "")
                ' Any value other than "AUTO" takes this manual branch. An empty string sends
                ' INPut:ATTenuation with no value at all, because SendCommand skips empty values.
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
                'INPUT:ATTENUATION ( -40dB to 20dB )
                iReturnCode = SendCommand("INPut", "", "ATTenuation", sAttenuation, "", "", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            End If

            ' Both branches send an explicit state, so a preamplifier state left by an earlier
            ' call is always overwritten.
            If (bPreAmp) Then
                'INPUT:GAIN:STATE ON ( Turns the 20dB Preamplifier ON, off by default )
                iReturnCode = SendCommand("INPut", "", "GAIN", "", "STATe", "ON", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            Else
                iReturnCode = SendCommand("INPut", "", "GAIN", "", "STATe", "OFF", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            End If

            'Set Mode
            '*DISPLAY:WINDOW:TRACE:MODE (WRITE | MAXHold | MINHold | AVERage | VIEW ) 
            iReturnCode = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "MODE", "AVERage")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Y-axis to LOG
            '*DISPLAY:WINDOW:TRACE:Y:SPACING ( LINear | LOGarithmic )
            iReturnCode = SendCommand("DISPlay", "", "WINDow", "", "TRACe1", "", "Y:SPACing", "LOGarithmic")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set detector to AUTO
            ' *SENSE:DETECTOR:FUNCTION (AUTO | POSITIVE | NEGATIVE | SAMPLE | RMS | QPEak | APEak | AVERage ) 
            iReturnCode = SendCommand("SENSe", "", "DETector", "", "FUNCtion", "", "AUTO", "OFF")
            ' The command above is SENSe:DETector:FUNCtion:AUTO OFF. It switches off automatic
            ' detector choice before the explicit detector below is set.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Detector to POSITIVE for CHARACTERIZATION
            ' *SENSE:DETECTOR:FUNCTION (AUTO | POSITIVE | NEGATIVE | SAMPLE | RMS | QPEak | APEak | AVERage ) 
            '** SET BASED ON INPUT "AverageType" parameter from CHARACTERIZATION
            '** set to "Average" here: equal weighting RMS Power detector type per ROHDE & SCHWARZ

            iReturnCode = SendCommand("SENSe", "", "DETector", "", "FUNCtion", sAverageType, "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Average Count
            ' *SENSE:SWEEP:COUNT ( 1 to 1024 )
            '**based on input "AverageCount" parameter
            iReturnCode = SendCommand("SENSe", "", "SWEep", "", "COUNt", sAverageCount, "", "")
            ' QueryMeasurement and QueryWaveform parse the same sAverageCount string again with
            ' Val. A count above 5 makes GetData change attribute &H3FFF001A after its read.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If


            ' Set Start Frequency ( sci notation based on "StartFrequency" from CHARACTERIZATION )
            '*SENSE:FREQUENCY:STARt ( 300e3 to 3e9 ) "2.400250e9"
            iReturnCode = SendCommand("SENSe", "", "FREQuency", "", "STARt", sStartFrequency, "", "")
            ' Frequencies are passed through unchanged, so scientific notation such as 2.4e9
            ' reaches the instrument exactly as typed.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Set Stop Frequency ( "StopFrequency" from CHARACTERIZATION )
            '*SENSE:FREQUENCY:STOP ( 300e3 to 3e9 ) "2.483750e9"
            iReturnCode = SendCommand("SENSe", "", "FREQuency", "", "STOP", sStopFrequency, "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Power measurement type to AVERAGE POWER
            '*CALCULATE:MARKER:FUNCTION:POWER:STATE ( ON | OFF )
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:POWer", "", "STATe", "OFF")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Channel Power measurement span to Sweep's span
            '*CALCULATE:MARKER:FUNCTION:CPOWER:BANDWIDTH ( 300e3 to 3e9 )
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:CPOWer", "", "BANDwidth", (Val(sStopFrequency) - Val(sStartFrequency)).ToString())
            ' The value sent above is the span from start to stop as parsed by Val. Start 2.4e9
            ' and stop 2.5e9 give 2.5e9 - 2.4e9 = 1e8, sent as 100000000. Val
            ' always reads a period as the decimal point and stops at the first character it
            ' cannot parse.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Set Channel Power measurement mode to Clear Write Mode
            '*CALCULATE:MARKER:FUNCTION:CPOWER:MODE (CLRW | MAXH | MINH )
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:CPOWer", "", "MODE", "CLR")

            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            '*CALCULATE:MARKER:FUNCTION:CPOWER:UNIT (DBM | DBMKHZ | DBMHZ | WATT | VOLT | DBUVOLT | DBUAMP )
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:CPOWer", "", "UNIT", "DBM")

            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            '*CALCULATE:MARKER:FUNCTION:POWER:RESULT:PHZ:STATE ( ON | OFF ) 
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:POWer", "", "RESult:PHZ", "OFF")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            'Set Auto Resolution Bandwidth setting
            '*SENSE:BANDWITH:RESOLUTION:AUTO ( ON | OFF )
            If sBandwidthResolution = "AUTO" Then
                ' Only the exact text AUTO turns automatic resolution bandwidth on. Any other
                ' value turns it off and is then sent as the bandwidth.
                iReturnCode = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", "", "AUTO", "ON")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            Else
                iReturnCode = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", "", "AUTO", "OFF")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If

                'Set Manual Resolution Bandwidth setting
                '*SENSE:BANDWITH:RESOLUTION (1e3 to 3e9)
                iReturnCode = SendCommand("SENSe", "", "BANDwidth", "", "RESolution", sBandwidthResolution, "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            End If

            'Setup Trigger
            If bTrigger Then
                ' External triggering takes its slope from bPosSlope. Without bTrigger the source
                ' is IMMediate, so sweeps start at once.
                iReturnCode = SendCommand("TRIGger", "", "SEQuence", "", "SOURce", "EXTernal", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If

                If bPosSlope Then
                    iReturnCode = SendCommand("TRIGger", "", "SEQuence", "", "SLOPe", "POSitive", "", "")
                    If (iReturnCode <> ErrorCode.None) Then
                        Return iReturnCode
                    End If
                Else
                    iReturnCode = SendCommand("TRIGger", "", "SEQuence", "", "SLOPe", "NEGative", "", "")
                    If (iReturnCode <> ErrorCode.None) Then
                        Return iReturnCode
                    End If

                End If
            Else
                ' TRIG is the SCPI short form of TRIGger. The failure paths in QueryMeasurement
                ' and QueryWaveform send the same immediate-source setting.
                iReturnCode = SendCommand("TRIG", "", "SEQuence", "", "SOURce", "IMMediate", "", "")
                If (iReturnCode <> ErrorCode.None) Then
                    Return iReturnCode
                End If
            End If

            'Set SCRIPT
            iReturnCode = SendSCript(sSCPIScript)
            ' The script is sent after every built-in setting, so any command in it overrides the
            ' matching setting made earlier in this function.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Configures through SetInstrument, waits iDelay milliseconds, and selects channel power. It
    ''' waits on *OPC?, requests the power result and reads the reply through the text overload of
    ''' GetData. The reply is parsed, rounded according to its magnitude and returned in
    ''' dMeasurement. Finally the power function is switched off. A failed read clears the session
    ''' and restores the immediate trigger before returning the read's code.
    ''' </summary>
    Public Function QueryMeasurement(ByVal sStartFrequency As String, ByVal sStopFrequency As String, ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
                            ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, ByVal sFrequencyStepSize As String, ByVal iDelay As Integer, _
                            ByVal bTrigger As Boolean, ByVal bPosSlope As Boolean, ByRef dMeasurement As Double, ByVal bPreAmp As Boolean) As ErrorCode
        Dim iReturnCode As ErrorCode
        Dim baBuffer As Byte() = New Byte(2000) {}
        Dim szBuffer As String
        Dim szCommand As String = ""
        Dim ex As Exception

        Try
            iReturnCode = SetInstrument(sStartFrequency, sStopFrequency, sPower, sAttenuation, sAverageType, sAverageCount, sBandwidthResolution, sSCPIScript, sFrequencyStepSize, bTrigger, bPosSlope, bPreAmp)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Blocks the calling thread for iDelay milliseconds after configuration and before the
            ' power function is selected.
            MillisecondDelay(iDelay)

            'Set Power measurement type to AVERAGE POWER
            '*CALCULATE:MARKER:FUNCTION:POWER:SELECT ( NDBDMODE | CPOWER | OBANDWIDTH | ALLTOGGLE | OBWPOWER )
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:POWer", "", "SELect", "CPOWer")
            ' The command above turns on the channel power measurement. The *OPC? query after the
            ' sweep started below blocks until pending operations complete.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            iReturnCode = SendCommand("INITiate", "", "IMMediate", "", "", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            iReturnCode = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, szCommand)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            '*CALCULATE:MARKER:FUNCTION:POWER:RESULT? -> “{ UNDEF | SCOUNT,RMS,MAX,UNIT }” -> 2,-41.38,-14.25,DBM
            iReturnCode = SendCommand("CALCulate", "", "MARKer1", "", "FUNCtion:POWer", "", "RESult?", "CPOWer", False, False)
            ' The command above is CALCulate:MARKer1:FUNCtion:POWer:RESult? CPOWer. It goes out as
            ' a plain write with bCheckStatus False, so no status query is sent before GetData
            ' reads the reply.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            szBuffer = ""
            ' A call with three arguments and a String first argument selects the text overload of
            ' GetData. CInt(Val(...)) gives 0 for a count that does not start with a number.
            iReturnCode = GetData(szBuffer, CInt(Val(sAverageCount)), bTrigger)

            If iReturnCode <> ErrorCode.None Then
                ' On a failed read the session is cleared with viClear, and the trigger source is
                ' set back to immediate so the instrument is not left waiting for an external
                ' trigger. The result of that SendCommand is ignored, so the read's error code is
                ' what gets returned.
                visa32.viClear(m_RSFSH4vi)

                'Setup Trigger
                SendCommand("TRIGger", "", "SEQuence", "", "SOURce", "IMMediate", "", "")

                Return iReturnCode
            End If

            ' Val reads the RMS value after the first comma of the reply and yields 0 when the text
            ' does not begin with a number.
            dMeasurement = Val(Mid(szBuffer, InStr(szBuffer, ",") + 1))
            '*** Y-axis conversions using dB scale on FSH4
            Select Case Math.Abs(dMeasurement)
                Case Is <= 0.000000000001
                    dMeasurement = Math.Round(dMeasurement, 15)
                Case Is <= 0.000000001
                    dMeasurement = Math.Round(dMeasurement, 12)
                Case Is <= 0.000001
                    dMeasurement = Math.Round(dMeasurement, 9)
                Case Is <= 0.001
                    dMeasurement = Math.Round(dMeasurement, 6)
                Case Else
                    dMeasurement = Math.Round(dMeasurement, 3)
            End Select

            ' Runs only after a successful read; every failure path above returns before this
            ' point.
            iReturnCode = SendCommand("CALCulate", "", "MARKer", "", "FUNCtion:POWer", "", "STATe", "OFF")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp

            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Configures through SetInstrument, switches all markers off, runs one sweep and waits for it
    ''' with *OPC?. It then requests TRACE1 and decodes the binary block into daWaveform through the
    ''' Double() overload of GetData. daWaveform must already hold as many elements as the trace has
    ''' values, because GetData writes into it by index and never resizes it. A failed read clears
    ''' the session and restores the immediate trigger, as in QueryMeasurement.
    ''' </summary>
    Public Function QueryWaveform(ByVal sStartFrequency As String, ByVal sStopFrequency As String, ByVal sPower As String, ByVal sAttenuation As String, ByVal sAverageType As String, _
                            ByVal sAverageCount As String, ByVal sBandwidthResolution As String, ByVal sSCPIScript As String, ByVal sFrequencyStepSize As String, ByVal iDelay As Integer, _
                            ByVal iDataPoints As Integer, ByVal bTrigger As Boolean, ByVal bPosSlope As Boolean, ByRef daWaveform As Double(), ByVal bPreAmp As Boolean) As ErrorCode
        Dim iReturnCode As ErrorCode
        Dim szCommand As String = ""
        Dim ex As Exception

        Try
            iReturnCode = SetInstrument(sStartFrequency, sStopFrequency, sPower, sAttenuation, sAverageType, sAverageCount, sBandwidthResolution, sSCPIScript, sFrequencyStepSize, bTrigger, bPosSlope, bPreAmp)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' CALCulate1:MARKer:AOFF switches all markers off before the sweep.
            iReturnCode = SendCommand("CALCulate1", "", "MARKer", "", "AOFF", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Continuous sweeping is off after Init, so this single sweep is what refreshes the
            ' trace. The *OPC? query that follows blocks until the sweep is complete.
            iReturnCode = SendCommand("INITiate", "", "IMMediate", "", "", "", "", "")
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            iReturnCode = SendCommand("*OPC", "", "", "", "", "", "", "", True, True, szCommand)
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            '* TRACE"N": TRACE1 for the GRAPH, TRACE2 for the SCREEN, TRACE3 for Alternate SCREEN
            iReturnCode = SendCommand("TRACe", "", "DATA?", "TRACE1", "", "", "", "", False, False)
            ' The request above is TRACe:DATA? TRACE1. It is sent as a write with no status check,
            ' so the binary reply stays queued for GetData.
            If (iReturnCode <> ErrorCode.None) Then
                Return iReturnCode
            End If

            ' Passing sPower as a fourth argument selects the Double() overload. The Double from
            ' Val is narrowed to Integer by implicit conversion, so 10.5 becomes 10.
            iReturnCode = GetData(daWaveform, Val(sAverageCount), bTrigger, sPower)
            If iReturnCode <> ErrorCode.None Then
                visa32.viClear(m_RSFSH4vi)

                'Setup Trigger
                SendCommand("TRIGger", "", "SEQuence", "", "SOURce", "IMMediate", "", "")

                Return iReturnCode
            End If

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Splits the script on '|' and writes each piece as its own line, checking status after each
    ''' one. A failure therefore throws after the earlier pieces have already been sent. A script
    ''' such as SENS:SWE:COUN 4|INIT:CONT OFF goes out as two lines. An empty script still sends one
    ''' empty line, since splitting an empty string gives one empty element.
    ''' </summary>
    Private Function SendSCript(ByVal sScript As String) As ErrorCode
        Dim iStatus As Integer
        Dim szCommand As String
        Dim SCPIcommands() As String
        Dim ex As Exception

        Try

            SCPIcommands = sScript.Split("|"c)
            For Each szCommand In SCPIcommands
                iStatus = visa32.viPrintf(m_RSFSH4vi, szCommand & vbLf)
                CheckStatus(m_RSFSH4vi, iStatus)
            Next

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Joins up to four header levels, each with an optional value, into a write form and a query
    ''' form. It then either writes the write form, or sends the query and reads the reply. In the
    ''' write form each header follows a colon and each non-empty value follows a space, so
    ''' INSTrument, SELect and SANalyzer give INSTrument:SELect SANalyzer. The query form keeps the
    ''' first two values only when a deeper header follows them, drops the last two, and ends with
    ''' ?, so the same call gives INSTrument:SELect?. sCommand must not be empty, because Substring
    ''' on an empty string throws.
    ''' </summary>
    Private Function SendCommand(ByVal sCommand As String, ByVal sCommandValue As String, ByVal sSubCommand As String, ByVal sSubCommandValue As String, _
                                 ByVal sLowerCommand As String, ByVal sLowerCommandValue As String, ByVal sLowerSubCommand As String, ByVal sLowerSubCommandValue As String, _
                                 Optional ByVal bCheckStatus As Boolean = True, Optional ByVal bResponse As Boolean = False, Optional ByRef sResponse As String = "") As ErrorCode
        Dim ex As Exception
        Dim szCommand As String
        Dim szQuery As String
        Dim iStatus As Integer
        Dim oStringBuffer As System.Text.StringBuilder

        Try

            If (sCommand.Substring(0, 1) <> "*") Then
                szCommand = ""
                szQuery = ""
            Else
                szCommand = ""
                szQuery = ""
            End If

            szCommand = szCommand & sCommand
            szQuery = szQuery & sCommand

            'Main Command Value
            If (sCommandValue <> "") Then
                szCommand = szCommand & " " & sCommandValue
                If (sSubCommand <> "") Then
                    szQuery = szQuery & " " & sCommandValue
                End If
            End If

            If (sSubCommand <> "") Then
                szCommand = szCommand & ":" & sSubCommand
                szQuery = szQuery & ":" & sSubCommand
            End If

            'Sub Command Value
            If (sSubCommandValue <> "") Then
                szCommand = szCommand & " " & sSubCommandValue

                If (sLowerCommand <> "") Then
                    szQuery = szQuery & " " & sSubCommandValue
                End If
            End If

            'Setting Lower Command
            If (sLowerCommand <> "") Then
                szCommand = szCommand & ":" & sLowerCommand
                szQuery = szQuery & ":" & sLowerCommand
            End If

            'Setting Lower Command Value
            If (sLowerCommandValue <> "") Then
                szCommand = szCommand & " " & sLowerCommandValue
            End If

            'Setting Lower Sub Command
            If (sLowerSubCommand <> "") Then
                szCommand = szCommand & ":" & sLowerSubCommand
                szQuery = szQuery & ":" & sLowerSubCommand
            End If

            'Setting Lower Sub Command Value
            If (sLowerSubCommandValue <> "") Then
                szCommand = szCommand & " " & sLowerSubCommandValue
            End If

            szQuery = szQuery & "?" & vbLf
            szCommand = szCommand & vbLf

            ' Only the last character of sCommand is tested, so a ? inside a deeper header such as
            ' DATA? or RESult? does not switch to the query path. Those callers pass bResponse
            ' False and read the reply with GetData instead.
            If (sCommand.Substring(sCommand.Length - 1, 1) = "?") Then
                bResponse = False
            End If

            If bResponse Then
                iStatus = visa32.viPrintf(m_RSFSH4vi, szQuery)
                CheckStatus(m_RSFSH4vi, iStatus, False)

                oStringBuffer = New System.Text.StringBuilder(200)
                ' %200t reads text up to the terminator or 200 characters, whichever comes first. A
                ' failed write or read, such as a timed-out *OPC?, throws from CheckStatus.
                iStatus = visa32.viScanf(m_RSFSH4vi, "%200t", oStringBuffer)
                CheckStatus(m_RSFSH4vi, iStatus, False)
                sResponse = oStringBuffer.ToString()

            Else
                iStatus = visa32.viPrintf(m_RSFSH4vi, szCommand)
                ' With bCheckStatus False, CheckStatus is skipped entirely, so no status query is
                ' sent ahead of a reply that the caller still has to read.
                If bCheckStatus Then CheckStatus(m_RSFSH4vi, iStatus)
            End If

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            ' Every failure, including the ApplicationException from CheckStatus, ends here and is
            ' reported as ErrorCode.Exception, with the details kept in m_Exception.
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Decodes a definite-length binary block of the form #, digit count, ASCII length, data into
    ''' 4-byte floats. Byte 1 gives how many length digits follow, those digits give the data byte
    ''' count, and the data starts right after them. The caller's array is filled by index and never
    ''' resized.
    ''' </summary>
    Private Function GetData(ByRef daWaveform As Double(), ByVal iAverageCount As Integer, ByVal bTrigger As Boolean, ByVal sPower As String) As ErrorCode
        Dim iStatus As Integer
        Dim iTotlaCharsToRead As Integer
        Dim iTopAppendedBytes As Integer
        Dim iTotalDataBytes As Integer
        Dim baBuffer As Byte() = New Byte(4006) {}
        Dim baWaveForm As Byte()
        Dim ex As Exception

        Try
            '                      It returns #41000, top giving "4" as top appended bytes, counted as 4, "1000" as the number of data bytes
            '#2444812345678901234567 ->
            iStatus = visa32.viRead(m_RSFSH4vi, baBuffer, 4007, iTotlaCharsToRead)
            ' A single viRead of at most 4007 bytes must hold the whole block, header included.
            ' For example, a 1000-byte block with header #41000 uses 1006 bytes.
            CheckStatus(m_RSFSH4vi, iStatus)

            If iStatus < 0 Then
                m_LastVisaError = iStatus
                Return ErrorCode.VisaError
            End If

            ' The attribute is changed after the read, so the value 25000 applies to later
            ' operations on the session, not to the read above.
            If iAverageCount > 5 Then
                iStatus = visa32.viSetAttribute(m_RSFSH4vi, &H3FFF001A, 25000)
                CheckStatus(m_RSFSH4vi, iStatus)
            End If

            ' Byte 1 of the block is the digit count, so the ASCII digit 4 gives 4. The next that
            ' many bytes hold the data length in ASCII.
            iTopAppendedBytes = Val(Convert.ToChar(baBuffer(1)))
            ReDim baWaveForm(iTopAppendedBytes - 1)
            Array.ConstrainedCopy(baBuffer, 2, baWaveForm, 0, iTopAppendedBytes)

            iTotalDataBytes = Val(System.Text.ASCIIEncoding.ASCII.GetString(baWaveForm))
            ' Values start right after the header, at offset iTopAppendedBytes + 2. For #41000
            ' that is offset 6, and 1000 / 4 gives indices 0 to 249. BitConverter reads each float
            ' in the machine's byte order.
            For i As Integer = 0 To CInt(iTotalDataBytes / 4) - 1
                daWaveform(i) = BitConverter.ToSingle(baBuffer, i * 4 + iTopAppendedBytes + 2)
            Next

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads at most 100 bytes into a 101-byte buffer and returns all 101 bytes as ASCII text in
    ''' sValue. Positions the read did not fill therefore appear as zero characters after the reply.
    ''' </summary>
    Private Function GetData(ByRef sValue As String, ByVal iAverageCount As Integer, ByVal bTrigger As Boolean) As ErrorCode
        Dim iStatus As Integer
        Dim iTotlaCharsToRead As Integer
        Dim iTopAppendedBytes As Integer
        Dim baBuffer As Byte() = New Byte(100) {}
        Dim daWaveform As Double() = New Double(1) {}
        Dim baWaveForm As Byte()
        Dim ex As Exception

        Try
            '                      It returns #41000, top giving "4" as top appended bytes, counted as 4, "1000" as the number of data bytes
            '#2444812345678901234567 ->
            iStatus = visa32.viRead(m_RSFSH4vi, baBuffer, 100, iTotlaCharsToRead)
            CheckStatus(m_RSFSH4vi, iStatus)

            If iStatus < 0 Then
                m_LastVisaError = iStatus
                Return ErrorCode.VisaError
            End If

            If iAverageCount > 5 Then
                iStatus = visa32.viSetAttribute(m_RSFSH4vi, &H3FFF001A, 25000)
                CheckStatus(m_RSFSH4vi, iStatus)
            End If

            ' When byte 1 is not a digit, such as the comma in 2,-41.38, Val gives 0. ReDim then
            ' makes an empty array and nothing is copied, so the method still reaches the text
            ' conversion below.
            iTopAppendedBytes = Val(Convert.ToChar(baBuffer(1)))
            ReDim baWaveForm(iTopAppendedBytes - 1)
            Array.ConstrainedCopy(baBuffer, 2, baWaveForm, 0, iTopAppendedBytes)

            sValue = System.Text.ASCIIEncoding.ASCII.GetString(baBuffer)

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Decodes a short binary block from a single 12-byte viRead. For #14 followed by four bytes,
    ''' the digit count is 1 and the length is 4, so the one value at offset 3 becomes dValue.
    ''' daWaveform has two elements, so a block with more than 8 data bytes throws and returns
    ''' ErrorCode.Exception.
    ''' </summary>
    Private Function GetData(ByRef dValue As Double, ByVal iAverageCount As Integer, ByVal bTrigger As Boolean) As ErrorCode
        Dim iStatus As Integer
        Dim iTotlaCharsToRead As Integer
        Dim iTopAppendedBytes As Integer
        Dim iTotalDataBytes As Integer
        Dim baBuffer As Byte() = New Byte(12) {}
        Dim daWaveform As Double() = New Double(1) {}
        Dim baWaveForm As Byte()
        Dim ex As Exception

        Try
            '                      It returns #41000, top giving "4" as top appended bytes, counted as 4, "1000" as the number of data bytes
            '#2444812345678901234567 ->
            iStatus = visa32.viRead(m_RSFSH4vi, baBuffer, 12, iTotlaCharsToRead)
            CheckStatus(m_RSFSH4vi, iStatus)

            If iStatus < 0 Then
                m_LastVisaError = iStatus
                Return ErrorCode.VisaError
            End If

            If iAverageCount > 5 Then
                iStatus = visa32.viSetAttribute(m_RSFSH4vi, &H3FFF001A, 5000)
                CheckStatus(m_RSFSH4vi, iStatus)
            End If

            iTopAppendedBytes = Val(Convert.ToChar(baBuffer(1)))
            ReDim baWaveForm(iTopAppendedBytes - 1)
            Array.ConstrainedCopy(baBuffer, 2, baWaveForm, 0, iTopAppendedBytes)

            iTotalDataBytes = Val(System.Text.ASCIIEncoding.ASCII.GetString(baWaveForm))
            For i As Integer = 0 To CInt(iTotalDataBytes / 4) - 1
                daWaveform(i) = 0
                daWaveform(i) = BitConverter.ToSingle(baBuffer, i * 4 + iTopAppendedBytes + 2)
            Next

            dValue = daWaveform(0)

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Copies the data bytes of a definite-length block into baValue, which the caller must
    ''' allocate with at least the block's data length. The read buffer is sized from it as
    ''' baValue.Length + 101 bytes, leaving room for the header. For #3512 followed by 512 bytes,
    ''' the digit count 3 selects characters 2 to 4 as the length 512, and bytes 5 to 516 are
    ''' copied.
    ''' </summary>
    Private Function GetData(ByRef baValue As Byte(), ByVal iAverageCount As Integer, ByVal bTrigger As Boolean) As ErrorCode
        Dim baBuffer As Byte()
        Dim ex As Exception
        Dim iNumberOfBytes As Integer
        Dim iStatus As Integer
        Dim iNumberOfCharactersReceived As Integer
        Dim szTotalBytes As String
        Dim iDataLength As Integer
        Dim i As Integer

        Try
            ReDim baBuffer(baValue.Length + 100)

            iStatus = visa32.viRead(m_RSFSH4vi, baBuffer, baBuffer.Length, iNumberOfCharactersReceived)
            CheckStatus(m_RSFSH4vi, iStatus)

            If iAverageCount > 5 Then
                ' Here the later attribute value is 20000, against 25000 and 5000 in the other
                ' overloads.
                iStatus = visa32.viSetAttribute(m_RSFSH4vi, &H3FFF001A, 20000)
                CheckStatus(m_RSFSH4vi, iStatus)
            End If

            iDataLength = Val(Chr(baBuffer(1)))

            szTotalBytes = ""
            For i = 2 To iDataLength + 1
                szTotalBytes = szTotalBytes & Chr(baBuffer(i))
            Next

            iNumberOfBytes = Val(szTotalBytes)

            For i = 0 To iNumberOfBytes - 1
                baValue(i) = baBuffer(iDataLength + 2 + i)
            Next

            Return ErrorCode.None

        Catch exp As Exception
            ex = exp
            m_Exception = ex
            Return ErrorCode.Exception
        End Try
    End Function

    ''' <summary>
    ''' Thread.Sleep blocks the calling thread. A value of -1 waits forever, and any other negative
    ''' value throws ArgumentOutOfRangeException, which the calling function reports as
    ''' ErrorCode.Exception.
    ''' </summary>
    Private Sub MillisecondDelay(ByVal iDelay As Integer)
        System.Threading.Thread.Sleep(iDelay)
    End Sub
#End Region

#Region "Error Code to String Function"

    ''' <summary>
    ''' Maps a code to readable text behind a fixed prefix. Exception and VisaError take their
    ''' detail from m_Exception and m_LastVisaError, so the result describes the latest stored
    ''' failure, not necessarily the one the code came from.
    ''' </summary>
    Public Function ErrorString(ByVal iErrorCode As ErrorCode) As String
        Dim szError As String
        Dim szAppendError As String = ""

        Try
            Select Case iErrorCode

                Case ErrorCode.Command
                    szAppendError = "Command Error"

                Case ErrorCode.Exception
                    ' Reads the exception saved by the last failing call. If none was saved, the
                    ' resulting NullReferenceException is caught below and its message is returned
                    ' without the prefix.
                    szAppendError = m_Exception.Message & vbCrLf & m_Exception.StackTrace

                Case ErrorCode.Init
                    szAppendError = "Initialization Error"

                Case ErrorCode.Instrument
                    szAppendError = "Rohde & Schwarz FSH4 not connected"

                Case ErrorCode.None
                    szAppendError = "No Error"

                Case ErrorCode.Open
                    szAppendError = "Unable to open COM port"

                Case ErrorCode.Overload
                    szAppendError = "The measurement is out of range"

                Case ErrorCode.Port
                    szAppendError = "Invalid COM port"

                Case ErrorCode.Syntax
                    szAppendError = "Invalid command syntax"

                Case ErrorCode.Timeout
                    szAppendError = "Communication Timeout"

                Case ErrorCode.VisaError
                    szAppendError = "Visa Error:" & m_LastVisaError
                Case ErrorCode.Unknown
                    szAppendError = "Unknown Rohde & Schwarz FSH4 response"

                Case Else
                    ' A value outside the enum is printed as its number by ToString.
                    szAppendError = "Unknown Error Code: " & iErrorCode.ToString()

            End Select

            szError = "Rohde & Schwarz FSH4 Error: " & szAppendError

        Catch ex As Exception
            szError = ex.Message
        End Try

        Return szError

    End Function
#End Region

End Module
