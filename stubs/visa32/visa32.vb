' Stand-in for the VISA runtime's visa32 declarations (namespace Visatype_Renamed), with the called
' functions and constants only. Behind it stand plain instruments on this machine: the DSO1022A
' oscilloscope and the E4980AL LCR meter (USB, by vendor and product id) and the N9938A and FSH4
' spectrum analysers (LAN, on a loopback address). Each answers *IDN?, *OPC?, SYST:ERR? and STAT:QUES?
' as a healthy instrument, keeps what the commands set, and answers its measurement and trace queries
' from those settings and from the signal or load that visa32.ini beside this library names.
Namespace Visatype_Renamed
    ''' <summary>
    ''' Imitates the VISA runtime's calls in memory. Each session number maps to an Instrument
    ''' record, which viOpen picks from the resource string. viPrintf splits the written text into
    ''' SCPI messages: it stores set commands under their short-form header and turns a query into a
    ''' single pending reply. The viScanf overloads and viRead hand that reply out once, through
    ''' TakeReply. Replies are computed from the stored settings and from values in a visa32.ini
    ''' file beside the assembly, with fixed defaults for names the file lacks.
    ''' </summary>
    Public Module visa32
        Public Const VI_SUCCESS As Integer = 0
        Public Const VI_NULL As Integer = 0
        Public Const VI_ATTR_TMO_VALUE As Integer = &H3FFF001A
        Private Const VI_ERROR_INV_OBJECT As Integer = &HBFFF000E
        Private Const VI_ERROR_RSRC_NFOUND As Integer = &HBFFF0011
        Private Const VI_ERROR_TMO As Integer = &HBFFF0015

        Private ReadOnly m_Sessions As New Dictionary(Of Integer, Instrument)
        Private m_iNextSession As Integer = 1

        Private Class Instrument
            Public Model As String = ""
            Public Serial As String = ""
            Public ReadOnly Settings As New Dictionary(Of String, String)
            Public Reply As Byte() = Nothing
        End Class

        Public Function viOpenDefaultRM(ByRef sesn As Integer) As Integer
            SyncLock m_Sessions
                sesn = m_iNextSession
                m_iNextSession += 1
                m_Sessions(sesn) = New Instrument
            End SyncLock
            Return VI_SUCCESS
        End Function

        'USB0::<vid>::<pid>::<serial>::0::INSTR, TCPIP0::<address>::inst0::INSTR or TCPIP::<address>::INSTR
        Public Function viOpen(ByVal sesn As Integer, ByVal rsrcName As String, ByVal accessMode As Integer, ByVal timeout As Integer, ByRef vi As Integer) As Integer
            ' accessMode and timeout are ignored in this stub. Real viOpen uses them when an
            ' exclusive lock is requested.
            Dim saParts As String() = rsrcName.Split(New String() {"::"}, StringSplitOptions.None)
            Dim oInstrument As New Instrument
            vi = 0
            If Not m_Sessions.ContainsKey(sesn) Then Return VI_ERROR_INV_OBJECT
            If saParts.Length >= 5 AndAlso saParts(0).StartsWith("USB") Then
                Select Case (saParts(1) & "::" & saParts(2)).ToLower
                    Case "0x0957::0x0588"
                        oInstrument.Model = "DSO1022A"
                    Case "0x2a8d::0x2f01"
                        oInstrument.Model = "E4980AL"
                End Select
                oInstrument.Serial = saParts(3)
            ElseIf saParts.Length >= 3 AndAlso saParts(0).StartsWith("TCPIP") AndAlso IsThisMachine(saParts(1)) Then
                oInstrument.Model = If(saParts(2).ToLower = "inst0", "N9938A", "FSH4")
                oInstrument.Serial = If(oInstrument.Model = "N9938A", "MY12345678", "101234/001-1234567")
            End If
            If oInstrument.Model = "" OrElse oInstrument.Serial = "" Then Return VI_ERROR_RSRC_NFOUND
            SyncLock m_Sessions
                vi = m_iNextSession
                m_iNextSession += 1
                m_Sessions(vi) = oInstrument
            End SyncLock
            Return VI_SUCCESS
        End Function

        'The stand-in instruments are on this machine only
        Private Function IsThisMachine(ByVal sAddress As String) As Boolean
            Dim ipAddress As Net.IPAddress = Nothing
            If sAddress.ToLower = "localhost" Then Return True
            Return Net.IPAddress.TryParse(sAddress, ipAddress) AndAlso Net.IPAddress.IsLoopback(ipAddress)
        End Function

        ''' <summary>
        ''' Closing the default resource manager session here removes only its own entry. Real VISA
        ''' also closes every session opened through it.
        ''' </summary>
        Public Function viClose(ByVal vi As Integer) As Integer
            SyncLock m_Sessions
                If Not m_Sessions.Remove(vi) Then Return VI_ERROR_INV_OBJECT
            End SyncLock
            Return VI_SUCCESS
        End Function

        Public Function viClear(ByVal vi As Integer) As Integer
            If Not m_Sessions.ContainsKey(vi) Then Return VI_ERROR_INV_OBJECT
            m_Sessions(vi).Reply = Nothing
            Return VI_SUCCESS
        End Function

        ''' <summary>
        ''' The value is only stored under an ATTR key. Setting VI_ATTR_TMO_VALUE changes no read
        ''' here, unlike VISA, where it sets how long I/O waits.
        ''' </summary>
        Public Function viSetAttribute(ByVal vi As Integer, ByVal attrName As Integer, ByVal attrValue As Integer) As Integer
            If Not m_Sessions.ContainsKey(vi) Then Return VI_ERROR_INV_OBJECT
            m_Sessions(vi).Settings("ATTR" & attrName) = attrValue.ToString
            Return VI_SUCCESS
        End Function

        ''' <summary>
        ''' mode is ignored and nothing changes. The real call asserts or deasserts the remote
        ''' enable state as mode asks.
        ''' </summary>
        Public Function viGpibControlREN(ByVal vi As Integer, ByVal mode As Integer) As Integer
            If Not m_Sessions.ContainsKey(vi) Then Return VI_ERROR_INV_OBJECT
            Return VI_SUCCESS
        End Function

        ''' <summary>
        ''' Only four status codes get text in this stub, and any other gets the generic message.
        ''' Real VISA describes each of its status codes.
        ''' </summary>
        Public Function viStatusDesc(ByVal vi As Integer, ByVal status As Integer, ByVal desc As StringBuilder) As Integer
            Select Case status
                Case VI_SUCCESS
                    desc.Append("Operation completed successfully.")
                Case VI_ERROR_INV_OBJECT
                    desc.Append("The given session or object reference is invalid.")
                Case VI_ERROR_RSRC_NFOUND
                    desc.Append("Insufficient location information or resource not present in the system.")
                Case VI_ERROR_TMO
                    desc.Append("Timeout expired before operation completed.")
                Case Else
                    desc.Append("Unknown status code " & status)
            End Select
            Return VI_SUCCESS
        End Function

        'One or more program messages, each ended by a line feed
        Public Function viPrintf(ByVal vi As Integer, ByVal writeFmt As String) As Integer
            ' The format string is not interpreted: there are no % conversions and no backslash
            ' escapes, unlike real viPrintf. Messages must therefore be separated by actual
            ' line-feed characters. A later query in the same call replaces any reply not yet
            ' read.
            If Not m_Sessions.ContainsKey(vi) Then Return VI_ERROR_INV_OBJECT
            Dim oInstrument As Instrument = m_Sessions(vi)
            For Each sMessage As String In writeFmt.Split(ControlChars.Lf)
                sMessage = sMessage.Trim
                If sMessage = "" Then Continue For
                Dim iSpace As Integer = sMessage.IndexOf(" "c)
                Dim sHeader As String = ShortForm(If(iSpace < 0, sMessage, sMessage.Substring(0, iSpace)))
                Dim sValue As String = If(iSpace < 0, "", sMessage.Substring(iSpace + 1).Trim)
                If sHeader.EndsWith("?") Then
                    oInstrument.Reply = Answer(oInstrument, sHeader, sValue)
                ElseIf sHeader = "*RST" Then
                    oInstrument.Settings.Clear()
                ElseIf sHeader <> "*CLS" Then
                    oInstrument.Settings(sHeader) = sValue
                End If
            Next
            Return VI_SUCCESS
        End Function

        '%#y: the reply's bytes, as many as count and the buffer allow; count gets the number read
        Public Function viScanf(ByVal vi As Integer, ByVal readFmt As String, ByRef count As Integer, ByVal buf As Byte()) As Integer
            ' readFmt is ignored. Bytes of the reply beyond count are discarded rather than left
            ' for the next read, as they would be in VISA.
            Dim baReply As Byte() = Nothing
            Dim iStatus As Integer = TakeReply(vi, baReply)
            If iStatus <> VI_SUCCESS Then Return iStatus
            count = Math.Min(Math.Min(count, buf.Length), baReply.Length)
            Array.Copy(baReply, buf, count)
            Return VI_SUCCESS
        End Function

        '%lf: the reply as a number
        Public Function viScanf(ByVal vi As Integer, ByVal readFmt As String, ByRef value As Double) As Integer
            Dim baReply As Byte() = Nothing
            Dim iStatus As Integer = TakeReply(vi, baReply)
            If iStatus <> VI_SUCCESS Then Return iStatus
            value = Double.Parse(Encoding.ASCII.GetString(baReply).Trim, Globalization.CultureInfo.InvariantCulture)
            Return VI_SUCCESS
        End Function

        '%<n>t: the reply as text, up to n characters
        Public Function viScanf(ByVal vi As Integer, ByVal readFmt As String, ByVal value As StringBuilder) As Integer
            Dim baReply As Byte() = Nothing
            Dim iStatus As Integer = TakeReply(vi, baReply)
            If iStatus <> VI_SUCCESS Then Return iStatus
            Dim iWidth As Integer = CInt(Val(readFmt.Substring(1)))
            Dim sReply As String = Encoding.ASCII.GetString(baReply)
            value.Append(If(iWidth > 0 AndAlso sReply.Length > iWidth, sReply.Substring(0, iWidth), sReply))
            Return VI_SUCCESS
        End Function

        ''' <summary>
        ''' When count is smaller than the reply, this stub returns VI_SUCCESS and drops the rest.
        ''' Real viRead returns a max-count success code and keeps the remaining bytes for the next
        ''' read.
        ''' </summary>
        Public Function viRead(ByVal vi As Integer, ByVal buf As Byte(), ByVal count As Integer, ByRef retCount As Integer) As Integer
            Dim baReply As Byte() = Nothing
            retCount = 0
            Dim iStatus As Integer = TakeReply(vi, baReply)
            If iStatus <> VI_SUCCESS Then Return iStatus
            retCount = Math.Min(Math.Min(count, buf.Length), baReply.Length)
            Array.Copy(baReply, buf, retCount)
            Return VI_SUCCESS
        End Function

        'Nothing asked, nothing to read: the read times out
        Private Function TakeReply(ByVal vi As Integer, ByRef baReply As Byte()) As Integer
            ' With no pending reply, this returns the timeout status at once instead of waiting
            ' the session's timeout as a real read does.
            If Not m_Sessions.ContainsKey(vi) Then Return VI_ERROR_INV_OBJECT
            baReply = m_Sessions(vi).Reply
            m_Sessions(vi).Reply = Nothing
            If baReply Is Nothing Then Return VI_ERROR_TMO
            Return VI_SUCCESS
        End Function

        'SCPI's short form of a header: each keyword upper case, cut to four letters (three where the
        'fourth is a vowel), its number kept; the optional SENSe root left out
        Private Function ShortForm(ByVal sHeader As String) As String
            Dim saKeywords As String() = sHeader.TrimStart(":"c).Split(":"c)
            For i As Integer = 0 To saKeywords.Length - 1
                Dim sKeyword As String = saKeywords(i)
                Dim sShort As String = ""
                For Each c As Char In sKeyword
                    If Char.IsUpper(c) OrElse Char.IsDigit(c) OrElse c = "*"c OrElse c = "?"c Then sShort &= c
                Next
                If sShort.TrimEnd("?"c) = "" Then sShort = sKeyword
                sShort = sShort.ToUpper
                Dim sTail As String = ""
                Do While sShort.Length > 0 AndAlso (Char.IsDigit(sShort(sShort.Length - 1)) OrElse sShort.EndsWith("?"))
                    sTail = sShort.Substring(sShort.Length - 1) & sTail
                    sShort = sShort.Substring(0, sShort.Length - 1)
                Loop
                If sShort.Length > 4 AndAlso Not sShort.StartsWith("*") Then
                    sShort = If("AEIOU".Contains(sShort(3)), sShort.Substring(0, 3), sShort.Substring(0, 4))
                End If
                saKeywords(i) = sShort & sTail
            Next
            sHeader = String.Join(":", saKeywords)
            If sHeader.StartsWith("SENS:") Then sHeader = sHeader.Substring(5)
            Return sHeader
        End Function

        Private Function Text(ByVal sReply As String) As Byte()
            Return Encoding.ASCII.GetBytes(sReply & ControlChars.Lf)
        End Function

        Private Function Number(ByVal dValue As Double) As String
            Return dValue.ToString("E6", Globalization.CultureInfo.InvariantCulture)
        End Function

        'A setting as a number, its default where it was never set
        Private Function Setting(ByVal oInstrument As Instrument, ByVal sHeader As String, ByVal dDefault As Double) As Double
            If Not oInstrument.Settings.ContainsKey(sHeader) Then Return dDefault
            Dim sValue As String = oInstrument.Settings(sHeader).Split(","c)(0).Trim
            Dim dValue As Double
            If Double.TryParse(sValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValue) Then Return dValue
            Return dDefault
        End Function

        Private Function Answer(ByVal oInstrument As Instrument, ByVal sHeader As String, ByVal sValue As String) As Byte()
            Select Case sHeader
                Case "*IDN?"
                    Select Case oInstrument.Model
                        Case "DSO1022A"
                            Return Text("Agilent Technologies,DSO1022A," & oInstrument.Serial & ",00.04.05")
                        Case "E4980AL"
                            Return Text("Keysight Technologies,E4980AL," & oInstrument.Serial & ",A.02.11")
                        Case "N9938A"
                            Return Text("Keysight Technologies,N9938A," & oInstrument.Serial & ",A.10.17")
                        Case Else
                            Return Text("Rohde&Schwarz,FSH4," & oInstrument.Serial & ",2.30")
                    End Select
                Case "*OPC?"
                    Return Text("1")
                Case "SYST:ERR?"
                    Return Text("+0,""No error""")
                Case "STAT:QUES?"
                    Return Text("0")
            End Select
            Select Case oInstrument.Model
                Case "DSO1022A"
                    If sHeader.StartsWith("MEAS:") Then Return Text(Number(ScopeMeasurement(oInstrument, sHeader.Substring(5).TrimEnd("?"c))))
                    If sHeader = "WAV:DATA?" Then Return ScopeWaveform(oInstrument)
                    If sHeader = "WAV:POIN?" Then Return Text(CInt(Setting(oInstrument, "WAV:POIN", 600)).ToString)
                Case "E4980AL"
                    If sHeader = "MEM:READ?" Then Return LcrReadings(oInstrument)
                Case "N9938A"
                    If sHeader = "CALC:MEAS:DATA?" Then Return Block(New Single() {CSng(ChannelPower(oInstrument))})
                    If sHeader = "TRAC1:DATA?" Then Return Block(Trace(oInstrument))
                Case "FSH4"
                    If sHeader = "CALC:MARK1:FUNC:POW:RES?" Then Return Text(ChannelPower(oInstrument).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
                    If sHeader = "TRAC:DATA?" Then Return Block(Trace(oInstrument))
            End Select
            'Any other query reads back what was set under that header
            Dim sSet As String = sHeader.TrimEnd("?"c)
            Return Text(If(oInstrument.Settings.ContainsKey(sSet), oInstrument.Settings(sSet), "0"))
        End Function

        Private Function Signal(ByVal sName As String, ByVal dDefault As Double) As Double
            Dim sFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Instrument).Assembly.CodeBase).LocalPath), "visa32.ini")
            If IO.File.Exists(sFile) Then
                For Each sLine As String In IO.File.ReadAllLines(sFile)
                    Dim saPair As String() = sLine.Split("="c)
                    If saPair.Length = 2 AndAlso saPair(0).Trim = sName Then
                        Return Double.Parse(saPair(1).Trim, Globalization.CultureInfo.InvariantCulture)
                    End If
                Next
            End If
            Return dDefault
        End Function

        'The scope's channel sees the sine of visa32.ini, inverted where the channel is set so
        Private Function ScopeVoltage(ByVal oInstrument As Instrument, ByVal dTime As Double) As Double
            Dim sChannel As String = If(oInstrument.Settings.ContainsKey("WAV:SOUR"), oInstrument.Settings("WAV:SOUR").ToUpper, "CHAN1")
            Dim dVolts As Double = Signal("Scope.Offset", 0) + Signal("Scope.Amplitude", 1) * Math.Sin(2 * Math.PI * Signal("Scope.Frequency", 1000) * dTime)
            If oInstrument.Settings.ContainsKey(sChannel & ":INV") AndAlso oInstrument.Settings(sChannel & ":INV").ToUpper = "ON" Then dVolts = -dVolts
            Return dVolts
        End Function

        'The voltage measurements are of the points on the screen, as the scope's own are
        Private Function ScopeMeasurement(ByVal oInstrument As Instrument, ByVal sMeasurement As String) As Double
            Dim daVolts As Double() = ScreenVolts(oInstrument)
            Dim dFrequency As Double = Signal("Scope.Frequency", 1000)
            Select Case sMeasurement
                Case "VRMS"
                    Return Math.Sqrt(daVolts.Average(Function(v) v * v))
                Case "FREQ"
                    Return dFrequency
                Case "PER"
                    Return 1 / dFrequency
                Case "VAV"
                    Return daVolts.Average()
                Case "VPP", "VAMP"
                    Return daVolts.Max() - daVolts.Min()
                Case "VMAX"
                    Return daVolts.Max()
                Case "VMIN"
                    Return daVolts.Min()
                Case "PWID", "NWID"
                    Return 1 / (2 * dFrequency)
                Case "PDUT", "NDUT"
                    Return 50
                Case Else
                    Return 0
            End Select
        End Function

        'The channel's voltage at each point across ten divisions of the time base, as far as the
        'screen reaches (bytes 0 to 255, centre 100, 25 counts a division)
        Private Function ScreenVolts(ByVal oInstrument As Instrument) As Double()
            Dim sChannel As String = If(oInstrument.Settings.ContainsKey("WAV:SOUR"), oInstrument.Settings("WAV:SOUR").ToUpper, "CHAN1")
            Dim iPoints As Integer = CInt(Setting(oInstrument, "WAV:POIN", 600))
            Dim dScale As Double = Setting(oInstrument, sChannel & ":SCAL", 1)
            Dim dChannelOffset As Double = Setting(oInstrument, sChannel & ":OFFS", 0)
            Dim dTimeScale As Double = Setting(oInstrument, "TIM:MAIN:SCAL", 0.001)
            Dim dTimeOffset As Double = Setting(oInstrument, "TIM:MAIN:OFFS", 0)
            Dim daVolts(iPoints - 1) As Double
            For i As Integer = 0 To iPoints - 1
                Dim dTime As Double = dTimeOffset + (i - iPoints / 2) * 10 * dTimeScale / iPoints
                daVolts(i) = Math.Max(-155 * dScale / 25, Math.Min(100 * dScale / 25, ScopeVoltage(oInstrument, dTime) + dChannelOffset)) - dChannelOffset
            Next
            Return daVolts
        End Function

        'The points on the screen as bytes
        Private Function ScopeWaveform(ByVal oInstrument As Instrument) As Byte()
            Dim sChannel As String = If(oInstrument.Settings.ContainsKey("WAV:SOUR"), oInstrument.Settings("WAV:SOUR").ToUpper, "CHAN1")
            Dim iPoints As Integer = CInt(Setting(oInstrument, "WAV:POIN", 600))
            Dim dScale As Double = Setting(oInstrument, sChannel & ":SCAL", 1)
            Dim dChannelOffset As Double = Setting(oInstrument, sChannel & ":OFFS", 0)
            Dim daVolts As Double() = ScreenVolts(oInstrument)
            Dim baData(iPoints - 1) As Byte
            For i As Integer = 0 To iPoints - 1
                Dim dCounts As Double = 100 - (daVolts(i) + dChannelOffset) / dScale * 25
                baData(i) = CByte(Math.Max(0, Math.Min(255, Math.Round(dCounts))))
            Next
            Dim sLength As String = iPoints.ToString("00000000")
            Dim baHeader As Byte() = Encoding.ASCII.GetBytes("#8" & sLength)
            Return baHeader.Concat(baData).Concat(New Byte() {10}).ToArray()
        End Function

        'The load of visa32.ini at the set test frequency, in the set measurement function
        Private Function LcrReadings(ByVal oInstrument As Instrument) As Byte()
            Dim dOmega As Double = 2 * Math.PI * Setting(oInstrument, "FREQ", 1000)
            Dim dR As Double = Signal("Lcr.Resistance", 1000)
            Dim dC As Double = Signal("Lcr.Capacitance", 0)
            Dim dL As Double = Signal("Lcr.Inductance", 0)
            Dim z As New Numerics.Complex(dR, dOmega * dL - If(dC > 0, 1 / (dOmega * dC), 0))
            Dim y As Numerics.Complex = 1 / z
            Dim sFunction As String = If(oInstrument.Settings.ContainsKey("FUNC:IMP"), oInstrument.Settings("FUNC:IMP").ToUpper, "CPD")
            Dim dPrimary, dSecondary As Double
            Select Case sFunction.Substring(0, 2)
                Case "CP"
                    dPrimary = y.Imaginary / dOmega
                Case "CS"
                    dPrimary = -1 / (dOmega * z.Imaginary)
                Case "LP"
                    dPrimary = -1 / (dOmega * y.Imaginary)
                Case "LS"
                    dPrimary = z.Imaginary / dOmega
                Case "RX"
                    dPrimary = z.Real
                Case "ZT"
                    dPrimary = z.Magnitude
                Case "GB"
                    dPrimary = y.Real
                Case "YT"
                    dPrimary = y.Magnitude
            End Select
            Dim bParallel As Boolean = sFunction.StartsWith("CP") OrElse sFunction.StartsWith("LP")
            Select Case If(sFunction.Length > 2, sFunction.Substring(2), sFunction)
                Case "RX"
                    dSecondary = z.Imaginary
                Case "GB"
                    dSecondary = y.Imaginary
                Case "D"
                    dSecondary = If(bParallel, Math.Abs(y.Real / y.Imaginary), Math.Abs(z.Real / z.Imaginary))
                Case "Q"
                    dSecondary = If(bParallel, Math.Abs(y.Imaginary / y.Real), Math.Abs(z.Imaginary / z.Real))
                Case "G"
                    dSecondary = y.Real
                Case "RP"
                    dSecondary = 1 / y.Real
                Case "RS", "RD"
                    dSecondary = z.Real
            End Select
            If sFunction.StartsWith("ZT") OrElse sFunction.StartsWith("YT") Then
                dSecondary = If(sFunction.StartsWith("Y"), y.Phase, z.Phase) * If(sFunction.EndsWith("D"), 180 / Math.PI, 1)
            End If
            Dim iSamples As Integer = 1
            If oInstrument.Settings.ContainsKey("APER") AndAlso oInstrument.Settings("APER").Contains(",") Then
                iSamples = Math.Max(1, CInt(Val(oInstrument.Settings("APER").Split(","c)(1))))
            End If
            Dim saFields As New List(Of String)
            For i As Integer = 1 To iSamples
                saFields.Add(Number(dPrimary))
                saFields.Add(Number(dSecondary))
                saFields.Add("+0")
            Next
            Return Text(String.Join(",", saFields))
        End Function

        'The carrier's power where it lies inside the set span, else the noise floor
        Private Function ChannelPower(ByVal oInstrument As Instrument) As Double
            Dim dCarrier As Double = Signal("Rf.Frequency", 1000000000.0)
            If dCarrier >= Setting(oInstrument, "FREQ:STAR", 0) AndAlso dCarrier <= Setting(oInstrument, "FREQ:STOP", 6000000000.0) Then
                Return Signal("Rf.Power", -30)
            End If
            Return Signal("Rf.NoiseFloor", -100)
        End Function

        Private Function Trace(ByVal oInstrument As Instrument) As Single()
            Dim iPoints As Integer = CInt(Setting(oInstrument, "SWE:POIN", 1000))
            Dim dStart As Double = Setting(oInstrument, "FREQ:STAR", 0)
            Dim dStop As Double = Setting(oInstrument, "FREQ:STOP", 6000000000.0)
            Dim dCarrier As Double = Signal("Rf.Frequency", 1000000000.0)
            Dim dWidth As Double = Math.Max(Signal("Rf.Bandwidth", 1000000.0), (dStop - dStart) / Math.Max(1, iPoints - 1))
            Dim faTrace(iPoints - 1) As Single
            For i As Integer = 0 To iPoints - 1
                Dim dFrequency As Double = dStart + i * (dStop - dStart) / Math.Max(1, iPoints - 1)
                faTrace(i) = CSng(If(Math.Abs(dFrequency - dCarrier) <= dWidth / 2, Signal("Rf.Power", -30), Signal("Rf.NoiseFloor", -100)))
            Next
            Return faTrace
        End Function

        'An IEEE 488.2 definite-length block of little-endian float32 values
        Private Function Block(ByVal faValues As Single()) As Byte()
            Dim baData As Byte() = faValues.SelectMany(Function(f) BitConverter.GetBytes(f)).ToArray()
            Dim sLength As String = baData.Length.ToString
            Return Encoding.ASCII.GetBytes("#" & sLength.Length & sLength).Concat(baData).Concat(New Byte() {10}).ToArray()
        End Function
    End Module
End Namespace
