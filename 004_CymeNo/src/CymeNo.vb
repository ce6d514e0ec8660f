Imports System.IO
Imports System.Drawing
Imports System.ComponentModel
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Threading

'''<summary>
''' Class used to extend Equipment Definitions
'''</summary>
Public Class CymeNo

#Region "API Setup"

#End Region

    ''' <summary>
    ''' Drives a two-channel oscilloscope through the DSO1022A class for a host program that calls
    ''' into this one. Init runs a fixed bring-up sequence and sets m_bInit, and every hardware call
    ''' checks that flag first. The host stores its settings with SetConfiguration. Each
    ''' QueryReading or QueryWaveform call then runs QuerySetup, which turns those label strings
    ''' into scale, timebase, trigger and channel commands before it measures. CompareReading and
    ''' CompareWaveforms judge readings and 600-point waveforms against a nominal value or a
    ''' reference min/max window, and MergeReadings and MergeWaveforms widen that window with new
    ''' results. Every public method returns an ErrorCodes value and keeps the caught exception or
    ''' hardware code in shared fields, so ErrorMessage can later turn the last failure into text.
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

#Region "Public Variables"

#End Region

#Region "Component Measurement Settings Variables"

    'Scan Settings
    Public SelectionNames() As String = {"Measurement", "Scale V", "Scale H", _
     "Trigger Source", "Trigger Coupling", "Comparison"}

    ''' <summary>
    ''' Measurement labels. QueryReading maps each one by its exact text to a query string and a
    ''' unit, so renaming an entry here without changing that Select makes it fall to Case Else and
    ''' return no reading. Order matters for SettingDefaults, which takes index 0, so "None" is the
    ''' default; it sends no query and leaves the reading at 0.
    ''' </summary>
    Public Selection0Values() As String = {"None", "CRMS (AC)", _
     "Frequency", "Mean (DC)", "Pk-Pk", "Period", "Min", "Max", _
     "Pos. Width", "Neg. Width", "Duty Cycle Pos", "Duty Cycle Neg", "Amplitude", "Overshoot", "Preshoot"}
    ''' <summary>
    ''' Volts-per-division labels. QuerySetup, GetWaveformLimits and GetWaveformUnits each carry
    ''' their own Select over these fourteen strings, so adding or reordering a scale means editing
    ''' all three. For example, "500 mV" becomes 0.5 V/div in QuerySetup, ±2 V in GetWaveformLimits
    ''' and ±2000 mV in GetWaveformUnits.
    ''' </summary>
    Public Selection1Values() As String = {"2 mV", "5 mV", "10 mV", "20 mV", "50 mV", _
     "100 mV", "200 mV", "500 mV", "1 V", _
     "2 V", "5 V", "10 V", "20 V", "50 V"}
    ''' <summary>
    ''' Seconds-per-division labels, 32 entries in a 1-2-5 sequence. QuerySetup turns each label
    ''' into seconds for ConfigureTimeBase, and GetWaveformUnits turns it into a ten-division span.
    ''' So "20 uS" means 0.00002 s/div and a 0 to 200 uS axis, and both tables must follow any
    ''' change here.
    ''' </summary>
    Public Selection2Values() As String = {"2 nS", "5 nS", "10 nS", "20 nS", "50 nS", "100 nS", _
     "200 nS", "500 nS", "1 uS", "2 uS", "5 uS", "10 uS", "20 uS", "50 uS", "100 uS", _
     "200 uS", "500 uS", "1 mS", "2 mS", "5 mS", "10 mS", "20 mS", "50 mS", "100 mS", _
     "200 mS", "500 mS", "1 S", "2 S", "5 S", "10 S", "20 S", "50 S"}
    ''' <summary>
    ''' Trigger sources. QuerySetup sends CHAN1, CHAN2, EXT, EXT5 or ACL for these labels in order,
    ''' and an unmatched label sends an empty source string.
    ''' </summary>
    Public Selection3Values() As String = {"Channel 1", "Channel 2", "External", "External/5", "AC Line"}
    ''' <summary>
    ''' Trigger coupling labels. "HF Reject" is sent as AC coupling with the HF reject switch ON,
    ''' "LF Reject" is sent as coupling "LF", and the plain AC and DC entries turn HF reject OFF.
    ''' </summary>
    Public Selection4Values() As String = {"AC", "DC", "HF Reject", "LF Reject"}
    ''' <summary>
    ''' Comparison methods. CompareReading handles the first four, using an absolute or percent
    ''' tolerance against the nominal text or the reference readings. Only "Waveform" is handled by
    ''' CompareWaveforms, and under any other method that routine leaves its outputs untouched.
    ''' </summary>
    Public Selection5Values() As String = {"Nominal", "Reference", "Nominal %", "Reference %", "Waveform"}

    ''' <summary>
    ''' Holds the current label for each of the six selections, filled by SetConfiguration and
    ''' indexed like SelectionNames: 0 measurement, 1 V scale, 2 timebase, 3 trigger source, 4
    ''' trigger coupling, 5 comparison. Every Select in the class compares against these strings, so
    ''' they must equal the list entries exactly.
    ''' </summary>
    Public SelectionSettings() As String = {"", "", "", "", "", ""}

    ''' <summary>
    ''' Text field layout. Index 0 is read with Val as the nominal by CompareReading. Indexes 1 and
    ''' 2 are read with Val as the horizontal delay and the vertical position. Indexes 3 and 4 are
    ''' pipe-separated lists that QuerySetup splits.
    ''' </summary>
    Public TextNames() As String = {"Nominal", "H Position", "V Position", "Trigger", "Channel", ""}
    Public TextSettings() As String = {"", "", "", "", "", ""}

    ''' <summary>
    ''' Checkbox layout read by QuerySetup. Index 0 sends bandwidth limit ON or OFF, 1 picks the
    ''' AUTO or NORM trigger mode, 2 sends channel invert ON or OFF, and 3 sets the probe factor to
    ''' 1 when checked or 10 when clear.
    ''' </summary>
    Public BooleanNames() As String = {"BW 25M", "Trig Auto", "Invert", "Probe 1X", "", ""}
    Public BooleanSettings() As Boolean = {False, False, False, False, False, False}

    'Tooltips
    Public SelectionTooltips() As String = {"Sets type of scope Measurement", "Sets the scope Volts/Division", "Sets the scope Timebase", "Sets the scope Trigger Source", _
        "Sets the scope Trigger Coupling Method", "Sets the comparison method"}
    ''' <summary>
    ''' These tooltips give the pipe formats QuerySetup expects: "level|holdoff|slope", with slope
    ''' Rise, Fall or Both, and "channel|coupling", with coupling AC, DC or GND.
    ''' </summary>
    Public TextTooltips() As String = {"Enter the nominal value for the measurement", "Enter the Horizontal Position in seconds", "Enter the Vertical Position in volts", _
        "Enter the Trigger Level in volts | Trigger Holdoff in seconds | Trigger Slope (Rise, Fall, Both)", "Enter the Scope Channel (CHAN1, CHAN2) | Channel Coupling (AC, DC, GND)", _
        ""}
    Public BooleanTooltips() As String = {"Check for 25MHz bandwidth, uncheck for maximum bandwidth", "Check to Trigger Auto, uncheck to Trigger Normal", _
        "Check to Invert the signal, uncheck for normal signal", "Check for 1X Probe, uncheck for 10X Probe", "", ""}

    Public DeleteScansOnChange As Boolean = False

#End Region

#Region "Pin Measurement Settings Variables"

    ''' <summary>
    ''' Pin-level settings use the same six-slot layout as the main arrays but offer no choices.
    ''' SetPinConfiguration copies into the settings arrays and GetPinSelectionValues returns these
    ''' single-empty-string lists. QuerySetup and the compare methods read only the main arrays.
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

#End Region

#Region "Component Sequence Measurement Settings Variables"

    ''' <summary>
    ''' Component sequence settings, with the same empty six-slot layout as the pin block.
    ''' SetComponentConfiguration and GetComponentSelectionValues are the only code here that
    ''' touches them.
    ''' </summary>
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

#End Region

#Region "Sequence Measurement Settings Variables"

    ''' <summary>
    ''' Sequence settings, with the same empty six-slot layout as the pin block. Only
    ''' SetSequenceConfiguration and GetSequenceSelectionValues use them.
    ''' </summary>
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

#End Region

#Region "Additional Settings"

    Public OnlyCompareMerges As Boolean = False
    Public NoDeleteComponentScans As Boolean = False
    Public MergeNoPrevious As Boolean = False
    Public MergeOnlyMin As Boolean = False

#End Region

#Region "Tolerance Settings"

    ''' <summary>
    ''' Index 0 describes the positive tolerance and index 1 the negative one. The compare methods
    ''' take them as dPositiveTolerance, added above the nominal or reference maximum, and
    ''' dNegativeTolerance, subtracted below the nominal or reference minimum.
    ''' </summary>
    Public ToleranceTooltips() As String = {"The amount above the Reference or Nominal Reading which determines the High Pass Limit.", _
                                            "The amount below the Reference or Nominal Reading which determines the Low Pass Limit."}

