''' <summary>
''' The RF spectrum analyser plug-in for the workstation's external-system slots: the Keysight N9938A
''' and the Rohde &amp; Schwarz FSH4 over LAN, reached through the N9938A and RSFSH4 modules, with the
''' contract of the other external-system plug-ins. The device chosen at Init picks the module.
''' </summary>
Public Class CyreRix

    ''' <summary>
    ''' Members take consecutive values from None = 0 upward and the methods return them as Integer,
    ''' so inserting a member renumbers every later code that ErrorMessage and callers match on.
    ''' </summary>
    Enum ErrorCodes As Integer
        None = 0
        Exception
        InvalidReadingType
        AlreadyInit
        NotInit
        Hardware
        NotSupported
        InvalidPort
        TimeOut
    End Enum

#Region "Measurement Settings Variables"
    ''' <summary>
    ''' The six-slot arrays in this region line up by index with the settings arrays below:
    ''' SelectionSettings(0) holds the average type and SelectionSettings(1) the comparison mode,
    ''' while blank names mark unused slots.
    ''' </summary>
    Public SelectionNames() As String = {"Average Type", "Comparison", "", "", "", ""}
    Public Selection0Values() As String = {"POW", "LOG", "VOLT"}
    Public Selection1Values() As String = {"Nominal", "Reference", "Waveform"}
    Public SelectionSettings() As String = {"", "", "", "", "", ""}

    ''' <summary>
    ''' TextSettings follows this order: 0 is the nominal level in dBm, 1 the start frequency in Hz,
    ''' 2 the stop frequency in Hz and 3 the reference level in dBm. Slot 4 is the three-part field
    ''' that Part splits on '|', and slot 5 is the command string passed through to the module.
    ''' </summary>
    Public TextNames() As String = {"Nominal", "Start Frequency", "Stop Frequency", "Reference Level", "Attenuation|Averages|RBW", "SCPI"}
    Public TextSettings() As String = {"", "", "", "", "", ""}

    ''' <summary>
    ''' BooleanSettings(0) to (2) go to the modules as external trigger, positive slope and preamp,
    ''' and the last three slots are never read in this class.
    ''' </summary>
    Public BooleanNames() As String = {"External Trigger", "Positive Slope", "Preamp", "", "", ""}
    Public BooleanSettings() As Boolean = {False, False, False, False, False, False}

    Public SelectionTooltips() As String = {"Sets the analyser's averaging type", "Sets the comparison method", "", "", "", ""}
    Public TextTooltips() As String = {"Enter the nominal channel power in dBm", "Enter the start frequency in Hz", "Enter the stop frequency in Hz", _
        "Enter the reference level in dBm", "Enter the Attenuation in dB (or AUTO) | Average Count | Resolution Bandwidth in Hz (or AUTO)", _
        "Enter SCPI commands separated by |"}
    Public BooleanTooltips() As String = {"Check to trigger the sweep externally", "Check to trigger on the rising edge", "Check to switch the preamplifier on", "", "", ""}

    Public ToleranceTooltips() As String = {"The amount above the Reference or Nominal Reading which determines the High Pass Limit.", _
                                            "The amount below the Reference or Nominal Reading which determines the Low Pass Limit."}
    ''' <summary>
    ''' Field initialisers run in declaration order, so Selection0Values and Selection1Values must
    ''' stay declared above this line, or indexing them here would throw while the class is
    ''' constructed.
    ''' </summary>
    Public SettingDefaults() As String = {Selection0Values(0), Selection1Values(0), "", "", "", ""}
    ''' <summary>
    ''' All defaults are strings, even the numbers, and the fifth entry also serves Part as the
    ''' fallback for each blank piece of the combined field.
    ''' </summary>
    Public TextDefaults() As String = {"0", "1000000", "100000000", "0", "AUTO|1|AUTO", ""}
    Public BooleanDefaults() As String = {"False", "False", "False", "False", "False", "False"}
    Public ToleranceDefaults() As String = {"0", "0"}
#End Region

