Imports System.Drawing

''' <summary>
''' Adapts the LCRE4980AL hardware calls to the test station. The host reads the public arrays to
''' build six-slot selection, text and boolean settings, and passes the user's choices back through
''' SetConfiguration. It then calls Init, QueryReading, CompareReading and MergeReadings. Every
''' hardware call except GetVersion is gated by m_bInit, which only a successful Init sets and Close
''' clears, so Init must come first. Failures return an ErrorCodes value and store their detail in
''' m_HardwareError or m_Exception, which ErrorMessage later turns into text. The pin, component,
''' sequence, waveform and image entry points hold no options or do no work.
''' </summary>
Public Class SolriZo
    ''' <summary>
    ''' Every Integer result in this class is one of these values. ErrorMessage maps each value back
    ''' to text, and for Hardware and Exception it needs the detail stored by the call that failed.
    ''' </summary>
    Enum ErrorCodes
        None = 0
        Exception = 1
        InvalidReadingType = 2
        AlreadyInit = 3
        NotInit = 4
        Hardware = 5
        NotSupported = 6
        InvalidPort = 7
    End Enum

    ''' <summary>
    ''' The six entries line up by index with Selection0Values to Selection5Values,
    ''' SelectionTooltips, SettingDefaults and SelectionSettings. QueryReading and CompareReading
    ''' read the settings by that index, so one array must never be reordered without the others.
    ''' For example, index 2 is Frequency, whose list holds whole-number strings from 20 to 300000.
    ''' </summary>
    Public SelectionNames() As String = {"Measurement", "Range", "Frequency", "DCR Range", "Bias", "Comparison"}
    ''' <summary>
    ''' These codes are passed unchanged to the meter as the measurement type. QueryReading maps
    ''' each one to the units of its two readings, so a code added here also needs a case there.
    ''' </summary>
    Public Selection0Values() As String = {"CPD", "CPQ", "CPG", "CPRP", "CSD", "CSQ", "CSRS", "LPD", "LPQ", "LPG", "LPRP", "LPRD", "LSD", "LSQ", "LSRS", "LSRD", "RX", "ZTD", "ZTR", "GB", "YTD", "YTR"}
    Public Selection1Values() As String = {"AUTO", "1", "10", "100", "300", "1000", "3000", "10000", "30000"}
    Public Selection2Values() As String = {"20", "25", "30", "40", "50", "60", "80", "100", "120", "150", "200", "250", "300", "400", "500", "600", "800", "1000", "1200", "1500", "2000", "2500", "3000", "4000", "5000", "6000", "8000", "10000", "12000", "15000", "20000", "25000", "30000", "40000", "50000", "60000", "80000", "100000", "120000", "150000", "200000", "250000", "300000"}
    Public Selection3Values() As String = {"AUTO", "10", "100", "1000", "10000", "100000"}
    Public Selection4Values() As String = {"0", "1.5", "2"}
    ''' <summary>
    ''' CompareReading matches the chosen string exactly in its Select Case. Any other value leaves
    ''' dDeviation as the caller passed it.
    ''' </summary>
    Public Selection5Values() As String = {"Nominal", "Reference", "Nominal %", "Reference %"}
    ''' <summary>
    ''' SetConfiguration fills these; until then they hold empty strings. A QueryReading run after
    ''' Init but before configuration would fall to the no-units case and send empty settings to the
    ''' meter.
    ''' </summary>
    Public SelectionSettings() As String = {"", "", "", "", "", ""}
    ''' <summary>
    ''' Slot 0 (Nominal) feeds only CompareReading. QueryReading passes slots 1, 2, 3 and 5 to the
    ''' meter. Slot 4 has no name and is not read.
    ''' </summary>
    Public TextNames() As String = {"Nominal", "Level", "Samples", "Meas Time", "", "SCPI"}
    Public TextSettings() As String = {"", "", "", "", "", ""}
    ''' <summary>
    ''' Slot 4 (Level V) is the first boolean passed to the meter, ahead of ALC and DCI ISO. Slots 2
    ''' and 3 have no names but are still forwarded.
    ''' </summary>
    Public BooleanNames() As String = {"ALC", "DCI ISO", "", "", "Level V", ""}
    Public BooleanSettings() As Boolean = {False, False, False, False, False, False}
    Public SelectionTooltips() As String = {"Select the type of measurement to be made with the meter.", "Select the range in ohms Nominal the measurement.", "Select the frequency for the measurement.", "Select the DCR range for the measurement.", "Select the bias voltage for the measurement.", "Select the type of comparison."}
    Public TextTooltips() As String = {"Enter the nominal value for the measurement.", "Enter the level for the measurement (See Level V).", "Enter the number of samples to be averaged.", "Enter the measurement Time SHORT, MED or LONG", "", "Enter SCPI commands to be run right before measurement."}
    Public BooleanTooltips() As String = {"", "", "", "", "", ""}
    Public DeleteScansOnChange As Boolean = False
    Public ToleranceTooltips() As String = {"", ""}
    ''' <summary>
    ''' Each default appears in the matching value list (CPD in the measurement list, AUTO in the
    ''' range list, 1000 in the frequency list, and so on), so a changed list must keep its default
    ''' in it.
    ''' </summary>
    Public SettingDefaults() As String = {"CPD", "AUTO", "1000", "AUTO", "0", "Nominal"}
    ''' <summary>
    ''' MED is one of the three words the Meas Time tooltip accepts.
    ''' </summary>
    Public TextDefaults() As String = {"0", "1", "1", "MED", "", ""}
    ''' <summary>
    ''' These defaults are strings, unlike BooleanSettings. Only Level V starts True.
    ''' </summary>
    Public BooleanDefaults() As String = {"False", "False", "False", "False", "True", "False"}
    Public ToleranceDefaults() As String = {"0", "0"}

    ''' <summary>
    ''' Pin, component and sequence settings keep the same six-slot layout with no names or options.
    ''' Their Set methods store into these arrays, but nothing in this class reads them back.
    ''' </summary>
    Public PinSelectionNames() As String = {"", "", "", "", "", ""}
    Public PinSelection0Values() As String = {""}
    Public PinSelection1Values() As String = {""}
    Public PinSelection2Values() As String = {""}
    Public PinSelection3Values() As String = {""}
    Public PinSelection4Values() As String = {""}
    Public PinSelection5Values() As String = {""}
    Public PinSelectionSettings() As String = {"", "", "", "", "", ""}
    Public PinTextNames() As String = {"", "", "", "", "", ""}
    Public PinTextSettings() As String = {"", "", "", "", "", ""}
    Public PinBooleanNames() As String = {"", "", "", "", "", ""}
    Public PinBooleanSettings() As Boolean = {False, False, False, False, False, False}
    Public PinSelectionTooltips() As String = {"", "", "", "", "", ""}
    Public PinTextTooltips() As String = {"", "", "", "", "", ""}
    Public PinBooleanTooltips() As String = {"", "", "", "", "", ""}
    Public PinSettingDefaults() As String = {"", "", "", "", "", ""}
    Public PinTextDefaults() As String = {"", "", "", "", "", ""}
    Public PinBooleanDefaults() As String = {"False", "False", "False", "False", "False", "False"}
    Public PinDeleteScansOnChange As Boolean = False

    Public ComponentSelectionNames() As String = {"", "", "", "", "", ""}
    Public ComponentSelection0Values() As String = {""}
    Public ComponentSelection1Values() As String = {""}
    Public ComponentSelection2Values() As String = {""}
    Public ComponentSelection3Values() As String = {""}
    Public ComponentSelection4Values() As String = {""}
    Public ComponentSelection5Values() As String = {""}
    Public ComponentSelectionSettings() As String = {"", "", "", "", "", ""}
    Public ComponentTextNames() As String = {"", "", "", "", "", ""}
    Public ComponentTextSettings() As String = {"", "", "", "", "", ""}
    Public ComponentBooleanNames() As String = {"", "", "", "", "", ""}
    Public ComponentBooleanSettings() As Boolean = {False, False, False, False, False, False}
    Public ComponentSelectionTooltips() As String = {"", "", "", "", "", ""}
    Public ComponentTextTooltips() As String = {"", "", "", "", "", ""}
    Public ComponentBooleanTooltips() As String = {"", "", "", "", "", ""}
    Public ComponentSettingDefaults() As String = {"", "", "", "", "", ""}
    Public ComponentTextDefaults() As String = {"", "", "", "", "", ""}
    Public ComponentBooleanDefaults() As String = {"False", "False", "False", "False", "False", "False"}
    Public ComponentDeleteScansOnChange As Boolean = False

    Public SequenceSelectionNames() As String = {"", "", "", "", "", ""}
    Public SequenceSelection0Values() As String = {""}
    Public SequenceSelection1Values() As String = {""}
    Public SequenceSelection2Values() As String = {""}
    Public SequenceSelection3Values() As String = {""}
    Public SequenceSelection4Values() As String = {""}
    Public SequenceSelection5Values() As String = {""}
    Public SequenceSelectionSettings() As String = {"", "", "", "", "", ""}
    Public SequenceTextNames() As String = {"", "", "", "", "", ""}
    Public SequenceTextSettings() As String = {"", "", "", "", "", ""}
    Public SequenceBooleanNames() As String = {"", "", "", "", "", ""}
    Public SequenceBooleanSettings() As Boolean = {False, False, False, False, False, False}
    Public SequenceSelectionTooltips() As String = {"", "", "", "", "", ""}
    Public SequenceTextTooltips() As String = {"", "", "", "", "", ""}
    Public SequenceBooleanTooltips() As String = {"", "", "", "", "", ""}
    Public SequenceSettingDefaults() As String = {"", "", "", "", "", ""}
    Public SequenceTextDefaults() As String = {"", "", "", "", "", ""}
    Public SequenceBooleanDefaults() As String = {"False", "False", "False", "False", "False", "False"}
    Public SequenceDeleteScansOnChange As Boolean = False

    Public OnlyCompareMerges As Boolean = False
    Public NoDeleteComponentScans As Boolean = False
    Public MergeNoPrevious As Boolean = False
    Public MergeOnlyMin As Boolean = False

    ''' <summary>
    ''' The InvalidPort message in ErrorMessage also calls the device a DMM.
    ''' </summary>
    Public ConnectionType As String = "DMM"
    ''' <summary>
    ''' These label the connection fields. DeviceNumbers gives one USB identifier in the VID::PID
    ''' form the first label names, and PortType's None is the value Init refuses.
    ''' </summary>
    Public ControlNames() As String = {"USB VID PID", "Port", "Serial Number"}
    Public DeviceNumbers() As String = {"0x2A8D::0x2F01"}
    Public PortType() As String = {"None", "USB"}

    Public MergeLimit As Integer = 9999

    ''' <summary>
    ''' These hold the detail of the most recent failure. Each failing call overwrites them and
    ''' nothing clears them, so the host must ask ErrorMessage before the next failing call.
    ''' </summary>
    Private m_Exception As Exception
    Private m_HardwareError As LCRE4980AL.ErrorCode
    ''' <summary>
    ''' True only between a successful Init and the next Close or failed Close.
    ''' </summary>
    Private m_bInit As Boolean
    ''' <summary>
    ''' Only GetWaveformLimits writes these, resetting them to zero.
    ''' </summary>
    Private m_iWaveformValuesX As Integer = 1000
    Private m_iWaveformValuesY As Integer = 1000
    Private m_bWaveformOverTime As Boolean = True
    ''' <summary>
    ''' These tell the host which query kinds work. Only readings do, which matches QueryWaveform
    ''' and QueryImage answering NotSupported.
    ''' </summary>
    Public m_bSupportsReadings As Boolean = True
    Public m_bSupportsWaveforms As Boolean = False
    Public m_bSupportsWaveformReadings As Boolean = False
    Public m_bSupportsImages As Boolean = False
    Public m_bRequiresStimulus As Boolean = False
    ''' <summary>
    ''' Returns the same name as the hardware module this class calls.
    ''' </summary>
    Function GetName() As String
        Try

            Return "LCRE4980AL"

        Catch ex As Exception

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Fixed at one, matching the single entry in DeviceNumbers.
    ''' </summary>
    Function GetNumberOfDevices() As Integer
        Try

            Return 1

        Catch ex As Exception

        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Refuses a second Init and the None port before touching hardware. The hardware call receives
    ''' the address before the device, the reverse of this method's parameter order. m_bInit is set
    ''' only when the hardware reports None, so a failed Init leaves the class uninitialized and can
    ''' be retried.
    ''' </summary>
    Function Init(ByVal sPort As String, ByVal sDevice As String, ByVal sAddress As String) As Integer
        Try

            If m_bInit Then Return ErrorCodes.AlreadyInit
            If sPort = "None" Then Return ErrorCodes.InvalidPort
            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.Init(sPort, sAddress, sDevice)
            If eError <> LCRE4980AL.ErrorCode.None Then
                m_HardwareError = eError
                Return ErrorCodes.Hardware
            End If

            m_bInit = True
            Return ErrorCodes.None

        Catch ex As Exception
            ' Forced off so that a later Init is not refused as AlreadyInit.
            m_bInit = False
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Clears m_bInit even when the hardware close fails, so the class can be initialized again
    ''' afterward. An exception, however, leaves the flag as it was.
    ''' </summary>
    Function Close() As Integer
        Try

            If Not m_bInit Then Return ErrorCodes.NotInit
            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.Close
            If eError <> LCRE4980AL.ErrorCode.None Then
                m_HardwareError = eError
                m_bInit = False
                Return ErrorCodes.Hardware
            End If
            m_bInit = False
            Return ErrorCodes.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Needs a prior Init. On a hardware failure the output is blanked rather than left with
    ''' whatever the query wrote. On an exception it is not blanked.
    ''' </summary>
    Function GetSerialNumber(ByRef sSerialNumber As String) As Integer
        Try

            If Not m_bInit Then Return ErrorCodes.NotInit

            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.QuerySerialNumber(sSerialNumber)
            If eError <> LCRE4980AL.ErrorCode.None Then
                sSerialNumber = ""
                m_HardwareError = eError
                Return ErrorCodes.Hardware
            End If

            Return ErrorCodes.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other hardware calls, this one skips the m_bInit check and returns text, not an
    ''' error code. It returns the version on success and an empty string on a hardware error, which
    ''' is still recorded in m_HardwareError. On an exception it returns the exception message,
    ''' which is not stored in m_Exception.
    ''' </summary>
    Function GetVersion() As String
        Dim sReadingValue As String = ""
        Try

            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.QueryVersion(sReadingValue)
            If eError <> LCRE4980AL.ErrorCode.None Then
                m_HardwareError = eError
                Return ""
            End If

            Return sReadingValue

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the live array, not a copy, so a caller that edits it changes the list for later
    ''' calls. An index outside 0 to 5 gets a new one-element array holding an empty string.
    ''' </summary>
    Function GetSelectionValues(ByVal iSelection As Integer) As String()
        Dim saValues() As String
        Select Case iSelection
            Case 0
                Return Selection0Values
            Case 1
                Return Selection1Values
            Case 2
                Return Selection2Values
            Case 3
                Return Selection3Values
            Case 4
                Return Selection4Values
            Case 5
                Return Selection5Values
            Case Else
                saValues = New String() {""}
                Return saValues
        End Select
    End Function
    ''' <summary>
    ''' Each Array.Copy takes exactly six elements; a longer source has its extra elements ignored.
    ''' A shorter source throws and the method returns Exception, but arrays copied before it keep
    ''' their new values. So a short saTexts leaves new selections beside old texts and booleans.
    ''' </summary>
    Function SetConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Try
            Array.Copy(saSelections, SelectionSettings, 6)
            Array.Copy(saTexts, TextSettings, 6)
            Array.Copy(baBooleans, BooleanSettings, 6)
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Reports an empty waveform area: all limits and byte counts are zero and the data is not over
    ''' time. The grid is fixed at 10 by 10, and the matching private fields are reset to agree.
    ''' </summary>
    Sub GetWaveformLimits(ByRef dMaxX As Double, ByRef dMinX As Double, ByRef dMaxY As Double, ByRef dMinY As Double, ByRef iWaveformBytesX As Integer, ByRef iWaveformBytesY As Integer, ByRef bWaveformOverTime As Boolean, ByRef iVerticalDivisions As Integer, ByRef iHorizontalDivisions As Integer)
        Try
            dMaxX = 0.0#
            dMinX = 0.0#
            dMaxY = 0.0#
            dMinY = 0.0#
            iWaveformBytesX = 0
            m_iWaveformValuesX = 0
            iWaveformBytesY = 0
            m_iWaveformValuesY = 0
            bWaveformOverTime = False
            m_bWaveformOverTime = False

            iVerticalDivisions = 10
            iHorizontalDivisions = 10

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Leaves every unit output as the caller passed it.
    ''' </summary>
    Sub GetWaveformUnits(ByRef sVerticalUnits As String, ByRef sHorizontalUnits As String, ByRef dVerticalMaxUnits As Double, ByRef dVerticalMinUnits As Double, ByRef dHorizontalMaxUnits As Double, ByRef dHorizontalMinUnits As Double)
        Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Units are chosen from SelectionSettings(0) before the m_bInit check, so the caller gets
    ''' units even when the result is NotInit. Only dReading and dReading2 are filled; dReading3 and
    ''' sUnits3 are left as passed.
    ''' </summary>
    Function QueryReading(ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double, ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String, ByVal iDelay As Integer) As Integer
        Dim rndMachine As New Random

        Try
            sUnits = ""
            Select Case SelectionSettings(0)
                Case "CPD"
                    sUnits = "F"
                    ' A single space marks a second reading with no unit. It is used for CPD, CPQ,
                    ' CSD, CSQ and the matching LP and LS codes ending in D or Q.
                    sUnits2 = " "
                Case "CPQ"
                    sUnits = "F"
                    sUnits2 = " "
                Case "CPG"
                    sUnits = "F"
                    sUnits2 = "S"
                Case "CPRP"
                    sUnits = "F"
                    sUnits2 = "Ohms"
                Case "CSD"
                    sUnits = "F"
                    sUnits2 = " "
                Case "CSQ"
                    sUnits = "F"
                    sUnits2 = " "
                Case "CSRS"
                    sUnits = "F"
                    sUnits2 = "Ohms"
                Case "LPD"
                    sUnits = "H"
                    sUnits2 = " "
                Case "LPQ"
                    sUnits = "H"
                    sUnits2 = " "
                Case "LPG"
                    sUnits = "H"
                    sUnits2 = "S"
                Case "LPRP"
                    sUnits = "H"
                    sUnits2 = "Ohms"
                Case "LPRD"
                    sUnits = "H"
                    sUnits2 = "Ohms"
                Case "LSD"
                    sUnits = "H"
                    sUnits2 = " "
                Case "LSQ"
                    sUnits = "H"
                    sUnits2 = " "
                Case "LSRS"
                    sUnits = "H"
                    sUnits2 = "Ohms"
                Case "LSRD"
                    sUnits = "H"
                    sUnits2 = "Ohms"
                Case "RX"
                    sUnits = "Ohms"
                    sUnits2 = "Ohms"
                Case "ZTD"
                    sUnits = "Ohms"
                    sUnits2 = "Deg"
                Case "ZTR"
                    sUnits = "Ohms"
                    sUnits2 = "Rad"
                Case "GB"
                    sUnits = "S"
                    sUnits2 = "S"
                Case "YTD"
                    sUnits = "S"
                    sUnits2 = "Deg"
                Case "YTR"
                    sUnits = "S"
                    sUnits2 = "Rad"
                ' An unknown code clears only the first unit; sUnits2 keeps the caller's value.
                Case Else
                    sUnits = ""
            End Select


            If Not m_bInit Then Return ErrorCodes.NotInit

            ' The arguments are positional. In order they are measurement, range, frequency, level
            ' text, DCR range, bias, samples, measurement time and SCPI text. Then come the Level
            ' V, ALC, DCI ISO and two unnamed booleans, followed by the delay and the two outputs.
            ' TextSettings(0) and SelectionSettings(5) are not sent; they only drive
            ' CompareReading.
            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.QueryMeasurement( _
                    SelectionSettings(0), _
                    SelectionSettings(1), _
                    SelectionSettings(2), _
                    TextSettings(1), _
                    SelectionSettings(3), _
                    SelectionSettings(4), _
                    TextSettings(2), _
                    TextSettings(3), _
                    TextSettings(5), _
                    BooleanSettings(4), _
                    BooleanSettings(0), _
                    BooleanSettings(1), _
                    BooleanSettings(2), _
                    BooleanSettings(3), _
                    iDelay, _
                    dReading, _
                    dReading2)

            If eError <> LCRE4980AL.ErrorCode.None Then
                m_HardwareError = eError
                Return ErrorCodes.Hardware
            End If

            Return ErrorCodes.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns NotSupported without checking m_bInit.
    ''' </summary>
    Function QueryWaveform(ByRef baWaveform() As Double, ByVal iDelay As Integer) As Integer
        Try

            Return ErrorCodes.NotSupported

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Checks m_bInit and then reports success without filling the waveform, readings or units.
    ''' This matches m_bSupportsWaveformReadings being False.
    ''' </summary>
    Function QueryWaveformReading(ByRef baWaveform() As Double, ByVal iDelay As Integer, ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double, ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String) As Integer
        Try

            If Not m_bInit Then Return ErrorCodes.NotInit

            Return ErrorCodes.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    Function QueryImage(ByRef bmpImage As Image) As Integer
        Try

            Return ErrorCodes.NotSupported

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Produces a deviation rather than a pass or fail. Zero means the reading lies inside the
    ''' band, and a positive value is its distance past the broken limit, which GetGridColor shows
    ''' as red. SelectionSettings(5) picks the band. In the nominal modes the dNominal argument is
    ''' replaced by TextSettings(0); in the reference modes it is not used.
    ''' </summary>
    Function CompareReading(ByVal dRefMinReading As Double, ByVal dRefMaxReading As Double, ByVal dTestReading As Double, ByVal dNominal As Double, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Try
            Select Case SelectionSettings(5)
                Case "Nominal"
                    dDeviation = 0
                    dNominal = Val(TextSettings(0))
                    ' Absolute band: nominal 100 with tolerances 5 and 5 gives 95 to 105. A
                    ' reading of 107 yields 2, a reading of 93 also yields 2, and 100 yields 0. If
                    ' negative tolerances make the limits cross, the upper test runs last and its
                    ' value wins.
                    If (dTestReading < (dNominal - dNegativeTolerance)) Then dDeviation = Math.Abs((dNominal - dNegativeTolerance) - dTestReading)
                    If (dTestReading > (dNominal + dPositiveTolerance)) Then dDeviation = Math.Abs(dTestReading - (dNominal + dPositiveTolerance))
                Case "Reference"
                    ' With no stored reference, the caller's dNoRefTolerance becomes the
                    ' deviation, so the caller decides how a reading with nothing to compare
                    ' against is judged.
                    If bNoRef Then
                        dDeviation = dNoRefTolerance
                        Exit Select
                    End If
                    dDeviation = 0
                    If bCompareMerge Then
                        ' In merge mode the band spans the reference envelope built by
                        ' MergeReadings. For example, min 95, max 105 and tolerances 2 give 93 to
                        ' 107, so a reading of 110 yields 3.
                        If (dTestReading < (dRefMinReading - dNegativeTolerance)) Then dDeviation = Math.Abs((dRefMinReading - dNegativeTolerance) - dTestReading)
                        If (dTestReading > (dRefMaxReading + dPositiveTolerance)) Then dDeviation = Math.Abs(dTestReading - (dRefMaxReading + dPositiveTolerance))
                    Else
                        ' Without merging, the lower limit is still the minimum reference less the
                        ' negative tolerance.
                        If (dTestReading < (dRefMinReading - dNegativeTolerance)) Then dDeviation = Math.Abs((dRefMinReading - dNegativeTolerance) - dTestReading)
                        If (dTestReading > (dRefMinReading + dPositiveTolerance)) Then dDeviation = Math.Abs(dTestReading - (dRefMinReading + dPositiveTolerance))
                    End If
                Case "Nominal %"
                    dDeviation = 0
                    dNominal = Val(TextSettings(0))
                    ' The percent band scales each tolerance by the nominal. Nominal 200 with 10
                    ' percent each way gives 180 to 220, so a reading of 170 yields 10. A negative
                    ' nominal swaps which limit is the higher one.
                    If (dTestReading < (dNominal - (dNominal * (dNegativeTolerance / 100)))) Then dDeviation = Math.Abs((dNominal - (dNominal * (dNegativeTolerance / 100))) - dTestReading)
                    If (dTestReading > (dNominal + (dNominal * (dPositiveTolerance / 100)))) Then dDeviation = Math.Abs(dTestReading - (dNominal + (dNominal * (dPositiveTolerance / 100))))
                Case "Reference %"
                    If bNoRef Then
                        dDeviation = dNoRefTolerance
                        Exit Select
                    End If
                    dDeviation = 0
                    If bCompareMerge Then
                        ' Each side scales by its own reference: min 90, max 110 and 10 percent
                        ' each way give 81 to 121, so a reading of 125 yields 4.
                        If (dTestReading < (dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)))) Then dDeviation = Math.Abs((dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100))) - dTestReading)
                        If (dTestReading > (dRefMaxReading + (dRefMaxReading * (dPositiveTolerance / 100)))) Then dDeviation = Math.Abs(dTestReading - (dRefMaxReading + (dRefMaxReading * (dPositiveTolerance / 100))))
                    Else
                        If (dTestReading < (dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)))) Then dDeviation = Math.Abs((dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100))) - dTestReading)
                        If (dTestReading > (dRefMinReading + (dRefMinReading * (dPositiveTolerance / 100)))) Then dDeviation = Math.Abs(dTestReading - (dRefMinReading + (dRefMinReading * (dPositiveTolerance / 100))))
                    End If
            End Select
            ' Also reached when SelectionSettings(5) matches no case, leaving dDeviation as
            ' passed.
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    ''' <summary>
    ''' Zeroes both outputs and reports success, so any waveform comparison yields a zero deviation.
    ''' </summary>
    Function CompareWaveforms(ByVal baRefMinWaveform() As Double, ByVal baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, ByRef dArea As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Try
            dDeviation = 0.0#
            dArea = 0.0#

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Reports success without touching dDeviation or dArea, which keep the caller's values.
    ''' </summary>
    Function CompareImages(ByVal bmpRefImage As Image, ByVal bmpTestImage As Image, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, ByRef dDeviation As Double, ByRef dArea As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Try

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Widens the stored envelope to include the new reading. Min 10 and max 12 with a reading of 9
    ''' become 9 and 12, and a reading of 11 changes neither. Both bounds must start from a real
    ''' reading: seeding them with zero would keep zero as the minimum for every positive reading.
    ''' </summary>
    Function MergeReadings(ByRef dRefMinReading As Double, ByRef dRefMaxReading As Double, ByVal dTestReading As Double) As Integer
        Try
            If (dTestReading < dRefMinReading) Then dRefMinReading = dTestReading
            If (dTestReading > dRefMaxReading) Then dRefMaxReading = dTestReading
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    Function MergeWaveforms(ByRef baRefMinWaveform() As Double, ByRef baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double) As Integer
        Try

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Needs a prior Init. On a hardware failure m_bInit stays set, so the meter can be reset again
    ''' or closed.
    ''' </summary>
    Function Reset() As Integer
        Try

            If Not m_bInit Then Return ErrorCodes.NotInit
            Dim eError As LCRE4980AL.ErrorCode = LCRE4980AL.Reset()
            If eError <> LCRE4980AL.ErrorCode.None Then
                m_HardwareError = eError
                Return ErrorCodes.Hardware
            End If
            Return ErrorCodes.None

        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Same six-element copy and partial-copy behaviour as SetConfiguration, into the pin arrays.
    ''' </summary>
    Function SetPinConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Try
            Array.Copy(saSelections, PinSelectionSettings, 6)
            Array.Copy(saTexts, PinTextSettings, 6)
            Array.Copy(baBooleans, PinBooleanSettings, 6)

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    Function SetComponentConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Try
            Array.Copy(saSelections, ComponentSelectionSettings, 6)
            Array.Copy(saTexts, ComponentTextSettings, 6)
            Array.Copy(baBooleans, ComponentBooleanSettings, 6)

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    Function SetSequenceConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Try
            Array.Copy(saSelections, SequenceSelectionSettings, 6)
            Array.Copy(saTexts, SequenceTextSettings, 6)
            Array.Copy(baBooleans, SequenceBooleanSettings, 6)

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Every list here is a single empty string, as is the fallback for an index outside 0 to 5.
    ''' The values match for any index, though an index from 0 to 5 returns the live field array and
    ''' any other index returns a new array.
    ''' </summary>
    Function GetPinSelectionValues(ByVal iSelection As Integer) As String()
        Dim saValues() As String
        Select Case iSelection
            Case 0
                Return PinSelection0Values
            Case 1
                Return PinSelection1Values
            Case 2
                Return PinSelection2Values
            Case 3
                Return PinSelection3Values
            Case 4
                Return PinSelection4Values
            Case 5
                Return PinSelection5Values
            Case Else
                saValues = New String() {""}
                Return saValues
        End Select
    End Function
    Function GetComponentSelectionValues(ByVal iSelection As Integer) As String()
        Dim saValues() As String
        Select Case iSelection
            Case 0
                Return ComponentSelection0Values
            Case 1
                Return ComponentSelection1Values
            Case 2
                Return ComponentSelection2Values
            Case 3
                Return ComponentSelection3Values
            Case 4
                Return ComponentSelection4Values
            Case 5
                Return ComponentSelection5Values
            Case Else
                saValues = New String() {""}
                Return saValues
        End Select
    End Function
    Function GetSequenceSelectionValues(ByVal iSelection As Integer) As String()
        Dim saValues() As String
        Select Case iSelection
            Case 0
                Return SequenceSelection0Values
            Case 1
                Return SequenceSelection1Values
            Case 2
                Return SequenceSelection2Values
            Case 3
                Return SequenceSelection3Values
            Case 4
                Return SequenceSelection4Values
            Case 5
                Return SequenceSelection5Values
            Case Else
                saValues = New String() {""}
                Return saValues
        End Select
    End Function
    ''' <summary>
    ''' The m_bInit check runs first, so an uninitialized class reports NotInit rather than
    ''' NotSupported.
    ''' </summary>
    Function ProcessTroublesheet(ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer
        Try
            If Not m_bInit Then Return ErrorCodes.NotInit

            Return ErrorCodes.NotSupported
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    ''' <summary>
    ''' Strictly positive values are red; zero and negative values are green, so a zero deviation
    ''' from CompareReading shows green. GetComponentColor and GetDifferenceGridColor below use the
    ''' same rule.
    ''' </summary>
    Function GetGridColor(ByVal dValue As Double) As Color
        Try
            If dValue > 0.0# Then Return Color.Red
            Return Color.Green
        Catch ex As Exception
            m_Exception = ex
            Return Color.Black
        End Try
    End Function

    Function GetComponentColor(ByVal dValue As Double) As Color
        Try
            If dValue > 0.0# Then Return Color.Red
            Return Color.Green
        Catch ex As Exception
            m_Exception = ex
            Return Color.Black
        End Try
    End Function

    Function GetDifferenceGridColor(ByVal dValue As Double) As Color
        Try
            If dValue > 0.0# Then Return Color.Red
            Return Color.Green
        Catch ex As Exception
            m_Exception = ex
            Return Color.Black
        End Try
    End Function

    ''' <summary>
    ''' Accepts the four tables and reports success without changing them.
    ''' </summary>
    Function MergeScan(ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer
        Try

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function
    ''' <summary>
    ''' Leaves both offsets as the caller passed them.
    ''' </summary>
    Sub GetProberOffset(ByRef dXOffset As Double, ByRef dYOffset As Double)

    End Sub
    ''' <summary>
    ''' Returns 100 as the function result and does not assign iMilliseconds.
    ''' </summary>
    Function GetMeasurementTime(ByRef iMilliseconds As Integer) As Integer
        Return 100
    End Function
    ''' <summary>
    ''' Each field is the word Range, a tab, then a setting key. Returns 0, the value of
    ''' ErrorCodes.None.
    ''' </summary>
    Function GetSignatureFields(ByRef sField1 As String, ByRef sField2 As String, ByRef sField3 As String, ByRef sField4 As String) As Integer
        sField1 = "Range" & vbTab & "Setting0"
        sField2 = "Range" & vbTab & "Setting1"
        sField3 = "Range" & vbTab & "Setting2"
        sField4 = "Range" & vbTab & "Text0"

        Return 0
    End Function

    ''' <summary>
    ''' Hardware and Exception read the detail saved by the last failing call. If Exception is asked
    ''' for while m_Exception is still Nothing, the resulting error is caught and its own message is
    ''' returned instead.
    ''' </summary>
    Function ErrorMessage(ByVal iErrorCode As Integer) As String
        Dim sError As String = ""
        Try

            Select Case iErrorCode
                Case ErrorCodes.None
                    sError = "Operation completed successfully"
                Case ErrorCodes.InvalidReadingType
                    sError = "Reading type not supported by the system"
                Case ErrorCodes.Exception
                    sError = m_Exception.Message & vbCrLf & m_Exception.StackTrace
                Case ErrorCodes.AlreadyInit
                    sError = "System already initialized."
                Case ErrorCodes.NotInit
                    sError = "System has not been initialized."
                Case ErrorCodes.NotSupported
                    sError = "Function not supported by the system"
                Case ErrorCodes.InvalidPort
                    sError = "Port Setting is invalid. If set to None, this keeps the DMM from being activated."
                Case ErrorCodes.Hardware
                    ' The text comes from the hardware module's ErrorString for the stored code.
                    sError = "Hardware Error:" & LCRE4980AL.ErrorString(m_HardwareError)
                Case Else
                    sError = "Invalid Error Code"
            End Select

            Return sError

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