#End Region

#Region "Defaults"

    ''' <summary>
    ''' Takes the first entry of each selection list, so the defaults are "None", "2 mV", "2 nS",
    ''' "Channel 1", "AC" and "Nominal". Instance field initializers run in the order written, so
    ''' the Selection arrays must stay declared above this line; otherwise their elements would be
    ''' read before the arrays exist.
    ''' </summary>
    Public SettingDefaults() As String = {Selection0Values(0), Selection1Values(0), Selection2Values(0), Selection3Values(0), Selection4Values(0), Selection5Values(0)}
    ''' <summary>
    ''' Text defaults in the formats QuerySetup parses. "0|0|Rise" gives trigger level 0, holdoff 0
    ''' and slope POS, and "CHAN1|DC" selects channel 1 with DC coupling.
    ''' </summary>
    Public TextDefaults() As String = {"0", "0", "0", "0|0|Rise", "CHAN1|DC", ""}
    Public BooleanDefaults() As String = {"False", "False", "False", "False", "False", "False"}
    ''' <summary>
    ''' With both tolerances at 0, CompareReading reports any reading off the nominal, or outside
    ''' the reference range, by its full distance. For example, a reading 0.1 above a nominal of 5
    ''' gives a deviation of 0.1.
    ''' </summary>
    Public ToleranceDefaults() As String = {"0", "0"}

#End Region

#Region "Connection Tab Variables"

    Public ControlNames() As String = {"USB VID PID", "Port", "Serial Number"}
    Public DeviceNumbers() As String = {"0x0957::0x0588"}
    ''' <summary>
    ''' "None" is the port choice that Init refuses with InvalidPort, and the scope is not contacted
    ''' in that case.
    ''' </summary>
    Public PortType() As String = {"None", "USB"}

    Public MergeLimit As Integer = 9999
    Public ConnectionType As String = "OSC"

#End Region

#Region "Hidden Variables"

    ''' <summary>
    ''' Holds the last exception caught by any method, which ErrorMessage reads for the Exception
    ''' code. Each catch overwrites it and nothing clears it, so it describes only the most recent
    ''' failure.
    ''' </summary>
    Private m_Exception As Exception
    ''' <summary>
    ''' Holds the last nonzero DSO1022A error code. It is stored just before a method returns
    ''' Hardware, so ErrorMessage can ask DSO1022A.ErrorString for its text.
    ''' </summary>
    Private m_HardwareError As DSO1022A.ErrorCode
    ''' <summary>
    ''' Set True only at the end of a fully successful Init and set back to False by Close. Hardware
    ''' methods return NotInit while it is False, and Init returns AlreadyInit while it is True.
    ''' </summary>
    Private m_bInit As Boolean
    ''' <summary>
    ''' Count of X-axis samples. At 0 the first segment in MergeWaveforms is empty and the Y samples
    ''' start at index 0.
    ''' </summary>
    Private m_iWaveformValuesX As Int32 = 0
    ''' <summary>
    ''' Number of samples per waveform. It sizes the byte buffer in QueryWaveform, is sent to
    ''' ConfigureWaveform as the point count, and bounds every loop in QueryWaveform,
    ''' CompareWaveforms and MergeWaveforms, so caller arrays must hold at least this many elements.
    ''' GetWaveformLimits sets it to 600 again.
    ''' </summary>
    Private m_iWaveformValuesY As Int32 = 600
    ''' <summary>
    ''' When True, MergeWaveforms takes its single-segment path. GetWaveformLimits sets it True.
    ''' </summary>
    Private m_bWaveformOverTime As Boolean = True
    Private m_dAdjustmentFactor As Double = 0

    ''' <summary>
    ''' Capability flags for the host that match the code below. QueryReading and QueryWaveform do
    ''' real work, QueryWaveformReading returns without filling anything, and QueryImage returns
    ''' NotSupported.
    ''' </summary>
    Public m_bSupportsReadings As Boolean = True
    Public m_bSupportsWaveforms As Boolean = True
    Public m_bSupportsWaveformReadings As Boolean = False
    Public m_bSupportsImages As Boolean = False
    Public m_bRequiresStimulus As Boolean = False

    Public m_sPort As String = ""
    Public m_iDeviceNumber As Integer = 0

    Private m_ActiveDevice As Integer
#End Region

#Region "Functions Needed For Execution"

    Private components As System.ComponentModel.IContainer