#Region "Connection Tab Variables"
    Public ControlNames() As String = {"Model", "Port", "IP Address"}
    Public DeviceNumbers() As String = {"N9938A", "FSH4"}
    Public PortType() As String = {"None", "LAN"}
    Public MergeLimit As Integer = 9999
    Public ConnectionType As String = "RF"
    ''' <summary>
    ''' Readings and waveforms are flagged on, matching QueryReading and QueryWaveform below;
    ''' waveform readings and images are flagged off.
    ''' </summary>
    Public m_bSupportsReadings As Boolean = True
    Public m_bSupportsWaveforms As Boolean = True
    Public m_bSupportsWaveformReadings As Boolean = False
    Public m_bSupportsImages As Boolean = False
    Public m_bRequiresStimulus As Boolean = False
#End Region

    ''' <summary>
    ''' Every trace has this many points: QueryWaveform sizes its array to it and passes it to the
    ''' module, and GetWaveformLimits uses it for the X range and the value count.
    ''' </summary>
    Private Const TracePoints As Integer = 1000
    Private m_bInit As Boolean
    ''' <summary>
    ''' Set by Init and left unchanged until the next Init. It sends every hardware call to one
    ''' module and picks which module turns a Hardware code into text.
    ''' </summary>
    Private m_bFSH4 As Boolean
    ''' <summary>
    ''' Raw code from the latest module call; ErrorMessage reads it for ErrorCodes.Hardware, so any
    ''' later module call replaces the code it reports.
    ''' </summary>
    Private m_iHardwareError As Integer
    ''' <summary>
    ''' Holds the most recently caught exception for ErrorMessage and is never cleared.
    ''' </summary>
    Private m_Exception As Exception

    Public Function GetName() As String
        Return "N9938A"
    End Function

    'sDevice picks the model (N9938A or FSH4), sAddress is its IP address
    Public Function Init(ByVal sPort As String, ByVal sDevice As String, ByVal sAddress As String) As Integer
        Try
            ' A second Init without Close is refused, leaving the open module and m_bFSH4 as they
            ' were.
            If m_bInit Then Return ErrorCodes.AlreadyInit
            If sPort = "None" Then Return ErrorCodes.InvalidPort
            ' Only an exact match with DeviceNumbers(1) selects the RSFSH4 module; any other
            ' device string, blank included, falls to N9938A. The flag is set before the hardware
            ' call, so a Hardware error message is read from the module that failed.
            m_bFSH4 = (sDevice = DeviceNumbers(1))
            m_iHardwareError = If(m_bFSH4, RSFSH4.Init(sAddress), N9938A.Init(sAddress))
            ' m_bInit stays False after a hardware failure or an exception, so Init may be called
            ' again.
            If m_iHardwareError <> 0 Then Return ErrorCodes.Hardware
            m_bInit = True
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    Public Function Close() As Integer
        If Not m_bInit Then Return ErrorCodes.NotInit
        ' m_bInit is cleared even when the module reports an error, so a failed Close still
        ' permits a fresh Init.
        m_iHardwareError = If(m_bFSH4, RSFSH4.Close(), N9938A.Close())
        m_bInit = False
        Return If(m_iHardwareError = 0, ErrorCodes.None, ErrorCodes.Hardware)
    End Function

    Public Function Reset() As Integer
        If Not m_bInit Then Return ErrorCodes.NotInit
        m_iHardwareError = If(m_bFSH4, RSFSH4.Reset(), N9938A.Reset())
        Return If(m_iHardwareError = 0, ErrorCodes.None, ErrorCodes.Hardware)
    End Function

    Public Function GetSerialNumber(ByRef sSerialNumber As String) As Integer
        If Not m_bInit Then Return ErrorCodes.NotInit
        m_iHardwareError = If(m_bFSH4, RSFSH4.QuerySerialNumber(sSerialNumber), N9938A.QuerySerialNumber(sSerialNumber))
        Return If(m_iHardwareError = 0, ErrorCodes.None, ErrorCodes.Hardware)
    End Function

    Public Function GetVersion() As String
        Dim sVersion As String = ""
        ' When not initialised this returns an empty string, and a query error is kept only in
        ' m_iHardwareError, not in the return value.
        If m_bInit Then m_iHardwareError = If(m_bFSH4, RSFSH4.QueryVersion(sVersion), N9938A.QueryVersion(sVersion))
        Return sVersion
    End Function

    Function GetSelectionValues(ByVal iSelection As Integer) As String()
        Select Case iSelection
            Case 0
                Return Selection0Values
            Case 1
                Return Selection1Values
            Case Else
                ' Slots with no value list get a one-element array holding an empty string, so the
                ' result is never Nothing.
                Return New String() {""}
        End Select
    End Function

    Public Function SetConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Try
            ' Each copy takes exactly six elements, and a Nothing or shorter array throws. The
            ' copies run in turn, so earlier arrays may already be stored when a later one fails.
            Array.Copy(saSelections, SelectionSettings, 6)
            Array.Copy(saTexts, TextSettings, 6)
            Array.Copy(baBooleans, BooleanSettings, 6)
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.None
    End Function

    'The third text holds Attenuation|Averages|RBW
    Private Function Part(ByVal iPart As Integer) As String
        ' Blank pieces fall back to the default piece at the same position. For example "20||1000"
        ' gives Part(0) "20", Part(1) "1" from the default and Part(2) "1000", and an empty field
        ' gives "AUTO", "1", "AUTO". The default has three pieces, so only indexes 0 to 2 work.
        Dim saParts As String() = TextSettings(4).Split("|"c)
        If iPart < saParts.Length AndAlso saParts(iPart).Trim <> "" Then Return saParts(iPart).Trim
        Return TextDefaults(4).Split("|"c)(iPart)
    End Function

    'Channel power over the set span, in dBm
    Public Function QueryReading(ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double, ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String, ByVal iDelay As Integer) As Integer
        Try
            If Not m_bInit Then Return ErrorCodes.NotInit
            ' Only the first reading and its unit are set; the second and third outputs are left
            ' as the caller passed them.
            dReading = 0
            sUnits = "dBm"
            If m_bFSH4 Then
                ' Both modules take the same argument order: start, stop, reference level,
                ' attenuation, average type, average count and RBW. Then come the command string,
                ' an empty string, the delay and the two trigger flags, with the reading output
                ' and preamp last.
                m_iHardwareError = RSFSH4.QueryMeasurement(TextSettings(1), TextSettings(2), TextSettings(3), Part(0), SelectionSettings(0), Part(1), Part(2), TextSettings(5), "", iDelay, BooleanSettings(0), BooleanSettings(1), dReading, BooleanSettings(2))
            Else
                m_iHardwareError = N9938A.QueryMeasurement(TextSettings(1), TextSettings(2), TextSettings(3), Part(0), SelectionSettings(0), Part(1), Part(2), TextSettings(5), "", iDelay, BooleanSettings(0), BooleanSettings(1), dReading, BooleanSettings(2))
            End If
            Return If(m_iHardwareError = 0, ErrorCodes.None, ErrorCodes.Hardware)
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    'The trace over the set span, one value in dBm a point
    Public Function QueryWaveform(ByRef daWaveform() As Double, ByVal iDelay As Integer) As Integer
        Try
            If Not m_bInit Then Return ErrorCodes.NotInit
            ' The array is allocated here with TracePoints entries, so the module fills a buffer
            ' of the size it is told, and any array the caller passed is replaced.
            ReDim daWaveform(TracePoints - 1)
            If m_bFSH4 Then
                m_iHardwareError = RSFSH4.QueryWaveform(TextSettings(1), TextSettings(2), TextSettings(3), Part(0), SelectionSettings(0), Part(1), Part(2), TextSettings(5), "", iDelay, TracePoints, BooleanSettings(0), BooleanSettings(1), daWaveform, BooleanSettings(2))
            Else
                m_iHardwareError = N9938A.QueryWaveform(TextSettings(1), TextSettings(2), TextSettings(3), Part(0), SelectionSettings(0), Part(1), Part(2), TextSettings(5), "", iDelay, TracePoints, BooleanSettings(0), BooleanSettings(1), daWaveform, BooleanSettings(2))
            End If
            Return If(m_iHardwareError = 0, ErrorCodes.None, ErrorCodes.Hardware)
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    Public Sub GetWaveformLimits(ByRef dMaxX As Double, ByRef dMinX As Double, ByRef dMaxY As Double, ByRef dMinY As Double, _
                                 ByRef iWaveformValuesX As Integer, ByRef iWaveformValuesY As Integer, ByRef bWaveformOverTime As Boolean, _
                                 ByRef iVerticalDivisions As Integer, ByRef iHorizontalDivisions As Integer)
        dMaxX = TracePoints - 1
        dMinX = 0
        ' Val reads the leading number of the reference level and gives 0 for blank text. The Y
        ' range spans 100 dB below it, so "10" gives 10 down to -90 in ten divisions of 10 dB.
        dMaxY = Val(TextSettings(3))
        dMinY = dMaxY - 100
        ' No X values are sent: the trace carries Y values only, indexed from 0 to TracePoints -
        ' 1.
        iWaveformValuesX = 0
        iWaveformValuesY = TracePoints
        'The trace holds its values only, evenly spaced over the span: 013 draws it in order as a
        'waveform over time
        bWaveformOverTime = True
        iVerticalDivisions = 10
        iHorizontalDivisions = 10
    End Sub

    Public Sub GetWaveformUnits(ByRef sVerticalUnits As String, ByRef sHorizontalUnits As String, ByRef dVerticalMaxUnits As Double, ByRef dVerticalMinUnits As Double, _
                                ByRef dHorizontalMaxUnits As Double, ByRef dHorizontalMinUnits As Double)
        sVerticalUnits = "dBm"
        sHorizontalUnits = "Hz"
        dVerticalMaxUnits = Val(TextSettings(3))
        dVerticalMinUnits = dVerticalMaxUnits - 100
        ' The horizontal scale labels those same indices with the frequency span; with the
        ' defaults it runs from 1000000 to 100000000 Hz.
        dHorizontalMinUnits = Val(TextSettings(1))
        dHorizontalMaxUnits = Val(TextSettings(2))
    End Sub

    'Nominal: against the nominal text; Reference: against the reference readings
    Public Function CompareReading(ByVal dRefMinReading As Double, ByVal dRefMaxReading As Double, ByVal dTestReading As Double, _
                                   ByVal dNominal As Double, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, _
                                   ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, _
                                   ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        dDeviation = 0
        ' Nominal mode replaces both reference bounds with the nominal text and ignores bNoRef and
        ' bCompareMerge. For example, nominal -10 with tolerances +2 and -3 passes readings from
        ' -13 to -8.
        If SelectionSettings(1) = Selection1Values(0) Then
            dRefMinReading = Val(TextSettings(0))
            dRefMaxReading = dRefMinReading
        ElseIf bNoRef Then
            dDeviation = dNoRefTolerance
            Return ErrorCodes.None
        ElseIf Not bCompareMerge Then
            ' Without merged references the band collapses onto the minimum reading, so the
            ' dRefMaxReading that was passed is ignored.
            dRefMaxReading = dRefMinReading
        End If
        ' Deviation is the distance outside the band and stays 0 inside it. With a band of -13 to
        ' -8, a reading of -14 gives 1 and a reading of -7 also gives 1.
        If dTestReading < dRefMinReading - dNegativeTolerance Then dDeviation = dRefMinReading - dNegativeTolerance - dTestReading
        If dTestReading > dRefMaxReading + dPositiveTolerance Then dDeviation = dTestReading - (dRefMaxReading + dPositiveTolerance)
        Return ErrorCodes.None
    End Function

    'Waveform: the largest step of the trace outside the reference band, and the sum of the steps
    Public Function CompareWaveforms(ByVal baRefMinWaveform() As Double, ByVal baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double, _
                                     ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, _
                                     ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, ByRef dArea As Double, _
                                     ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        dDeviation = 0
        dArea = 0
        ' In Nominal or Reference mode waveforms are not compared, and the result is zero
        ' deviation and zero area.
        If SelectionSettings(1) <> Selection1Values(2) Then Return ErrorCodes.None
        If bNoRef Then
            dDeviation = dNoRefTolerance
            Return ErrorCodes.None
        End If
        ' Points are compared up to the shorter of the test and minimum arrays; with bCompareMerge
        ' the maximum array is indexed over the same range.
        For i As Integer = 0 To Math.Min(baTestWaveform.Length, baRefMinWaveform.Length) - 1
            Dim dMax As Double = If(bCompareMerge, baRefMaxWaveform(i), baRefMinWaveform(i)) + dPositiveTolerance
            ' This takes the larger of the shortfall below the lower limit and the excess above
            ' the upper limit, which is positive only outside the band. For example, min -20, max
            ' -15, tolerances +2 and -3 and test -24 give max(1, -11) = 1.
            Dim dStep As Double = Math.Max(baRefMinWaveform(i) - dNegativeTolerance - baTestWaveform(i), baTestWaveform(i) - dMax)
            If dStep > 0 Then
                ' Deviation keeps the worst single point, and area sums the steps of every point
                ' outside the band.
                dDeviation = Math.Max(dDeviation, dStep)
                dArea += dStep
            End If
        Next
        Return ErrorCodes.None
    End Function

    Public Function MergeReadings(ByRef dRefMinReading As Double, ByRef dRefMaxReading As Double, ByVal dTestReading As Double) As Integer
        ' Widens the stored band so it holds every reading merged into it; seeding it with values
        ' that are not real readings, such as 0, would stretch the band to include them.
        dRefMinReading = Math.Min(dRefMinReading, dTestReading)
        dRefMaxReading = Math.Max(dRefMaxReading, dTestReading)
        Return ErrorCodes.None
    End Function

    Public Function MergeWaveforms(ByRef baRefMinWaveform() As Double, ByRef baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double) As Integer
        ' The arrays are changed element by element in place over the shorter length, and extra
        ' reference points keep their values.
        For i As Integer = 0 To Math.Min(baTestWaveform.Length, baRefMinWaveform.Length) - 1
            baRefMinWaveform(i) = Math.Min(baRefMinWaveform(i), baTestWaveform(i))
            baRefMaxWaveform(i) = Math.Max(baRefMaxWaveform(i), baTestWaveform(i))
        Next
        Return ErrorCodes.None
    End Function

    Public Function ErrorMessage(ByVal iErrorCode As Integer) As String
        Select Case iErrorCode
            Case ErrorCodes.None
                Return "No Error"
            Case ErrorCodes.Exception
                ' Falls back to the plain text "Exception" when no exception has been caught yet.
                Return If(m_Exception Is Nothing, "Exception", m_Exception.Message)
            Case ErrorCodes.AlreadyInit
                Return "The analyser is already initialized"
            Case ErrorCodes.NotInit
                Return "The analyser is not initialized"
            Case ErrorCodes.Hardware
                ' Casts the stored raw code to the active module's own error type, so the text
                ' follows m_bFSH4 as it is when this is called.
                Return If(m_bFSH4, RSFSH4.ErrorString(CType(m_iHardwareError, RSFSH4.ErrorCode)), N9938A.ErrorString(CType(m_iHardwareError, N9938A.ErrorCode)))
            Case ErrorCodes.NotSupported
                Return "Not supported"
            Case ErrorCodes.InvalidPort
                Return "Invalid port"
            Case Else
                ' Codes with no case here, InvalidReadingType and TimeOut among them, come back as
                ' text with the number, e.g. "Unknown error 8" for TimeOut.
                Return "Unknown error " & iErrorCode
        End Select
    End Function
End Class
