Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' Drives a bench LCR meter over a VISA USB session. Init opens the resource manager and the
''' instrument session, sets a 45-second I/O timeout, and reads the identity reply to confirm the
''' maker and model and to cache the serial number and version. Every other call uses the shared
''' handle m_DMMvi, so Init must succeed first, and Close releases the handle. QueryMeasurement
''' calls SetMeasurement to send the configuration and fire one bus trigger into the data buffer,
''' then waits, reads the buffer and parses it. Command failures are raised by CheckStatus, stored
''' in m_Exception and returned as ErrorCode.Exception, which ErrorString turns into text.
''' </summary>
Module LCRE4980AL

    ''' <summary>
    ''' Return codes for every public function; ErrorString maps each one to a message.
    ''' </summary>
    Enum ErrorCode
        None = 0
        Init = 1
        [Exception] = 2
        Port = 3
        Open = 4
        Timeout = 5
        Syntax = 6
        Command = 7
        Unknown = 8
        Instrument = 9
        Overload = 10
        NoData = 10
    End Enum

    ''' <summary>
    ''' Holds the last exception caught by any function in the module. ErrorString reads it for
    ''' ErrorCode.Exception, and each new failure overwrites it.
    ''' </summary>
    Private m_Exception As Exception

    ''' <summary>
    ''' Default resource manager session from viOpenDefaultRM. Close releases it after the
    ''' instrument session.
    ''' </summary>
    Private m_DMMdefrm As Integer
    ''' <summary>
    ''' Instrument session that every command and query is written to. Close sets it back to zero.
    ''' </summary>
    Private m_DMMvi As Integer
    ''' <summary>
    ''' Filled by VerifyInstrument from the third comma-separated field of the identity reply. It
    ''' stays empty until Init gets that far.
    ''' </summary>
    Private m_SerialNumber As String = ""
    Private m_Version As String = ""

    ''' <summary>
    ''' Builds the resource string from the arguments, so sVidPid "V::P" and serial "S" give
    ''' "USB0::V::P::S::0::INSTR".
    ''' </summary>
    Public Function Init(ByVal sPort As String, ByVal sSerialNumber As String, ByVal sVidPid As String) As ErrorCode

        Try

            m_DMMdefrm = 0
            Dim status As Integer = visa32.viOpenDefaultRM(m_DMMdefrm)
            status = visa32.viOpen(m_DMMdefrm, "USB0::" & sVidPid & "::" & sSerialNumber & "::0::INSTR", 0, 0, m_DMMvi)
            ' A non-zero open status is described through viStatusDesc. The error-queue query
            ' inside CheckStatus always goes to m_DMMvi, whatever handle is passed here.
            CheckStatus(m_DMMdefrm, "USB0::" & sVidPid & "::" & sSerialNumber & "::0::INSTR", status)
            ' VISA timeout values are in milliseconds, so every later read or write may block for
            ' up to 45 seconds before failing.
            status = visa32.viSetAttribute(m_DMMvi, visa32.VI_ATTR_TMO_VALUE, 45000)
            CheckStatus(m_DMMvi, "Timeout 45000", status)
            ' Besides checking the maker and model, this call caches the serial number and version
            ' that QuerySerialNumber and QueryVersion return.
            Dim iErrorCode As ErrorCode = VerifyInstrument()
            If (iErrorCode <> ErrorCode.None) Then
                Return iErrorCode
            End If

            Return ErrorCode.None

        Catch ex As Exception
            ' This also catches the ApplicationException that CheckStatus throws, so the caller
            ' sees ErrorCode.Exception and can read the instrument's reply through ErrorString.
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' With bCheckStatus False, stReadStatus keeps "+0," and the sub returns without talking to the
    ''' meter. Callers pass False right after sending a query, so no error query is sent while that
    ''' query's response is still unread. With True, it sends SYST:ERR?, reads the reply and throws
    ''' when the reply does not start with "+0," or sSentStatus is a VISA error. If sending or
    ''' reading the error query fails, it sends *RST, shows a message box and throws.
    ''' </summary>
    Private Sub CheckStatus(ByVal vi As Integer, ByVal sSentCommand As String, ByVal sSentStatus As Integer, Optional ByVal bCheckStatus As Boolean = True)

        Dim sRead(0 To 100) As Byte
        Dim vSentStatus As Integer
        ' The default passes the final "+0," check whenever no error reply replaces it.
        Dim stReadStatus As String = "+0,"
        Dim sbMessage As New StringBuilder(256)

        Try
            If (bCheckStatus) Then

                If (sSentStatus <> 0) Then
                    Call visa32.viStatusDesc(vi, sSentStatus, sbMessage)
                    Call sbMessage.Append(vbCrLf)
                End If
                Dim visaCommand As String = "SYST:ERR?" & vbLf
                vSentStatus = visa32.viPrintf(m_DMMvi, visaCommand)
                If (vSentStatus <> 0) Then
                    Call sbMessage.Append(vbCrLf & "Command: " & sSentCommand & " Status: " & sSentStatus & vbCrLf & " Failed to Query Instrument" & vbCrLf)
                    visaCommand = "*RST" & vbLf
                    vSentStatus = visa32.viPrintf(m_DMMvi, visaCommand)
                    MillisecondDelay(5000)
                    MsgBox(sbMessage)
                    Dim sFailMessage As String = sbMessage.ToString
                    sbMessage.Clear()
                    sbMessage = Nothing
                    Throw New ApplicationException(sFailMessage)
                End If

                ' iRead goes in as the buffer size and comes back from viScanf as the number of
                ' bytes actually read.
                Dim iRead As Integer = 100
                Call Array.Clear(sRead, 0, iRead)
                vSentStatus = visa32.viScanf(m_DMMvi, "%#y", iRead, sRead)
                If (vSentStatus <> 0) Then
                    Call sbMessage.Append(vbCrLf & "Command: " & sSentCommand & " Status: " & sSentStatus & vbCrLf & " Failed to Read Instrument" & vbCrLf)
                    visaCommand = "*RST" & vbLf
                    vSentStatus = visa32.viPrintf(m_DMMvi, visaCommand)
                    MsgBox(sbMessage)
                    Dim sFailMessage As String = sbMessage.ToString
                    sbMessage.Clear()
                    sbMessage = Nothing
                    Throw New ApplicationException(sFailMessage)
                End If

                ' The whole buffer is decoded, then cut to iRead-1 characters, which drops the
                ' last byte received. A 14-byte reply such as +0,"No error" plus LF is cut to its
                ' first 13 characters.
                stReadStatus = System.Text.Encoding.Default.GetString(sRead)
                stReadStatus = stReadStatus.Substring(0, iRead - 1)
                Call sbMessage.Append(vbCrLf & "Command: " & sSentCommand & " Status: " & sSentStatus & vbCrLf & " Instrument: " & stReadStatus & vbCrLf)

            End If

        Catch ex As Exception When Not (TypeOf ex Is ApplicationException)
            ' The exception is kept for ErrorString, and the check below still runs on whatever
            ' stReadStatus holds at this point.
            m_Exception = ex
        End Try

        ' Any other prefix, for example a negative error number, or a failed status for a checked
        ' command, resets the meter, waits 5 seconds and throws with the collected status and reply text.
        If (stReadStatus.Substring(0, 3) <> "+0,") OrElse (bCheckStatus AndAlso sSentStatus < 0) Then
            Dim visaCommand As String = "*RST" & vbLf
            vSentStatus = visa32.viPrintf(m_DMMvi, visaCommand)
            MillisecondDelay(5000)
            Throw New ApplicationException(sbMessage.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Closes the instrument session before the resource manager and zeroes both handles, so a
    ''' later Init starts from scratch.
    ''' </summary>
    Public Function Close() As ErrorCode

        Try

            Call visa32.viGpibControlREN(m_DMMvi, 6)
            Call visa32.viClose(m_DMMvi)
            m_DMMvi = 0
            Call visa32.viClose(m_DMMdefrm)
            m_DMMdefrm = 0

            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends *RST without checking the write status or the error queue, so it returns None unless
    ''' an exception is raised.
    ''' </summary>
    Public Function Reset() As ErrorCode

        Try

            Dim visaCommand As String = "*RST" & vbLf
            Dim vSentStatus As Integer = visa32.viPrintf(m_DMMvi, visaCommand)
            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends *IDN? without polling errors because its reply is still pending. It reads up to 100
    ''' bytes, polls the error queue once the reply is consumed, and then splits the reply on commas
    ''' into maker, model, serial and version.
    ''' </summary>
    Private Function VerifyInstrument() As ErrorCode

        Dim sRead(0 To 100) As Byte
        Dim sIDN As String
        Dim visaCommand As String
        Dim sManufacturer As String = ""
        Dim sModel As String = ""

        Try

            Dim status As Integer
            visaCommand = "*IDN?" & vbLf
            status = visa32.viPrintf(m_DMMvi, visaCommand)
            CheckStatus(m_DMMvi, visaCommand, status, False)
            status = visa32.viScanf(m_DMMvi, "%#y", 100, sRead)
            CheckStatus(m_DMMvi, visaCommand, status, True)
            sIDN = System.Text.Encoding.Default.GetString(sRead).TrimEnd(ControlChars.NullChar, ControlChars.Lf, ControlChars.Cr)
            If (sIDN Is Nothing) Then
                Return ErrorCode.Instrument
            End If

            Dim sArray() As String = sIDN.Split(CChar(","))
            ' A reply with fewer than four comma-separated fields is treated as the wrong
            ' instrument.
            If (sArray.Length < 4) Then
                Return ErrorCode.Instrument
            End If
            sManufacturer = sArray(0)
            sModel = sArray(1)
            m_SerialNumber = sArray(2)
            m_Version = sArray(3)

            ' The maker must equal one of two accepted names, compared in lower case.
            If ((sManufacturer.ToLower() <> "agilent technologies") And (sManufacturer.ToLower() <> "keysight technologies")) Then
                Return ErrorCode.Instrument
            End If
            ' The model is compared in upper case. On a mismatch, a message box shows the received
            ' model in brackets before the function returns.
            If (sModel.ToUpper() <> "E4980AL") Then
                MsgBox("[" & sModel.ToUpper() & "]")
                Return ErrorCode.Instrument
            End If

            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    Private Function PromptVerify() As ErrorCode

        Dim iErrorCode As ErrorCode

        Try

            Dim s As String = Space(4)
            If (iErrorCode <> ErrorCode.None) Then
                Return iErrorCode
            Else
                Select Case s.Substring(0, 2)
                    Case "=>"
                        Return ErrorCode.None
                    Case "?>"
                        Return ErrorCode.Syntax
                    Case "!>"
                        Return ErrorCode.Command
                    Case Else
                        Return ErrorCode.Unknown
                End Select
            End If

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the value cached by VerifyInstrument and does not query the meter.
    ''' </summary>
    Public Function QuerySerialNumber(ByRef sSerialNumber As String) As ErrorCode

        Try
            sSerialNumber = m_SerialNumber
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the version field cached by VerifyInstrument during Init.
    ''' </summary>
    Public Function QueryVersion(ByRef sVersion As String) As ErrorCode

        Try
            sVersion = m_Version
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Sends the whole setup in a fixed order: output format, trigger source and data buffer first,
    ''' then function, ranges, frequency, bias, level, aperture, ALC and DC isolation, then the
    ''' extra SCPI lines, and last the arm and trigger. All arguments are inserted into the commands
    ''' unchanged. Each command except the aperture command is followed by an error-queue poll, so
    ''' the first rejected command aborts the rest.
    ''' </summary>
    Public Function SetMeasurement(ByVal sMeasurement As String, ByVal sRange As String, ByVal sFrequency As String, ByVal sLevel As String, ByVal sDCR As String, ByVal sBias As String, ByVal sSamples As String, ByVal sMeasurementTime As String, ByVal bLevelV As Boolean, _
                                   ByVal bACL As Boolean, ByVal bDCIISO As Boolean, ByVal bVMon As Boolean, ByVal bIMon As Boolean, ByVal sSCPI As String) As ErrorCode

        Dim sVisaCommand As String

        Try

            sVisaCommand = ":FORM ASC" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            ' With the bus as trigger source, no reading is taken until the :TRIG:IMM at the end
            ' of this function.
            sVisaCommand = ":TRIG:SOUR BUS" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            ' These three commands size the data buffer to one reading, clear it and enable
            ' filling. QueryMeasurement later reads it with :MEM:READ? DBUF.
            sVisaCommand = ":MEM:DIM DBUF, 1" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            sVisaCommand = ":MEM:CLE DBUF" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            sVisaCommand = ":MEM:FILL DBUF" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If

            sVisaCommand = ":FUNC:IMP " & sMeasurement & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            ' Only the exact, case-sensitive string "AUTO" turns on autorange. Any other text is
            ' sent as the range value.
            If (sRange = "AUTO") Then
                sVisaCommand = ":FUNC:IMP:RANG:AUTO ON" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":FUNC:IMP:RANGE " & sRange & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            sVisaCommand = ":FREQ " & sFrequency & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If

            ' The DC resistance range follows the same rule: exactly "AUTO" turns on autorange,
            ' and anything else is sent as the range.
            If (sDCR = "AUTO") Then
                sVisaCommand = ":FUNC:DCR:RANG:AUTO ON" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":FUNC:DCR:RANG " & sDCR & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            ' Only the exact string "0" turns bias off. Text such as "0.0" is sent as a bias
            ' voltage instead.
            If (sBias = "0") Then
                sVisaCommand = ":BIAS:STAT OFF" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":BIAS:VOLT " & sBias & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
                sVisaCommand = ":BIAS:STAT ON" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            ' bLevelV decides whether sLevel is sent as a voltage level or as a current level.
            If (bLevelV = True) Then
                sVisaCommand = ":VOLT " & sLevel & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":CURR " & sLevel & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            ' Sends the time and then the sample count, separated by a comma. The error queue is
            ' not polled here, so an error from this command stays queued and is reported by the
            ' next poll.
            sVisaCommand = ":APER " & sMeasurementTime & ", " & sSamples & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status, False)
            End If

            If (bACL = True) Then
                sVisaCommand = ":AMPL:ALC ON" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":AMPL:ALC 0" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            If (bDCIISO = True) Then
                sVisaCommand = ":OUTP:DC:ISOL:LEV:AUTO ON" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            Else
                sVisaCommand = ":OUTP:DC:ISOL:LEV:AUTO OFF" & vbLf
                If (sVisaCommand <> "") Then
                    Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                    CheckStatus(m_DMMvi, sVisaCommand, status)
                End If
            End If

            ' Extra commands go after the fixed setup and before the trigger, so they can override
            ' earlier settings. A failure returns before any measurement is triggered.
            Dim iErrorCode As ErrorCode = SendSCript(sSCPI)
            If (iErrorCode <> ErrorCode.None) Then
                Return iErrorCode
            End If

            ' The meter is armed first and then given the bus trigger, and the reading lands in
            ' the data buffer set up above.
            sVisaCommand = ":INIT:IMM" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If
            sVisaCommand = ":TRIG:IMM" & vbLf
            If (sVisaCommand <> "") Then
                Dim status As Integer = visa32.viPrintf(m_DMMvi, sVisaCommand)
                CheckStatus(m_DMMvi, sVisaCommand, status)
            End If

            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Reconfigures and triggers the meter on every call, waits iDelay milliseconds, reads the data
    ''' buffer and parses the reply.
    ''' </summary>
    Public Function QueryMeasurement(ByVal sMeasurement As String, ByVal sRange As String, ByVal sFrequency As String, ByVal sLevel As String, ByVal sDCR As String, ByVal sBias As String, ByVal sSamples As String, ByVal sMeasurementTime As String, ByVal sSCPI As String, ByVal bLevelV As Boolean, _
                                     ByVal bACL As Boolean, ByVal bDCIISO As Boolean, ByVal bVMon As Boolean, ByVal bIMon As Boolean, ByVal iDelay As Integer, _
                                     ByRef dMeasurement As Double, ByRef dMeasurement2 As Double) As ErrorCode

        Dim kMaxSize As Integer = 2000
        Dim sRead(0 To kMaxSize) As Byte
        Dim sData As String
        Dim i As Integer
        Dim k As Integer
        Dim m As Double
        Dim sArray() As String
        Dim sVisaCommand As String

        Try

            Dim iErrorCode As ErrorCode = SetMeasurement(sMeasurement, sRange, sFrequency, sLevel, sDCR, sBias, sSamples, sMeasurementTime, bLevelV, bACL, bDCIISO, bVMon, bIMon, sSCPI)
            If (iErrorCode <> ErrorCode.None) Then
                Return iErrorCode
            End If

            MillisecondDelay(iDelay)

            Dim iStatus As Integer
            sVisaCommand = ":MEM:READ? DBUF" & vbLf
            iStatus = visa32.viPrintf(m_DMMvi, sVisaCommand)
            CheckStatus(m_DMMvi, sVisaCommand, iStatus, False)
            ' Clears 2000 of the 2001 buffer bytes, and up to 2000 bytes are then read.
            Call Array.Clear(sRead, 0, kMaxSize)
            iStatus = visa32.viScanf(m_DMMvi, "%#y", kMaxSize, sRead)
            CheckStatus(m_DMMvi, sVisaCommand, iStatus, True)
            sData = System.Text.Encoding.Default.GetString(sRead).TrimEnd(ControlChars.NullChar, ControlChars.Lf, ControlChars.Cr)
            If (sData <> "") Then
                ' Keeps at most the first 1999 characters of the decoded reply.
                sData = sData.Substring(0, Math.Min(sData.Length, kMaxSize - 1))

                ' Val returns 0 for non-numeric text, so such a sample count takes the
                ' single-reading branch.
                If (Val(sSamples) > 1) Then
                    sArray = sData.Split(CChar(","))
                    m = 0.0
                    k = 0
                    ' The buffer holds one reading, so only its primary field 0 is used. If that
                    ' field is empty, k stays 0 and 0/0 gives NaN. dMeasurement2 is not changed
                    ' in this branch.
                    For i = 0 To 0
                        If (sArray(i) <> "") Then
                            m = m + Double.Parse(sArray(i), System.Globalization.CultureInfo.InvariantCulture)
                            k = k + 1
                        End If
                    Next
                    dMeasurement = m / k
                Else
                    ' A single reading returns the first two comma-separated fields as the primary
                    ' and secondary values.
                    sArray = sData.Split(CChar(","))
                    dMeasurement = Double.Parse(sArray(0), System.Globalization.CultureInfo.InvariantCulture)
                    dMeasurement2 = Double.Parse(sArray(1), System.Globalization.CultureInfo.InvariantCulture)
                End If
            Else
                Return ErrorCode.Overload
            End If

            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Blocks the calling thread. It is used for the 5-second waits after *RST and for the caller's
    ''' settling delay.
    ''' </summary>
    Private Sub MillisecondDelay(ByVal iDelay As Integer)
        System.Threading.Thread.Sleep(iDelay)
    End Sub

    ''' <summary>
    ''' Splits the text on "|" and sends each part as its own command with an LF, polling errors
    ''' after each one. For example, "A|B" sends A and then B. An empty string sends nothing, and
    ''' the first rejected part stops the remaining ones.
    ''' </summary>
    Private Function SendSCript(ByVal sScript As String) As ErrorCode

        Try

            If (sScript <> "") Then
                Dim iStatus As Integer
                For Each sLine As String In sScript.Split(CChar("|"))
                    iStatus = visa32.viPrintf(m_DMMvi, sLine & vbLf)
                    CheckStatus(m_DMMvi, sLine, iStatus)
                Next
            End If

            Return ErrorCode.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCode.Exception
        End Try

    End Function

    ''' <summary>
    ''' Every message gets the same prefix. The Exception case adds the stored exception's message
    ''' and stack trace, and if building the text throws, for example when no exception has been
    ''' stored yet, that exception's message is returned instead.
    ''' </summary>
    Public Function ErrorString(ByVal iErrorCode As ErrorCode) As String

        Dim s As String = ""

        Try
            Select Case iErrorCode
                Case ErrorCode.Command : s = "Command Error"
                Case ErrorCode.Exception : s = m_Exception.Message & vbCrLf & m_Exception.StackTrace
                Case ErrorCode.Init : s = "Initialization Error"
                Case ErrorCode.Instrument : s = "Not a Keysight or Agilent E4980AL"
                Case ErrorCode.None : s = "No Error"
                Case ErrorCode.Open : s = "Unable to open COM port"
                Case ErrorCode.Overload : s = "The measurement is out of range"
                Case ErrorCode.Port : s = "Invalid COM port"
                Case ErrorCode.Syntax : s = "Invalid command syntax"
                Case ErrorCode.Timeout : s = "Communication Timeout"
                Case ErrorCode.Unknown : s = "No measurement data"
                Case Else : s = "Unknown Error Code: " & iErrorCode.ToString()
            End Select
            Return "Keysight E4980AL Error: " & s
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

End Module