#End Region

    ''' <summary>
    ''' Scripting Runtime file objects. WriteString writes through tsStream only when tsStream is
    ''' set.
    ''' </summary>
    Private FileHandle As New Scripting.FileSystemObject 'File Handing Object
    Private tsStream As Scripting.TextStream 'Text stream File Handling Object

    'Make Public Constants here
    Private constVerticalDivisions As Double = 8
    ''' <summary>
    ''' Graticule size used for waveform bounds. The 8 vertical divisions are split evenly about
    ''' zero, giving ±4 divisions, and the 10 horizontal divisions run from 0. So 1 V/div and 1
    ''' mS/div give ±4 V and 0 to 10 mS.
    ''' </summary>
    Private constHorizontalDivisions As Double = 10

    'Logging flag
    Public constLogging As Boolean = False

#Region "Initialization Functions"

    '''<summary>
    '''Gets the name of the Enhanced Module
    '''</summary>
    '''<returns>Enhanced Module Name String</returns>
    '''<remarks></remarks>
    Public Function GetName() As String

        ' Returns a fixed name string without touching the instrument, so it works before Init.
        Try

            'Make Changes to fit the Name of the Enhanced Module
            Return "DSO1022A"

        Catch ex As Exception


        End Try

        Return ""

    End Function

    '''<summary>
    '''Gets the number of devices this module controls
    '''</summary>
    '''<returns>Number of devices</returns>
    '''<remarks></remarks>
    Public Function GetNumberOfDevices() As Integer

        ' A single device is reported whatever is connected, and nothing is queried.
        Try

            'This should be 1 unless you have multiple devices attached to one computer
            Return 1
        Catch ex As Exception


        End Try

        Return 0

    End Function

    '''<summary>
    '''Initializes the Devices
    '''</summary>
    '''<returns>0 if successful, Non-Zero if Error</returns>
    '''<remarks></remarks>
    Public Function Init(ByVal sPort As String, ByVal sDevice As String, ByVal sAddress As String) As Integer
        Try
            ' Bring-up runs open, clear status, reset, lock and then instrument setup, and stops
            ' at the first nonzero code. m_bInit stays False on any failure, so the host can call
            ' Init again, and ErrorMessage will report the code from the step that failed.
            Dim iRet As DSO1022A.ErrorCode

            ' A second Init is refused with AlreadyInit instead of repeating the bring-up, so
            ' Close must run before starting over.
            If (m_bInit = True) Then
                'There can be a problem if we just re-initialize, it may cause a crash or system instability
                'so the module will not re-initialize
                Return ErrorCodes.AlreadyInit
            End If

            'If the port was set to None by the user to ignore it then don't try to find instrument and
            'return an error
            If sPort = "None" Then
                ' Only the exact text "None" is refused here; any other port string goes on to
                ' DSO1022A.Init.
                Return ErrorCodes.InvalidPort
            End If

            'Init the device
            iRet = DSO1022A.Init(sPort, sAddress, sDevice)

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            'Clears the errors and the current status byte
            iRet = DSO1022A.ClearStatus()

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            'Reset the instrument
            iRet = DSO1022A.Reset()

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            'Locks the instrument to the current remote interface
            iRet = DSO1022A.LockInstrument(True)

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            'Additional Device Setup
            iRet = DSO1022A.SetupInstrument()

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            'Set all the variables indicating the module has been sucessfully initialized
            m_bInit = True
            'Return Sucess
            Return ErrorCodes.None
        Catch ex As Exception
            ' Any exception during bring-up leaves the module uninitialised, and the exception is
            ' kept so ErrorMessage can show its message and stack trace.
            m_bInit = False
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

    '''<summary>
    '''Closes the devices
    '''</summary>
    '''<returns>0 if successful, non-zero if error</returns>
    '''<remarks></remarks>
    Public Function Close() As Integer
        Try
            Dim iRet As DSO1022A.ErrorCode
            If m_bInit = False Then
                Return ErrorCodes.NotInit
            End If

            ' The instrument is unlocked before it is closed. If the unlock fails, the method
            ' returns Hardware before DSO1022A.Close runs and m_bInit stays True, so Close can be
            ' called again.
            iRet = DSO1022A.LockInstrument(False)

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            DSO1022A.Close()

            ' m_bInit is cleared only after the close, which lets a later Init run the full
            ' bring-up again.
            m_bInit = False
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function


    Public Function GetSerialNumber(ByRef sSerialNumber As String) As Integer

        Try

            Dim iRet As DSO1022A.ErrorCode

            If m_bInit = False Then
                Return ErrorCodes.NotInit
            End If

            'If the Device does not support Serial Number it returns an error
            iRet = DSO1022A.QuerySerialNumber(sSerialNumber)

            ' On a hardware failure the ByRef output is blanked, so the caller does not keep a
            ' partial serial number alongside the Hardware code.
            If Not iRet = DSO1022A.ErrorCode.None Then
                sSerialNumber = ""
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            ' Return success
            Return ErrorCodes.None

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.Exception

    End Function

    Public Function GetVersion() As String

        Dim sVersion As String = ""
        Dim iRet As DSO1022A.ErrorCode

        Try

            ' Unlike the other queries, this one does not check m_bInit first. It passes on the
            ' result of DSO1022A.QueryVersion directly.
            iRet = DSO1022A.QueryVersion(sVersion)

            'on failure return unknown error
            If Not iRet = DSO1022A.ErrorCode.None Then
                ' A hardware failure returns an empty string. The code is kept in m_HardwareError,
                ' but no ErrorCodes value reaches the caller.
                m_HardwareError = iRet
                Return ""
            End If

            'or return version
            Return sVersion

        Catch ex As Exception

            ' On an exception, the message text is returned as the result and m_Exception is left
            ' as it was.
            Return ex.Message

        End Try

        Return ""

    End Function

#End Region

#Region "Configuration Functions"

    '''<summary>
    '''Gets an array of values from the Measurement Selection to fill the menu
    '''</summary>
    '''<returns>Array of values</returns>
    '''<remarks></remarks>
    Function GetSelectionValues(ByVal iSelection As Integer) As String()

        ' Indexes 0 to 5 return the live arrays, not copies, so a caller that edits a returned
        ' array changes the labels used by every Select here. Any other index gets a new
        ' one-element empty list.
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
                Return New String() {""}

        End Select

    End Function

    '''<summary>
    '''Passed Configuration from Jade Component SettingsMenu to the Enhanced Module
    '''</summary>
    '''<param name="saSelections"></param>
    '''<param name="saTexts"></param>
    '''<param name="baBooleans"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Function SetConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer

        Try

            ' Copies exactly six elements from each argument into the existing settings arrays. A
            ' shorter or Nothing argument throws and returns Exception. The copies run in order,
            ' so an error on the texts or booleans leaves the selections already updated. Values
            ' are only stored here; they reach the scope at the next QuerySetup.
            Array.Copy(saSelections, SelectionSettings, 6)
            Array.Copy(saTexts, TextSettings, 6)
            Array.Copy(baBooleans, BooleanSettings, 6)

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.None

    End Function

    Public Sub GetWaveformLimits(ByRef dMaxX As Double, ByRef dMinX As Double, ByRef dMaxY As Double, ByRef dMinY As Double, _
                                 ByRef iWaveformValuesX As Integer, ByRef iWaveformValuesY As Integer, ByRef bWaveformOverTime As Boolean, _
                                 ByRef iVerticalDivisions As Integer, ByRef iHorizontalDivisions As Integer)

        Dim dDivisionValue As Double

        Try

            ' Converts the V-scale label to volts per division, and unmatched text falls back to
            ' 0.002, the smallest listed scale.
            Select Case SelectionSettings(1)

                Case Selection1Values(0) : dDivisionValue = 0.002
                Case Selection1Values(1) : dDivisionValue = 0.005
                Case Selection1Values(2) : dDivisionValue = 0.01
                Case Selection1Values(3) : dDivisionValue = 0.02
                Case Selection1Values(4) : dDivisionValue = 0.05
                Case Selection1Values(5) : dDivisionValue = 0.1
                Case Selection1Values(6) : dDivisionValue = 0.2
                Case Selection1Values(7) : dDivisionValue = 0.5
                Case Selection1Values(8) : dDivisionValue = 1
                Case Selection1Values(9) : dDivisionValue = 2
                Case Selection1Values(10) : dDivisionValue = 5
                Case Selection1Values(11) : dDivisionValue = 10
                Case Selection1Values(12) : dDivisionValue = 20
                Case Selection1Values(13) : dDivisionValue = 50
                Case Else
                    dDivisionValue = 0.002
            End Select

            ' Fixes the sample count at 600 in both the caller's output and m_iWaveformValuesY, so
            ' the X range 0 to 599 is a sample index. The Y range is half of the 8 divisions each
            ' way, so "2 V" gives dMaxY 8 and dMinY -8.
            iWaveformValuesY = 600
            m_iWaveformValuesY = 600
            dMaxX = 599
            dMinX = 0
            dMaxY = dDivisionValue * (constVerticalDivisions / 2)
            dMinY = -(dDivisionValue * (constVerticalDivisions / 2))

            ' Marks the waveform as a single series over time with no X segment, which sends
            ' MergeWaveforms down its single-loop path.
            iWaveformValuesX = 0
            m_iWaveformValuesX = 0
            bWaveformOverTime = True
            m_bWaveformOverTime = True
            ' The Double constants are converted to Integer on assignment, giving 8 and 10. If
            ' anything above throws, the catch leaves the outputs partly set.
            iVerticalDivisions = constVerticalDivisions
            iHorizontalDivisions = constHorizontalDivisions

        Catch ex As Exception


        End Try

    End Sub

    Public Sub GetWaveformUnits(ByRef sVerticalUnits As String, ByRef sHorizontalUnits As String, ByRef dVerticalMaxUnits As Double, ByRef dVerticalMinUnits As Double, _
                         ByRef dHorizontalMaxUnits As Double, ByRef dHorizontalMinUnits As Double)
        Try

            ' Uses the same label table as GetWaveformLimits, but in display units: the number in
            ' the label times 4 divisions each way. For example, "20 mV" gives -80 to 80 mV and "5
            ' V" gives -20 to 20 V. Unmatched text gives -1 to 1 V.
            Select Case SelectionSettings(1)

                Case Selection1Values(0) : sVerticalUnits = "mV" : dVerticalMinUnits = -(2 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 2 * (constVerticalDivisions / 2)
                Case Selection1Values(1) : sVerticalUnits = "mV" : dVerticalMinUnits = -(5 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 5 * (constVerticalDivisions / 2)
                Case Selection1Values(2) : sVerticalUnits = "mV" : dVerticalMinUnits = -(10 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 10 * (constVerticalDivisions / 2)
                Case Selection1Values(3) : sVerticalUnits = "mV" : dVerticalMinUnits = -(20 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 20 * (constVerticalDivisions / 2)
                Case Selection1Values(4) : sVerticalUnits = "mV" : dVerticalMinUnits = -(50 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 50 * (constVerticalDivisions / 2)
                Case Selection1Values(5) : sVerticalUnits = "mV" : dVerticalMinUnits = -(100 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 100 * (constVerticalDivisions / 2)
                Case Selection1Values(6) : sVerticalUnits = "mV" : dVerticalMinUnits = -(200 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 200 * (constVerticalDivisions / 2)
                Case Selection1Values(7) : sVerticalUnits = "mV" : dVerticalMinUnits = -(500 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 500 * (constVerticalDivisions / 2)
                Case Selection1Values(8) : sVerticalUnits = "V" : dVerticalMinUnits = -(1 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 1 * (constVerticalDivisions / 2)
                Case Selection1Values(9) : sVerticalUnits = "V" : dVerticalMinUnits = -(2 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 2 * (constVerticalDivisions / 2)
                Case Selection1Values(10) : sVerticalUnits = "V" : dVerticalMinUnits = -(5 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 5 * (constVerticalDivisions / 2)
                Case Selection1Values(11) : sVerticalUnits = "V" : dVerticalMinUnits = -(10 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 10 * (constVerticalDivisions / 2)
                Case Selection1Values(12) : sVerticalUnits = "V" : dVerticalMinUnits = -(20 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 20 * (constVerticalDivisions / 2)
                Case Selection1Values(13) : sVerticalUnits = "V" : dVerticalMinUnits = -(50 * (constVerticalDivisions / 2)) : dVerticalMaxUnits = 50 * (constVerticalDivisions / 2)
                Case Else : sVerticalUnits = "V" : dVerticalMinUnits = -1 : dVerticalMaxUnits = 1
            End Select

            ' The horizontal span is the label's number times 10 divisions, in the label's own
            ' unit, starting at 0, so "50 uS" gives 0 to 500 uS. Unmatched text gives 0 to 10 S.
            ' Only the unit label changes; the numbers are not rescaled to seconds.
            Select Case SelectionSettings(2)

                Case Selection2Values(0) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 2 * constHorizontalDivisions
                Case Selection2Values(1) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 5 * constHorizontalDivisions
                Case Selection2Values(2) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 10 * constHorizontalDivisions
                Case Selection2Values(3) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 20 * constHorizontalDivisions
                Case Selection2Values(4) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 50 * constHorizontalDivisions
                Case Selection2Values(5) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 100 * constHorizontalDivisions
                Case Selection2Values(6) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 200 * constHorizontalDivisions
                Case Selection2Values(7) : sHorizontalUnits = "nS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 500 * constHorizontalDivisions
                Case Selection2Values(8) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 1 * constHorizontalDivisions
                Case Selection2Values(9) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 2 * constHorizontalDivisions
                Case Selection2Values(10) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 5 * constHorizontalDivisions
                Case Selection2Values(11) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 10 * constHorizontalDivisions
                Case Selection2Values(12) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 20 * constHorizontalDivisions
                Case Selection2Values(13) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 50 * constHorizontalDivisions
                Case Selection2Values(14) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 100 * constHorizontalDivisions
                Case Selection2Values(15) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 200 * constHorizontalDivisions
                Case Selection2Values(16) : sHorizontalUnits = "uS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 500 * constHorizontalDivisions
                Case Selection2Values(17) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 1 * constHorizontalDivisions
                Case Selection2Values(18) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 2 * constHorizontalDivisions
                Case Selection2Values(19) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 5 * constHorizontalDivisions
                Case Selection2Values(20) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 10 * constHorizontalDivisions
                Case Selection2Values(21) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 20 * constHorizontalDivisions
                Case Selection2Values(22) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 50 * constHorizontalDivisions
                Case Selection2Values(23) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 100 * constHorizontalDivisions
                Case Selection2Values(24) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 200 * constHorizontalDivisions
                Case Selection2Values(25) : sHorizontalUnits = "mS" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 500 * constHorizontalDivisions
                Case Selection2Values(26) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 1 * constHorizontalDivisions
                Case Selection2Values(27) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 2 * constHorizontalDivisions
                Case Selection2Values(28) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 5 * constHorizontalDivisions
                Case Selection2Values(29) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 10 * constHorizontalDivisions
                Case Selection2Values(30) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 20 * constHorizontalDivisions
                Case Selection2Values(31) : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 50 * constHorizontalDivisions
                Case Else : sHorizontalUnits = "S" : dHorizontalMinUnits = 0 : dHorizontalMaxUnits = 10
            End Select

        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' Sends the current settings to the scope through QuerySetup, waits iDelay milliseconds, then
    ''' asks DSO1022A.QueryMeasurement for the one value named by selection 0 and returns it with
    ''' its unit. Only dReading and sUnits are written; the second and third readings and units stay
    ''' as the caller passed them.
    ''' </summary>
    Public Function QueryReading(ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double, ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String, ByVal iDelay As Integer) As Integer

        Dim sMeasurement As String = ""
        Dim sChannel As String = ""
        Dim bBandwidth As Boolean
        Dim bInvert As Boolean
        Dim dProbeFactor As Double
        Dim dVScale As Double
        Dim dVPosition As Double
        Dim iRet As DSO1022A.ErrorCode
        Dim iStatus As Integer

        Try
            'Make sure all return values are reset
            dReading = 0

            'Set up the instrument
            iStatus = QuerySetup(bBandwidth, bInvert, sChannel, dVPosition, dProbeFactor, dVScale)

            'We accept success or warnings
            If Not iStatus = 0 Then
                ' QuerySetup also performs the m_bInit check, so NotInit and setup exceptions come
                ' back through here before any delay or measurement.
                Return iStatus
            End If

            'Query the given measurement
            'Make sure it is not the None case, because then the reading is defaulted to 0 at the beginning
            MillisecondDelay(iDelay)

            ' Each label maps to a query string and the unit reported with it. "None" and any
            ' unmatched label leave sMeasurement empty, so no query is sent, the reading stays at
            ' 0 and sUnits becomes empty.
            Select Case SelectionSettings(0)

                Case Selection0Values(0) : sMeasurement = "" : sUnits = ""
                Case Selection0Values(1) : sMeasurement = "VRMS?" : sUnits = "VRMS"
                Case Selection0Values(2) : sMeasurement = "FREQ?" : sUnits = "HZ"
                Case Selection0Values(3) : sMeasurement = "VAV?" : sUnits = "VDC"
                Case Selection0Values(4) : sMeasurement = "VPP?" : sUnits = "VPP"
                Case Selection0Values(5) : sMeasurement = "PER?" : sUnits = "S"
                Case Selection0Values(6) : sMeasurement = "VMIN?" : sUnits = "V"
                Case Selection0Values(7) : sMeasurement = "VMAX?" : sUnits = "V"
                Case Selection0Values(8) : sMeasurement = "PWID?" : sUnits = "S"
                Case Selection0Values(9) : sMeasurement = "NWID?" : sUnits = "S"
                Case Selection0Values(10) : sMeasurement = "PDUT?" : sUnits = "%"
                Case Selection0Values(11) : sMeasurement = "NDUT?" : sUnits = "%"
                Case Selection0Values(12) : sMeasurement = "VAMP?" : sUnits = "V"
                Case Selection0Values(13) : sMeasurement = "OVER?" : sUnits = "V"
                Case Selection0Values(14) : sMeasurement = "PRES?" : sUnits = "V"
                Case Else : sMeasurement = "" : sUnits = ""
            End Select

            ' The same iDelay, already slept above, is passed on again to QueryMeasurement along
            ' with the literal "1", and the value comes back directly in dReading.
            If Not sMeasurement = "" Then

                'Measurements will be sent back as numbers
                'We can simply reference the measurement to dReading
                iRet = DSO1022A.QueryMeasurement(sMeasurement, "1", iDelay, dReading)

                'If it failed set the hardware error and return failure
                If Not iRet = DSO1022A.ErrorCode.None Then
                    m_HardwareError = iRet
                    Return ErrorCodes.Hardware
                End If

                'Since Query sets CHP to Missing Pulse when there is no pulse.. we will set this to 0 after error checking
                If Not iStatus = 0 Then
                    If iStatus = -1074126845 Then 'Error code for a missing pulse
                        dReading = 0
                    Else
                        Return iStatus
                    End If
                End If

            End If
            'If the module does not support QueryReading the function can be removed, if the module
            'supports different kinds of reading types then check for the given reading type and fill
            'the reading values with the query response
            Return ErrorCodes.None

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.Exception

    End Function

    ''' <summary>
    ''' Sends the settings through QuerySetup, waits iDelay, and reads a byte waveform for the
    ''' configured channel from DSO1022A.QueryWaveform. It then converts the first
    ''' m_iWaveformValuesY bytes to volts in daWaveform, which the caller must already have
    ''' allocated with at least that many elements.
    ''' </summary>
    Public Function QueryWaveform(ByRef daWaveform() As Double, ByVal iDelay As Integer) As Integer

        'We could be seeing CHAN1 or CHAN2 since we know we'll see only one, we'll load the raw data into this array for processing later
        Dim sChannel As String = ""

        'Scale information
        Dim dVerticalScale As Double 'Vertical Scale is the volts per division
        Dim dVPosition As Double 'Vertical Position in volts
        Dim dProbeFactor As Double 'Probe will be loaded with the probe scale 10 for 10X and 1 for 1X

        'Query Waveform Parameters
        Dim iActualPoints As Integer
        ' Receives the raw screen bytes. The ReDim to m_iWaveformValuesY gives 601 elements,
        ' indexes 0 to 600. Each byte b becomes (100 - b) × scale / 25 volts, and the probe factor
        ' divides and multiplies back out. At 1 V/div a byte of 75 gives 25 × 0.04 = 1 V, 100
        ' gives 0 V, and 0 and 200 give +4 V and -4 V, the edges of the ±4 division window.
        Dim baDataArray() As Byte 'baDataArray is a data array converted to bytes and loaded from the DSO
        Dim sValue As New StringBuilder
        Dim iLoop As Integer
        Dim bInvert As Boolean


        'Handle Errors
        Dim iRet As Integer = 0
        Dim iHWRet As DSO1022A.ErrorCode

        Try

            ' Checked before daWaveform is touched, so an uninitialised call leaves the caller's
            ' array as it was.
            If Not m_bInit Then
                Return ErrorCodes.NotInit
            End If

            'Clear out waveform data in case we have run into an error
            Array.Clear(daWaveform, 0, daWaveform.Length)

            'Get Setup Information
            iRet = QuerySetup(bInvert, bInvert, sChannel, dVPosition, dProbeFactor, dVerticalScale)

            'We accept success or warnings
            If Not iRet = 0 Then
                ' A setup failure returns after the array was cleared, so the caller sees zeros
                ' rather than the previous waveform.
                Return iRet
            End If

            'InitilizeChart
            'Make Sure to pass through all necessary information
            'Querying Setup you should get the Channel, Probe, Timebase and VScale

            'Query the Waveform Data from the screen
            MillisecondDelay(iDelay)

            'Resize the Byte Array of the Data
            ReDim baDataArray(m_iWaveformValuesY)

            'Query the given Waveform
            'Waveform will be queried in a Byte Array baDataArray
            'Function Send back the number of points or Error Code in iActualPoints
            iHWRet = DSO1022A.QueryWaveform(sChannel, "", iDelay, iActualPoints, baDataArray)

            'If it failed set the hardware error and return failure
            If Not iHWRet = DSO1022A.ErrorCode.None Then
                ' On a hardware failure daWaveform stays zeroed from the clear above.
                m_HardwareError = iHWRet
                Return ErrorCodes.Hardware
            End If

            'CalculateWaveform
            For iLoop = 0 To m_iWaveformValuesY - 1
                'daWaveform point = (100 - baDataArray point) times a 25th of the volts per division
                daWaveform(iLoop) = ((100 - baDataArray(iLoop)) * ((dVerticalScale / dProbeFactor) / 25)) * dProbeFactor
            Next iLoop

            ' iRet is 0 here, because any nonzero setup result already returned above.
            Return iRet

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.Exception

    End Function

    ''' <summary>
    ''' Checks initialisation, then reports success without writing the waveform, readings or units,
    ''' so callers get back whatever they passed in. This matches m_bSupportsWaveformReadings being
    ''' False.
    ''' </summary>
    Public Function QueryWaveformReading(ByRef baWaveform() As Double, _
                                         ByVal iDelay As Integer, ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double, _
                                         ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String) As Integer
        Try
            If Not m_bInit Then
                Return ErrorCodes.NotInit
            End If

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    ''' <summary>
    ''' Answers NotSupported once initialised, or NotInit before that, and leaves bmpImage
    ''' untouched. m_bSupportsImages is False to match.
    ''' </summary>
    Public Function QueryImage(ByRef bmpImage As Image) As Integer
        Try

            If Not m_bInit Then
                Return ErrorCodes.NotInit
            End If

            Return ErrorCodes.NotSupported
        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
    End Function

    ''' <summary>
    ''' Works out how far dTestReading lies outside the allowed band chosen by selection 5, and
    ''' writes 0 when it is inside; the pass or fail decision is left to the caller. The nominal
    ''' modes ignore the reference arguments and read the nominal from text setting 0, replacing the
    ''' dNominal argument. For "Waveform" or an unmatched method no case runs, dDeviation keeps the
    ''' caller's value and the result is still None.
    ''' </summary>
    Public Function CompareReading(ByVal dRefMinReading As Double, ByVal dRefMaxReading As Double, ByVal dTestReading As Double, _
                                    ByVal dNominal As Double, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, _
                                    ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, _
                                    ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer

        Try

            'Here we check for the Selection of the comparison by comparing Selection5 to its possible values, Nominal, Ref or Waveform
            Select Case SelectionSettings(5)
                'If we have comparison method 0 which is set to Nominal Volts
                Case Selection5Values(0)
                    'We begin with a test deviation of 0
                    dDeviation = 0
                    ' Val reads the leading number of the text, so "5", "5.0" and "5 V" all give
                    ' 5, and text with no number gives 0. Example: nominal 5 with tolerances +0.2
                    ' and -0.2 accepts 4.8 to 5.2, so a reading of 5.5 sets dDeviation to 0.3 and
                    ' 4.6 sets it to 0.2.
                    dNominal = Val(TextSettings(0))
                    'Now if the Measured value is too small we record how far below the limit it is
                    If dTestReading < dNominal - dNegativeTolerance Then
                        dDeviation = Math.Abs(dNominal - dNegativeTolerance - dTestReading)
                    End If
                    'And likewise if it is too large
                    If dTestReading > dNominal + dPositiveTolerance Then
                        dDeviation = Math.Abs(dTestReading - (dNominal + dPositiveTolerance))
                    End If
                    'Now the deviations will be used in conjunction with our tolerances in the parent code

                    'If we have a comparison method of 1 which is set to Reference Volts
                Case Selection5Values(1)
                    'Now lets provide a case for if there is No Reference
                    If bNoRef = True Then
                        'Here we have No reference values, so we set the deviation to the NoRefTolerance
                        dDeviation = dNoRefTolerance
                    Else
                        'If there are reference values... those are the RefMin and RefMax... we start with deviation 0
                        dDeviation = 0
                        'If we are in a Compare with Merge
                        If bCompareMerge = True Then
                            'Then check for deviations in both the Minimum and Maximum reference values
                            If dTestReading < dRefMinReading - dNegativeTolerance Then
                                ' With a merged reference, the band runs from the minimum less the
                                ' negative tolerance to the maximum plus the positive tolerance.
                                ' References 4.9 and 5.1 with tolerance 0.1 accept 4.8 to 5.2, so
                                ' 5.35 gives 0.15. Without a reference, dDeviation is set to
                                ' dNoRefTolerance and the reading is not examined.
                                dDeviation = Math.Abs(dRefMinReading - dNegativeTolerance - dTestReading)
                            End If
                            If dTestReading > dRefMaxReading + dPositiveTolerance Then
                                dDeviation = Math.Abs(dTestReading - (dRefMaxReading + dPositiveTolerance))
                            End If
                        Else
                            'If we are not in a Compare / Merge.. then we only check the Minimum Reference
                            If dTestReading < dRefMinReading - dNegativeTolerance Then
                                dDeviation = Math.Abs(dRefMinReading - dNegativeTolerance - dTestReading)
                            End If
                            If dTestReading > dRefMinReading + dPositiveTolerance Then
                                dDeviation = Math.Abs(dTestReading - (dRefMinReading + dPositiveTolerance))
                            End If
                        End If
                    End If
                    'Again, these deviations will be used in conjunction with their respective tolerances in the parent code

                    'If we have a comparison method of 2 which is set to Nominal %
                    'We begin with a test deviation of 0
                Case Selection5Values(2)
                    ' In percent mode the tolerances are percentages of the nominal. Nominal 10
                    ' with 5% each way accepts 9.5 to 10.5, so a reading of 11 gives 11 - 10.5 =
                    ' 0.5 and a reading of 9 also gives 0.5. The deviation is in reading units,
                    ' not percent.
                    dDeviation = 0
                    dNominal = Val(TextSettings(0))
                    'Now if the Measured value is too small we record how far below the limit it is
                    If dTestReading < dNominal - (dNominal * (dNegativeTolerance / 100)) Then
                        dDeviation = Math.Abs(dNominal - (dNominal * (dNegativeTolerance / 100)) - dTestReading)
                    End If
                    'And likewise if it is too large
                    If dTestReading > dNominal + (dNominal * (dPositiveTolerance / 100)) Then
                        dDeviation = Math.Abs(dTestReading - (dNominal + (dNominal * (dPositiveTolerance / 100))))
                    End If
                    'Now the deviations will be used in conjunction with our tolerances in the parent code

                    'If we have a comparison method of 3 which is set to Reference %
                Case Selection5Values(3)
                    'Now lets provide a case for if there is No Reference
                    If bNoRef = True Then
                        'Here we have No Reference.. so we set the deviation to the NoRefTolerance
                        dDeviation = dNoRefTolerance
                    Else
                        'If there is a Reference then we have as reference values RefMin and RefMax... we start deviation at 0
                        dDeviation = 0
                        'If we have a Compare with Merge
                        If bCompareMerge = True Then
                            'There are deviations possible for both Minimum and Maximum Reference
                            If dTestReading < dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)) Then
                                ' Percent of the reference: the low limit is the reference minimum
                                ' less that percent of itself, and the high limit is the reference
                                ' maximum plus that percent of itself. References 4 and 6 with 10%
                                ' accept 3.6 to 6.6, so a reading of 7 gives 0.4.
                                dDeviation = Math.Abs(dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)) - dTestReading)
                            End If
                            If dTestReading > dRefMaxReading + (dRefMaxReading * (dPositiveTolerance / 100)) Then
                                dDeviation = Math.Abs(dTestReading - (dRefMaxReading + (dRefMaxReading * (dPositiveTolerance / 100))))
                            End If
                        Else
                            'If we are not Compare with Merge then there is only a reference MIN, so deviations are only checked for against MIN
                            If dTestReading < dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)) Then
                                dDeviation = Math.Abs(dRefMinReading - (dRefMinReading * (dNegativeTolerance / 100)) - dTestReading)
                            End If
                            If dTestReading > dRefMinReading + (dRefMinReading * (dPositiveTolerance / 100)) Then
                                dDeviation = Math.Abs(dTestReading - (dRefMinReading + (dRefMinReading * (dPositiveTolerance / 100))))
                            End If
                        End If
                    End If

            End Select

            ' Only an exception changes the result code. An out-of-band reading still returns
            ' None, with the distance in dDeviation.
            Return ErrorCodes.None
        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception
        End Try

    End Function

    ''' <summary>
    ''' For the "Waveform" method, walks m_iWaveformValuesY points and reports the largest single
    ''' excursion outside the reference band as dDeviation and the sum of all excursions as dArea,
    ''' both in volts. Under any other method both outputs keep the caller's values. All three
    ''' arrays must hold at least that many points; otherwise the index error is returned as
    ''' Exception.
    ''' </summary>
    Public Function CompareWaveforms(ByVal baRefMinWaveform() As Double, ByVal baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double, _
                                     ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, _
                                     ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, ByRef dArea As Double, _
                                     ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer


        Dim dPlotDelta As Double
        Dim iPlottedPoints As Integer

        Try

            Select Case SelectionSettings(5)
                'If we have comparison method 4 which is set to Waveform
                Case Selection5Values(4)
                    'We start with a thickness at zero
                    dDeviation = 0
                    ' Both outputs start at zero, so a waveform that stays fully inside the band
                    ' returns 0 and 0.
                    dArea = 0

                    'Then for every point on the waveform we enter the loop
                    For iPlottedPoints = 0 To m_iWaveformValuesY - 1

                        'The delta (or calculated deviation) will equal the TestWaveform delta which is obtained by taking the
                        'TestWaveform point and subtracting it from each point in the RefMinWaveform.
                        'We would use MinWaveform in order to calculate negative deviation from waveform minimum
                        dPlotDelta = baTestWaveform(iPlottedPoints) - (baRefMinWaveform(iPlottedPoints) - dNegativeTolerance)
                        'If there is a negative deviation aka the delta is negative...
                        If dPlotDelta < 0 Then
                            'We force absolute value waveform delta, aka magnitude or magnitude of deviation.
                            dPlotDelta = Math.Abs(dPlotDelta)
                            'Now if this deviation is greater than the greatest deviation on the plot... then we record the deviation
                            If dPlotDelta > dDeviation Then
                                ' Lower band check. At a point with reference minimum 1.0 V and
                                ' negative tolerance 0.1, a test value of 0.8 is 0.1 below the 0.9
                                ' limit, so 0.1 may become the new maximum and is added to the
                                ' area.
                                dDeviation = dPlotDelta
                            End If
                            'Now If this deviation, whether it is the deviation or not, is greater than 0
                            If dPlotDelta > 0 Then
                                'We add this deeviation to the "dArea" or total area of deviations thus far.
                                dArea = dArea + dPlotDelta
                            End If
                        End If

                        'If we are in CompareMerge mode, in addition to the above scenario, we also calculate the deltas for the waveform being above RefMax or Ref Top
                        'With a Compare Merge we want the area to only be captured if the deviation made the waveform thicker overall (Surpass the reference boundary)
                        If bCompareMerge = True Then
                            'In order to reach positive deviation above the plot line, we would take the TestWaveform point and subtract it from each point in the RefMaxWaveform.
                            'MaxWaveform which will bring us positive deviations the furthest point from the MaxWaveform that is surpassed
                            dPlotDelta = baTestWaveform(iPlottedPoints) - (baRefMaxWaveform(iPlottedPoints) + dPositiveTolerance)
                            'In waveforms above the MaxWaveform we will have positive deltas
                            'The deviation if the max positive deviation from the MaxWaveform that is surpassed by any part of the test waveform
                            If dPlotDelta > 0 Then
                                'We take the absolute value of the delta and compare it to the maximum deviation (the magnitude of deviation)
                                dPlotDelta = Math.Abs(dPlotDelta)
                                ' Upper band check in merge mode. A reference maximum of 1.2 with
                                ' positive tolerance 0.1 and a test value of 1.5 gives an
                                ' excursion of 0.2, which may replace the maximum and is added to
                                ' the area.
                                If dPlotDelta > dDeviation Then
                                    'If this deviation surpasses the current deviation then the current deviation which is the greatest deviation from a waveform
                                    'here will be recorded as the deviation until it is outdone.
                                    dDeviation = dPlotDelta
                                End If
                                If dPlotDelta > 0 Then
                                    'The addition of these positive deviations to the standing magnitude of deviations (dArea=dArea+dPlotDelta)
                                    dArea = dArea + dPlotDelta
                                End If
                            End If
                        Else ' If we are not in COMPARE MERGE mode then the boundary that is not crossed is just the minimum Ref waveform, so we will also
                            'use the MinWaveform for location determination of the positive deviation
                            dPlotDelta = baTestWaveform(iPlottedPoints) - (baRefMinWaveform(iPlottedPoints) + dPositiveTolerance)
                            ' Without merging, the upper limit is the reference minimum plus the
                            ' positive tolerance, so both limits are taken from the single
                            ' reference waveform and the maximum array is not read.
                            If dPlotDelta > 0 Then
                                If dPlotDelta > dDeviation Then
                                    dDeviation = dPlotDelta
                                End If
                                If dPlotDelta > 0 Then
                                    dArea = dArea + dPlotDelta
                                End If
                            End If
                        End If

                    Next iPlottedPoints
            End Select

            ' As in CompareReading, an out-of-band waveform still returns None, and the caller
            ' judges dDeviation and dArea against its own limits.
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

    ''' <summary>
    ''' Returns None without comparing anything or writing dDeviation or dArea, so both keep
    ''' whatever the caller passed.
    ''' </summary>
    Public Function CompareImages(ByVal bmpRefImage As Image, ByVal bmpTestImage As Image, _
                                    ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, _
                                    ByRef dDeviation As Double, ByRef dArea As Double, _
                                    ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Try

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

    ''' <summary>
    ''' Widens the reference window [dRefMinReading, dRefMaxReading] to include dTestReading and
    ''' never narrows it. References 4.9 and 5.1 merged with 5.3 become 4.9 and 5.3, while 5.0
    ''' changes nothing. The caller seeds both bounds; seeding both with the first reading gives a
    ''' zero-width start.
    ''' </summary>
    Public Function MergeReadings(ByRef dRefMinReading As Double, ByRef dRefMaxReading As Double, ByVal dTestReading As Double) As Integer
        Try
            'Here we set up a simple method of merging the RefMin and RefMax values with the TestReading
            If dTestReading < dRefMinReading Then
                dRefMinReading = dTestReading
            End If
            If dTestReading > dRefMaxReading Then
                dRefMaxReading = dTestReading
            End If
            'When the reference MIN and MAX values are merged with the test value this way they will create a feed window around the perfect test LCH
            'in which the next test reading will fall when added to the established reference.
            '***Note... this can create serious tolerance problems of enough points are merged in because the perfect test could be determined with outlier data.
            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

    ''' <summary>
    ''' Point-by-point version of MergeReadings. Wherever the test sample lies beyond a reference
    ''' minimum or maximum sample, that sample is moved out to the test value. The reference arrays
    ''' are changed in place and must hold as many points as the loops read.
    ''' </summary>
    Public Function MergeWaveforms(ByRef baRefMinWaveform() As Double, ByRef baRefMaxWaveform() As Double, ByVal baTestWaveform() As Double) As Integer
        Dim iPlottedPoints As Integer

        Try

            ' When the waveform is not a single time series, the data is laid out as
            ' m_iWaveformValuesX points followed by m_iWaveformValuesY points, and the second loop
            ' is offset by the X count. With X at 0, both paths cover indexes 0 to Y-1.
            If m_bWaveformOverTime = False Then

                For iPlottedPoints = 0 To m_iWaveformValuesX - 1

                    If baTestWaveform(iPlottedPoints) < baRefMinWaveform(iPlottedPoints) Then
                        baRefMinWaveform(iPlottedPoints) = baTestWaveform(iPlottedPoints)
                    End If

                    If baTestWaveform(iPlottedPoints) > baRefMaxWaveform(iPlottedPoints) Then
                        baRefMaxWaveform(iPlottedPoints) = baTestWaveform(iPlottedPoints)
                    End If
                Next iPlottedPoints

                For iPlottedPoints = 0 To m_iWaveformValuesY - 1

                    If baTestWaveform(m_iWaveformValuesX + iPlottedPoints) < baRefMinWaveform(m_iWaveformValuesX + iPlottedPoints) Then
                        baRefMinWaveform(m_iWaveformValuesX + iPlottedPoints) = baTestWaveform(m_iWaveformValuesX + iPlottedPoints)
                    End If

                    If baTestWaveform(m_iWaveformValuesX + iPlottedPoints) > baRefMaxWaveform(m_iWaveformValuesX + iPlottedPoints) Then
                        baRefMaxWaveform(m_iWaveformValuesX + iPlottedPoints) = baTestWaveform(m_iWaveformValuesX + iPlottedPoints)
                    End If
                Next iPlottedPoints

            Else

                ' Single-series path, which merges indexes 0 to m_iWaveformValuesY - 1, that is 0
                ' to 599 after GetWaveformLimits.
                For iPlottedPoints = 0 To m_iWaveformValuesY - 1

                    If baTestWaveform(iPlottedPoints) < baRefMinWaveform(iPlottedPoints) Then
                        baRefMinWaveform(iPlottedPoints) = baTestWaveform(iPlottedPoints)
                    End If

                    If baTestWaveform(iPlottedPoints) > baRefMaxWaveform(iPlottedPoints) Then
                        baRefMaxWaveform(iPlottedPoints) = baTestWaveform(iPlottedPoints)
                    End If

                Next iPlottedPoints

            End If

            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

#End Region

#Region "System Functions"

    ''' <summary>
    ''' Sends only the instrument reset, without the clear-status, lock and setup steps of Init, and
    ''' leaves m_bInit True. QuerySetup sends the channel, trigger and timebase settings again at
    ''' the next reading or waveform query.
    ''' </summary>
    Public Function Reset() As Integer
        Dim iRet As DSO1022A.ErrorCode

        Try

            If m_bInit = False Then
                Return ErrorCodes.NotInit
            End If

            'Reset the instrument
            iRet = DSO1022A.Reset()

            'If it failed set the hardware error and return failure
            If Not iRet = DSO1022A.ErrorCode.None Then
                m_HardwareError = iRet
                Return ErrorCodes.Hardware
            End If

            Return ErrorCodes.None

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception


        End Try

        Return ErrorCodes.Exception

    End Function

    ''' <summary>
    ''' Blocks the calling thread with Thread.Sleep. A value of 0 only yields, -1 waits forever, and
    ''' other negative values throw ArgumentOutOfRangeException, which the calling method catches
    ''' and returns as Exception.
    ''' </summary>
    Private Sub MillisecondDelay(ByVal iDelay As Integer)

        System.Threading.Thread.Sleep(iDelay)

    End Sub

#End Region

#Region "Pin, Sequence and Component Measurement Settings Array Setting Functions"

    ''' <summary>
    ''' Makes the same six-element copies as SetConfiguration, into the pin arrays. A short argument
    ''' returns Exception, and copies made before the failure are kept.
    ''' </summary>
    Public Function SetPinConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer

        Try

            Array.Copy(saSelections, PinSelectionSettings, 6)
            Array.Copy(saTexts, PinTextSettings, 6)
            Array.Copy(baBooleans, PinBooleanSettings, 6)

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.None

    End Function

    ''' <summary>
    ''' Makes the same six-element copies into the component arrays, with the same partial-copy
    ''' behaviour on a short argument.
    ''' </summary>
    Public Function SetComponentConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer

        Try

            Array.Copy(saSelections, ComponentSelectionSettings, 6)
            Array.Copy(saTexts, ComponentTextSettings, 6)
            Array.Copy(baBooleans, ComponentBooleanSettings, 6)

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.None

    End Function

    ''' <summary>
    ''' Makes the same six-element copies into the sequence arrays, with the same partial-copy
    ''' behaviour on a short argument.
    ''' </summary>
    Public Function SetSequenceConfiguration(ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer

        Try

            Array.Copy(saSelections, SequenceSelectionSettings, 6)
            Array.Copy(saTexts, SequenceTextSettings, 6)
            Array.Copy(baBooleans, SequenceBooleanSettings, 6)

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.None

    End Function

#End Region

#Region "Pin Selection Values"

    ''' <summary>
    ''' Returns the pin lists for indexes 0 to 5, each holding a single empty string, and a new
    ''' one-element empty list for any other index, so every index gives the same content.
    ''' </summary>
    Public Function GetPinSelectionValues(ByVal iSelection As Integer) As String()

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
                Return New String() {""}

        End Select

    End Function

#End Region

#Region "Component Sequence Selection Values"

    ''' <summary>
    ''' Returns the component lists, each holding a single empty string, by index; other indexes
    ''' give a new empty list.
    ''' </summary>
    Public Function GetComponentSelectionValues(ByVal iSelection As Integer) As String()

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
                Return New String() {""}

        End Select

    End Function

#End Region

#Region "Sequence Selection Values"

    ''' <summary>
    ''' Returns the sequence lists, each holding a single empty string, by index; other indexes give
    ''' a new empty list.
    ''' </summary>
    Public Function GetSequenceSelectionValues(ByVal iSelection As Integer) As String()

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
                Return New String() {""}

        End Select

    End Function

#End Region

#Region "Error Message"

    ''' <summary>
    ''' Turns an ErrorCodes value into text using the shared m_Exception and m_HardwareError, which
    ''' hold the most recent failure of their kind. If Exception is asked for before any exception
    ''' was stored, the member access throws and the catch returns that new exception's message.
    ''' </summary>
    Public Function ErrorMessage(ByVal iErrorCode As Integer) As String

        ErrorMessage = ""

        Try

            Select Case iErrorCode

                Case ErrorCodes.None : ErrorMessage = "Operation completed successfully"
                Case ErrorCodes.InvalidReadingType : ErrorMessage = "Reading type not supported by the system"
                Case ErrorCodes.Exception : ErrorMessage = "Exception Error:" + vbCrLf + m_Exception.Message + vbCrLf + m_Exception.StackTrace
                Case ErrorCodes.AlreadyInit : ErrorMessage = "System already initialized."
                Case ErrorCodes.NotInit : ErrorMessage = "System has not been initialized."
                Case ErrorCodes.NotSupported : ErrorMessage = "Function not supported by this system."
                Case ErrorCodes.TimeOut : ErrorMessage = "Serial Communication timed out."
                Case ErrorCodes.InvalidPort : ErrorMessage = "Port Setting is invalid. If set to None, this keeps the DMM from being activated."
                ' The hardware text comes from DSO1022A.ErrorString for the stored code and is
                ' appended directly after the colon.
                Case ErrorCodes.Hardware : ErrorMessage = "Hardware Error:" + DSO1022A.ErrorString(m_HardwareError)
                Case Else : ErrorMessage = "Invalid Error Code"

            End Select


            Return ErrorMessage
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

#End Region

#Region "Device Setup"

    ''' <summary>
    ''' Writes one log line when a text stream is open. WriteLine already ends the line, so the
    ''' extra vbCrLf leaves a blank line after each message.
    ''' </summary>
    Private Sub WriteString(ByVal sMessage As String)

        If tsStream IsNot Nothing Then
            tsStream.WriteLine(sMessage + vbCrLf)

        End If

    End Sub


    ''' <summary>
    ''' Translates the six selections, text fields and checkboxes into scope commands and sends them
    ''' in a fixed order: probe, trigger, channel, timebase, acquisition and waveform format. It
    ''' hands back the channel, vertical position, probe factor and volts per division so the caller
    ''' can convert waveform bytes. It runs before every reading and waveform, so setting changes
    ''' reach the scope at the next query.
    ''' </summary>
    Public Function QuerySetup(ByVal bCompare As Boolean, ByVal bNominal As Boolean, ByRef sChannel As String, ByRef dVPosition As Double, _
                               ByRef dProbeFactor As Double, ByRef dVScale As Double) As Integer


        'Scale information
        Dim dTimeBase As Double 'Time Base is the seconds per division
        Dim saParseTrigger() As String
        Dim sChannelFactor() As String
        Dim sTrigger As String
        Dim sBandwidth As String
        Dim iHaveTriggered As Integer
        Dim sTriggerCoupling As String
        Dim sHFReject As String
        Dim sPulseWidth As String
        Dim sChannelCoupling As String
        Dim dHorizontalDelay As Double
        Dim sSweep As String
        Dim sInvert As String
        Dim sSource As String
        Dim sTriggerPolarity As String
        Dim sTriggerLevel As String

        Try
            If Not m_bInit Then
                Return ErrorCodes.NotInit
            End If

            ' Checked means a 1X probe and the default unchecked state means 10X. The same factor
            ' goes to ConfigureProbe and back to the caller.
            If BooleanSettings(3) = True Then
                dProbeFactor = 1
            Else
                dProbeFactor = 10
            End If

            'This selection sets the V scale
            Select Case SelectionSettings(1)

                Case Selection1Values(0) : dVScale = 0.002
                Case Selection1Values(1) : dVScale = 0.005
                Case Selection1Values(2) : dVScale = 0.01
                Case Selection1Values(3) : dVScale = 0.02
                Case Selection1Values(4) : dVScale = 0.05
                Case Selection1Values(5) : dVScale = 0.1
                Case Selection1Values(6) : dVScale = 0.2
                Case Selection1Values(7) : dVScale = 0.5
                Case Selection1Values(8) : dVScale = 1
                Case Selection1Values(9) : dVScale = 2
                Case Selection1Values(10) : dVScale = 5
                Case Selection1Values(11) : dVScale = 10
                Case Selection1Values(12) : dVScale = 20
                Case Selection1Values(13) : dVScale = 50
                ' Unmatched scale text sends 0.02 V/div.
                Case Else : dVScale = 0.02
            End Select

            'This selection sets the time base
            Select Case SelectionSettings(2)

                Case Selection2Values(0) : dTimeBase = 0.000000002
                Case Selection2Values(1) : dTimeBase = 0.000000005
                Case Selection2Values(2) : dTimeBase = 0.00000001
                Case Selection2Values(3) : dTimeBase = 0.00000002
                Case Selection2Values(4) : dTimeBase = 0.00000005
                Case Selection2Values(5) : dTimeBase = 0.0000001
                Case Selection2Values(6) : dTimeBase = 0.0000002
                Case Selection2Values(7) : dTimeBase = 0.0000005
                Case Selection2Values(8) : dTimeBase = 0.000001
                Case Selection2Values(9) : dTimeBase = 0.000002
                Case Selection2Values(10) : dTimeBase = 0.000005
                Case Selection2Values(11) : dTimeBase = 0.00001
                Case Selection2Values(12) : dTimeBase = 0.00002
                Case Selection2Values(13) : dTimeBase = 0.00005
                Case Selection2Values(14) : dTimeBase = 0.0001
                Case Selection2Values(15) : dTimeBase = 0.0002
                Case Selection2Values(16) : dTimeBase = 0.0005
                Case Selection2Values(17) : dTimeBase = 0.001
                Case Selection2Values(18) : dTimeBase = 0.002
                Case Selection2Values(19) : dTimeBase = 0.005
                Case Selection2Values(20) : dTimeBase = 0.01
                Case Selection2Values(21) : dTimeBase = 0.02
                Case Selection2Values(22) : dTimeBase = 0.05
                Case Selection2Values(23) : dTimeBase = 0.1
                Case Selection2Values(24) : dTimeBase = 0.2
                Case Selection2Values(25) : dTimeBase = 0.5
                Case Selection2Values(26) : dTimeBase = 1
                Case Selection2Values(27) : dTimeBase = 2
                Case Selection2Values(28) : dTimeBase = 5
                Case Selection2Values(29) : dTimeBase = 10
                Case Selection2Values(30) : dTimeBase = 20
                Case Selection2Values(31) : dTimeBase = 50
                ' Timebase labels become seconds per division, so "5 mS" is 0.005. Unmatched text
                ' gives 0.0001, which is 100 uS/div.
                Case Else : dTimeBase = 0.0001
            End Select

            ' The acquisition sweep is always NORM; the Trig Auto checkbox chooses only the
            ' trigger mode passed to ConfigureTrigger.
            sSweep = "NORM"

            'Test Case statement for Measurement trigger source setting
            Select Case SelectionSettings(3)
                Case Selection3Values(0) : sSource = "CHAN1"
                Case Selection3Values(1) : sSource = "CHAN2"
                Case Selection3Values(2) : sSource = "EXT"
                Case Selection3Values(3) : sSource = "EXT5"
                Case Selection3Values(4) : sSource = "ACL"
                Case Else : sSource = ""
            End Select

            'Test Case statement for Measurement trigger coupling setting
            Select Case SelectionSettings(4)
                Case Selection4Values(0) : sTriggerCoupling = "AC" : sHFReject = "OFF"
                Case Selection4Values(1) : sTriggerCoupling = "DC" : sHFReject = "OFF"
                Case Selection4Values(2) : sTriggerCoupling = "AC" : sHFReject = "ON"
                Case Selection4Values(3) : sTriggerCoupling = "LF" : sHFReject = "OFF"
                ' Unmatched coupling text sends empty coupling and reject strings.
                Case Else : sTriggerCoupling = "" : sHFReject = ""
            End Select

            ' Val takes the leading number, so "0.001" gives a delay of 0.001 and empty or
            ' non-numeric text gives 0. The vertical position is also handed back to the caller.
            dHorizontalDelay = Val(TextSettings(1))
            dVPosition = Val(TextSettings(2))

            'Test Case statement for the trigger/polarity setting
            saParseTrigger = TextSettings(3).Split("|")
            ' The trigger text is split on "|", so "0.5|0.0001|Fall" gives level "0.5", second
            ' field "0.0001" and slope NEG. Fewer fields fill the second field with "0" and the
            ' slope with POS, and an unknown slope word also becomes POS. Empty text yields one
            ' empty element, sent as the level. More than three fields send level "0", second
            ' field "0" and POS.
            If saParseTrigger.Length = 3 Then

                sTriggerLevel = saParseTrigger(0)
                sPulseWidth = saParseTrigger(1)

                Select Case saParseTrigger(2)
                    Case "Rise" : sTriggerPolarity = "POS"
                    Case "Fall" : sTriggerPolarity = "NEG"
                    Case "Both" : sTriggerPolarity = "ALT"
                    Case Else : sTriggerPolarity = "POS"
                End Select

            ElseIf saParseTrigger.Length = 2 Then

                sTriggerLevel = saParseTrigger(0)
                sPulseWidth = saParseTrigger(1)
                sTriggerPolarity = "POS"

            ElseIf saParseTrigger.Length = 1 Then

                sTriggerLevel = saParseTrigger(0)
                sPulseWidth = "0"
                sTriggerPolarity = "POS"

            Else

                sTriggerLevel = "0"
                sPulseWidth = "0"
                sTriggerPolarity = "POS"

            End If

            'Test Case statement for the channel from the 2 channel textbox setting
            sChannelFactor = TextSettings(4).Split("|")
            ' Channel text is "name|coupling", so "CHAN2|AC" gives CHAN2 with AC coupling. A bare
            ' "CHAN2" defaults to DC, and so does an unknown coupling word. The channel name is
            ' passed on exactly as typed.
            If sChannelFactor.Length = 2 Then
                sChannel = sChannelFactor(0)
                Select Case sChannelFactor(1)
                    Case "AC" : sChannelCoupling = "AC"
                    Case "DC" : sChannelCoupling = "DC"
                    Case "GND" : sChannelCoupling = "GND"
                    Case Else : sChannelCoupling = "DC"
                End Select
            ElseIf sChannelFactor.Length = 1 Then
                sChannel = sChannelFactor(0)
                sChannelCoupling = "DC"
            Else
                sChannel = "CHAN1"
                sChannelCoupling = "DC"
            End If


            If BooleanSettings(0) = True Then
                sBandwidth = "ON"
            Else
                sBandwidth = "OFF"
            End If

            If BooleanSettings(1) = True Then
                sTrigger = "AUTO"
            Else
                sTrigger = "NORM"
            End If

            If BooleanSettings(2) = True Then
                sInvert = "ON"
            Else
                sInvert = "OFF"
            End If

            ' Passed to ConfigureAcquisition together with sSweep, and set to 1 on every call.
            iHaveTriggered = 1

            'Setup Probe Factor, Trigger, Channel and Timebase so that these settings can be applied to the Oscilliscope 

            DSO1022A.ConfigureProbe(sChannel, dProbeFactor)
            ' These calls run in this order on every query, and QuerySetup returns None unless one
            ' of them throws.
            DSO1022A.ConfigureTrigger(sSource, sTriggerLevel, sTriggerPolarity, sPulseWidth, sTrigger, sHFReject, sTriggerCoupling)
            DSO1022A.ConfigureChannel(sChannel, dVScale, sChannelCoupling, dVPosition, sBandwidth, sInvert)
            DSO1022A.ConfigureTimeBase(dTimeBase, dHorizontalDelay)
            DSO1022A.ConfigureAcquisition(sSweep, iHaveTriggered)
            ' The waveform is requested as m_iWaveformValuesY points in BYTE format, which is what
            ' the byte buffer and the conversion in QueryWaveform expect.
            DSO1022A.ConfigureWaveform("NORM", m_iWaveformValuesY, "BYTE")


            Return ErrorCodes.None
        Catch ex As Exception
            m_Exception = ex
            Return ErrorCodes.Exception
        End Try
        Return ErrorCodes.Exception
    End Function

#End Region

#Region "Jade Additional Functions"

    ''' <summary>
    ''' Only marks the module as uninitialised; the instrument is not contacted until Init.
    ''' </summary>
    Public Sub New()

        Try
            m_bInit = False
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns NotInit before Init and NotSupported after it; the tables are neither read nor
    ''' changed.
    ''' </summary>
    Public Function ProcessTroublesheet(ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer

        Try

            If Not m_bInit Then
                Return ErrorCodes.NotInit
            End If

            Return ErrorCodes.NotSupported

        Catch ex As Exception

            m_Exception = ex
            Return ErrorCodes.Exception

        End Try

        Return ErrorCodes.Exception

    End Function

    ''' <summary>
    ''' Always black whatever the value; GetComponentColor and GetDifferenceGridColor below behave
    ''' the same way.
    ''' </summary>
    Public Function GetGridColor(ByVal dValue As Double) As Color

        Try

            Return Color.Black

        Catch ex As Exception

            m_Exception = ex
            Return Color.Black

        End Try

    End Function

    Public Function GetComponentColor(ByVal dValue As Double) As Color

        Try

            Return Color.Black

        Catch ex As Exception

            m_Exception = ex
            Return Color.Black

        End Try

    End Function

    Public Function GetDifferenceGridColor(ByVal dValue As Double) As Color

        Try

            Return Color.Black

        Catch ex As Exception

            m_Exception = ex
            Return Color.Black

        End Try

    End Function

    ''' <summary>
    ''' Returns None without touching any of the four tables.
    ''' </summary>
    Public Function MergeScan(ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer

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
    Public Sub GetProberOffset(ByRef dXOffset As Double, ByRef dYOffset As Double)

    End Sub

    ''' <summary>
    ''' Returns 100 as its result and does not assign iMilliseconds, so the caller's value is
    ''' unchanged.
    ''' </summary>
    Public Function GetMeasurementTime(ByRef iMilliseconds As Integer) As Integer

        Return 100

    End Function

    'This query returns strings to add to the signature minmax database
    Public Function GetSignatureFields(ByRef sField1 As String, ByRef sField2 As String, ByRef sField3 As String, ByRef sField4 As String) As Integer

        'These FieldStrings would appear in the database as 
        'Range    Setting0
        'Range    Setting1
        'Range    Text0
        'Range    Text1


        sField1 = "Range" & vbTab & "Setting0"
        ' Each field is a tab-separated pair of a column group and a settings slot name, and the
        ' four pairs refer to selections 0 and 1 and text fields 0 and 1.
        sField2 = "Range" & vbTab & "Setting1"
        sField3 = "Range" & vbTab & "Text0"
        sField4 = "Range" & vbTab & "Text1"

        Return ErrorCodes.None

    End Function

#End Region

End Class
