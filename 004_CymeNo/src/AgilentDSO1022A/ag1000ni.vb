Imports System.Runtime.InteropServices
Imports System.Text
Namespace AgilentDSO1022A
''' <summary>
''' A .NET wrapper for the Agilent DSO1022A.dll instrument driver.
''' </summary>
Partial Public Class ag1000ni
    Implements IDisposable
    ''' <summary>
    ''' The driver session that every wrapper method passes to the native entry points. Passing a
    ''' HandleRef instead of the bare IntPtr keeps this ag1000ni instance reachable by the garbage
    ''' collector until each native call returns. Nothing in the code shown here assigns it, so its
    ''' Handle stays at its default until it is set.
    ''' </summary>
    Private _handle As HandleRef
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Holds the raw ag1000ni_32.dll entry points and the two status helpers. Because the class is
    ''' Private and nested, only ag1000ni can reach it, so callers always go through a wrapper that
    ''' checks the returned status. Every native function returns an Integer status. A negative
    ''' value is an error and becomes an exception in TestForError. Zero or a positive value is
    ''' handed back unchanged.
    ''' </summary>
    Private Class PInvoke
        ' These are, by definition, unmanaged code and should only be used by the ag1000ni class
        ' For 64bit applications, Use "ag1000ni_64.dll" instead of "ag1000ni_32.dll"
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_init", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function init(ByVal Resource_Name As String, ByVal ID_Query As UInt16, ByVal Reset_Device As UInt16, ByRef Instrument_Handle As IntPtr) As Integer
        End Function
        ''' <summary>
        ''' Works like init, but also forwards an option string to the driver. ID_Query and
        ''' Reset_Device are 16-bit booleans, 1 or 0. The ByRef IntPtr receives the session handle
        ''' that every other entry point takes as its first argument. With no CharSet given,
        ''' DllImport marshals each String as an ANSI, null-terminated copy.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_InitWithOptions", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function InitWithOptions(ByVal Resource_Name As String, ByVal ID_Query As UInt16, ByVal Reset_Device As UInt16, ByVal Option_String As String, ByRef Instrument_Handle As IntPtr) As Integer
        End Function
#Region " Configure Methods "

        ''' <summary>
        ''' The Configure entry points only send settings to the driver and return nothing but the
        ''' status code. Acquisition_Type is an integer code, not an enum, so an out-of-range value
        ''' reaches the driver unchecked and only the returned status reports it.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAcquisitionType", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAcquisitionType(ByVal Instrument_Handle As HandleRef, ByVal Acquisition_Type As Integer) As Integer
        End Function


        ''' <summary>
        ''' All three values go by value. The driver picks the record length it will actually use
        ''' from Minimum_Record_Length, so the length of the waveform arrays later passed to
        ''' ReadWaveform or FetchWaveform should come from ActualRecordLength, not from this
        ''' argument.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAcquisitionRecord", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAcquisitionRecord(ByVal Instrument_Handle As HandleRef, ByVal Time_Per_Record__seconds_ As Double, ByVal Minimum_Record_Length As Integer, ByVal Acquisition_Start_Time__second_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Number_of_Averages is sent as a 32-bit integer with no check on the managed side.
        ''' Whether a value outside the documented powers of two is refused is up to the driver, and
        ''' the answer comes back only as the status code.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureNumAverages", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureNumAverages(ByVal Instrument_Handle As HandleRef, ByVal Number_of_Averages As Integer) As Integer
        End Function


        ''' <summary>
        ''' Declared UInt16 to match the driver's 16-bit boolean. The public wrapper turns a .NET
        ''' Boolean into 1 or 0 before calling, so only those two values are ever sent through it.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureInitiateContinuous", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureInitiateContinuous(ByVal Instrument_Handle As HandleRef, ByVal Initiate_Continuous As UInt16) As Integer
        End Function


        ''' <summary>
        ''' Channel_Name goes as an ANSI null-terminated string. The four numeric settings go by
        ''' value. Channel_Enabled uses the same 1/0 UInt16 boolean as the other switches. Range and
        ''' offset may be coerced by the driver, so read them back as attributes if the exact value
        ''' matters.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureChannel", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureChannel(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Vertical_Range__volts_ As Double, ByVal Vertical_Offset__volts_ As Double, ByVal Vertical_Coupling As Integer, ByVal Probe_Attenuation As Double, ByVal Channel_Enabled As UInt16) As Integer
        End Function


        ''' <summary>
        ''' Impedance and maximum frequency are passed as doubles, even though the driver defines
        ''' named values for them, so a named value must be supplied as its numeric Double value.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureChanCharacteristics", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureChanCharacteristics(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Input_Impedance__ohms_ As Double, ByVal Max_Input_Frequency__hertz_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Both switches are 16-bit booleans. The channel name is matched by the driver, which its
        ''' documentation says is case-sensitive, so a name with the wrong case fails with a
        ''' negative status.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureChanAdjustment", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureChanAdjustment(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Input_Inverted As UInt16, ByVal Digital_Filter_Enabled As UInt16) As Integer
        End Function


        ''' <summary>
        ''' Trigger_Type decides which of the trigger source entry points that follow are
        ''' meaningful. Configuring an edge source while another type is selected is accepted here
        ''' and judged only by the driver.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTrigger", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTrigger(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Type As Integer, ByVal Trigger_Holdoff__sec_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Trigger_Coupling is a plain integer code with no managed check. The documented values
        ''' are 0 for AC and 1 for DC.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTriggerCoupling", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTriggerCoupling(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Coupling As Integer) As Integer
        End Function


        ''' <summary>
        ''' The modifier code is shared between pulse-width and TV triggering, so the same integer
        ''' means different things depending on the trigger type chosen through ConfigureTrigger.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTriggerModifier", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTriggerModifier(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Modifier As Integer) As Integer
        End Function


        ''' <summary>
        ''' HF_Reject_Filter_Enabled is the usual 1/0 UInt16 boolean. Sensitivity is a voltage
        ''' passed by value.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTriggerCharacteristics", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTriggerCharacteristics(ByVal Instrument_Handle As HandleRef, ByVal Sensitivity__volts_ As Double, ByVal HF_Reject_Filter_Enabled As UInt16) As Integer
        End Function


        ''' <summary>
        ''' Trigger_Source is a string naming the source, not a channel index, so it travels as an
        ''' ANSI string like the channel names. The slope is an integer code.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureEdgeTriggerSource", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureEdgeTriggerSource(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Source As String, ByVal Trigger_Level__volts_ As Double, ByVal Trigger_Slope As Integer) As Integer
        End Function


        ''' <summary>
        ''' Takes four settings in one call. The line number is configured separately through
        ''' ConfigureTVTriggerLineNumber, which matters only for the line-number event.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTVTriggerSource", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTVTriggerSource(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Source As String, ByVal TV_Trigger_Signal_Format As Integer, ByVal TV_Event As Integer, ByVal Trigger_Polarity As Integer) As Integer
        End Function


        ''' <summary>
        ''' Line_Count is sent as a 32-bit integer with no range check. Its effect depends on the TV
        ''' event chosen in ConfigureTVTriggerSource.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTVTriggerLineNumber", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTVTriggerLineNumber(ByVal Instrument_Handle As HandleRef, ByVal Line_Count As Integer) As Integer
        End Function


        ''' <summary>
        ''' Sends a single voltage. The documentation ties it to the TV trigger type, so it should
        ''' follow ConfigureTrigger with that type.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureTVTriggerCharacteristics", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureTVTriggerCharacteristics(ByVal Instrument_Handle As HandleRef, ByVal TV_Trigger_Level__volts_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Both Trigger_Source and Pattern are marshaled as ANSI strings. The pattern's letter
        ''' codes are interpreted only by the driver, and a malformed pattern surfaces only as a
        ''' negative status.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigurePatternTriggerSource", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigurePatternTriggerSource(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Source As String, ByVal Pattern_Trigger_Level__volts_ As Double, ByVal Pattern As String) As Integer
        End Function


        ''' <summary>
        ''' Note the argument order: mode comes before level and width. Swapping the two doubles
        ''' would not be caught by the compiler, since both are Double.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigurePulseTriggerSource", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigurePulseTriggerSource(ByVal Instrument_Handle As HandleRef, ByVal Trigger_Source As String, ByVal Pulse_Trigger_Mode As Integer, ByVal Pulse_Trigger_Level__volts_ As Double, ByVal Pulse_Trigger_Width__sec_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Source is an integer that picks the primary or secondary alternation trigger.
        ''' Current_Source is the string name of the source being configured. Holdoff affects only
        ''' the primary trigger and sensitivity only the secondary, per the wrapper's documentation.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAlternationTrigger", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAlternationTrigger(ByVal Instrument_Handle As HandleRef, ByVal Source As Integer, ByVal Current_Source As String, ByVal Alternation_Trigger_Type As Integer, ByVal Trigger_Coupling As Integer, ByVal Trigger_Holdoff__sec_ As Double, ByVal Trigger_Sensitivity__volts_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Configures the edge condition for the source attached to the secondary time base. Level
        ''' and slope travel like those of the plain edge trigger.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAlternationEdgeTrigger", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAlternationEdgeTrigger(ByVal Instrument_Handle As HandleRef, ByVal Current_Source As String, ByVal Level__volts_ As Double, ByVal Slope As Integer) As Integer
        End Function


        ''' <summary>
        ''' Mode is an integer code and Width__sec_ a duration in seconds. Both go to the driver
        ''' unchecked.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAlternationPulseTrigger", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAlternationPulseTrigger(ByVal Instrument_Handle As HandleRef, ByVal Current_Source As String, ByVal Mode As Integer, ByVal Width__sec_ As Double) As Integer
        End Function


        ''' <summary>
        ''' Event is bracketed because Event is a Visual Basic keyword, and the brackets make it
        ''' usable as a parameter name. Line_Number matters only when the event is the line-number
        ''' event.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAlternationTVTrigger", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAlternationTVTrigger(ByVal Instrument_Handle As HandleRef, ByVal Current_Source As String, ByVal Signal_Format As Integer, ByVal [Event] As Integer, ByVal Polarity As Integer, ByVal Line_Number As Integer) As Integer
        End Function


        ''' <summary>
        ''' The alternation counterpart of ConfigureAcquisitionRecord. It takes no minimum record
        ''' length, only time per record and start time.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureAlternationTriggerAcquisitionRecord", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureAlternationTriggerAcquisitionRecord(ByVal Instrument_Handle As HandleRef, ByVal Time_Per_Record__sec_ As Double, ByVal Acquisition_Start_Time__sec_ As Double) As Integer
        End Function


        ''' <summary>
        ''' The three percentages go by value. No ordering check (low below mid below high) is made
        ''' on the managed side.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ConfigureRefLevels", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ConfigureRefLevels(ByVal Instrument_Handle As HandleRef, ByVal Low_Ref__percentage_ As Double, ByVal Mid_Ref__percentage_ As Double, ByVal High_Ref__percentage_ As Double) As Integer
        End Function


#End Region

#Region " Waveform Methods "

        ''' <summary>
        ''' The Waveform entry points that return a single value use ByRef parameters. The driver
        ''' writes through the pointer, and the result lands in the caller's variable once the call
        ''' returns. This one reports the record length that arrays for the read and fetch calls
        ''' should be sized to.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ActualRecordLength", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ActualRecordLength(ByVal Instrument_Handle As HandleRef, ByRef Actual__Record_Length As Integer) As Integer
        End Function


        ''' <summary>
        ''' Sample_Mode receives an integer code chosen by the driver for the next acquisition, not
        ''' the acquisition type that was configured.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SampleMode", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SampleMode(ByVal Instrument_Handle As HandleRef, ByRef Sample_Mode As Integer) As Integer
        End Function


        ''' <summary>
        ''' Sample_Rate receives a Double that the driver computes for the next acquisition.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SampleRate", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SampleRate(ByVal Instrument_Handle As HandleRef, ByRef Sample_Rate As Double) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session. The driver changes channels, timebase and trigger together, so
        ''' any earlier Configure calls may be overridden.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_AutoSetup", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function AutoSetup(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Waveform_Array is a blittable Double() marked In and Out, so values the driver writes
        ''' into it are visible in the managed array after return. Waveform_Size tells the driver
        ''' how many elements it may write, so it must not exceed the array's length. Actual_Points,
        ''' Initial_X and X_Increment come back through ByRef pointers.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadWaveform", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadWaveform(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Maximum_Time__ms_ As Integer, <[In](), Out()> ByVal Waveform_Array As Double(), ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        End Function


        ''' <summary>
        ''' Two separate Double() buffers are filled, the minimum and maximum traces, both governed
        ''' by the single Waveform_Size. Both arrays therefore need at least that many elements.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadMinMaxWaveform", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadMinMaxWaveform(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Maximum_Time__ms_ As Integer, <[In](), Out()> ByVal Min_Waveform_Array As Double(), <[In](), Out()> ByVal Max_Waveform_Array As Double(), ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        End Function


        ''' <summary>
        ''' The Read variants take Maximum_Time__ms_ and both acquire and measure in one call. The
        ''' Fetch variants further down omit the timeout and work on an acquisition already started.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadWaveformMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadWaveformMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Measurement_Function As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Measurement As Double) As Integer
        End Function


        ''' <summary>
        ''' Source1 and Source2 are both strings. Direction is an integer code for the edge of
        ''' Source2. The delay in seconds comes back through the ByRef Double.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadDelayMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadDelayMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Delay As Double) As Integer
        End Function


        ''' <summary>
        ''' Same shape as ReadDelayMeasurement, except that the ByRef result is an angle in degrees.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadPhaseMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadPhaseMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Phase_Degree As Double) As Integer
        End Function


        ''' <summary>
        ''' The first step of the split acquisition path: InitiateAcquisition starts capture on all
        ''' channels, AcquisitionStatus polls it, and the Fetch functions then read the result
        ''' without starting a new capture.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_InitiateAcquisition", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function InitiateAcquisition(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Acquisition_Status receives an integer status code that callers compare against the
        ''' driver's defined completion values.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_AcquisitionStatus", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function AcquisitionStatus(ByVal Instrument_Handle As HandleRef, ByRef Acquisition_Status As Integer) As Integer
        End Function


        ''' <summary>
        ''' Has the same buffer rules as ReadWaveform but no timeout, since it reads data from the
        ''' acquisition InitiateAcquisition began.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_FetchWaveform", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function FetchWaveform(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, <[In](), Out()> ByVal Waveform_Array As Double(), ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        End Function


        ''' <summary>
        ''' The fetch counterpart of ReadMinMaxWaveform. Both arrays must hold Waveform_Size
        ''' elements.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_FetchMinMaxWaveform", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function FetchMinMaxWaveform(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, <[In](), Out()> ByVal Min_Waveform_Array As Double(), <[In](), Out()> ByVal Max_Waveform_Array As Double(), ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        End Function


        ''' <summary>
        ''' The fetch counterpart of ReadWaveformMeasurement. The measurement code selects which
        ''' value is returned through the ByRef Double.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_FetchWaveformMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function FetchWaveformMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Measurement_Function As Integer, ByRef Measurement As Double) As Integer
        End Function


        ''' <summary>
        ''' The fetch counterpart of ReadDelayMeasurement. It computes from the existing acquisition
        ''' rather than acquiring again.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_FetchDelayMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function FetchDelayMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByRef Delay As Double) As Integer
        End Function


        ''' <summary>
        ''' The fetch counterpart of ReadPhaseMeasurement, with the result in degrees.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_FetchPhaseMeasurement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function FetchPhaseMeasurement(ByVal Instrument_Handle As HandleRef, ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByRef Phase_Degree As Double) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session and stops an acquisition started by InitiateAcquisition. Per the
        ''' driver documentation, it also releases a blocked read.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_Abort", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function Abort(ByVal Instrument_Handle As HandleRef) As Integer
        End Function

#End Region

#Region " Utility Methods "

        ''' <summary>
        ''' The utility entry points that take only the session return nothing but their status.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_reset", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function reset(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Same shape as reset. The driver itself loads the initial settings it documents, with no
        ''' path passed from managed code.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ResetWithDefaults", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ResetWithDefaults(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session. It is a driver call, unrelated to IDisposable and to releasing
        ''' the session.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_Disable", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function Disable(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Self_Test_Result is a 16-bit Short written by the driver. Self_Test_Message is a
        ''' StringBuilder that the marshaller passes as a writable character buffer sized by its
        ''' Capacity. No length is sent, so the caller must give it enough capacity, at least 256
        ''' per the documentation.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_self_test", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function self_test(ByVal Instrument_Handle As HandleRef, ByRef Self_Test_Result As Short, ByVal Self_Test_Message As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Two StringBuilder output buffers with no length arguments. Each one's Capacity alone
        ''' bounds what the driver may write, so both must be preallocated.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_revision_query", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function revision_query(ByVal Instrument_Handle As HandleRef, ByVal Instrument_Driver_Revision As StringBuilder, ByVal Firmware_Revision As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Error_Code is written through a pointer and Error_Message is a caller-sized buffer. It
        ''' reads the instrument's error queue, which is separate from the GetError call that
        ''' ThrowError uses.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_error_query", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function error_query(ByVal Instrument_Handle As HandleRef, ByRef Error_Code As Integer, ByVal Error_Message As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Is_Invalid is a 16-bit boolean written by the driver. The public wrapper converts it to
        ''' a .NET Boolean.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_IsInvalidWfmElement", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function IsInvalidWfmElement(ByVal Instrument_Handle As HandleRef, ByVal Element_Value As Double, ByRef Is_Invalid As UInt16) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session. It makes the driver's cached attribute values stale, so the next
        ''' attribute get or set goes to the instrument.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_InvalidateAllAttributes", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function InvalidateAllAttributes(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Unlike self_test, this takes an explicit Buffer_Size. The value should not exceed the
        ''' StringBuilder's Capacity, or the driver may be told it can write past the buffer.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetChannelName", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetChannelName(ByVal Instrument_Handle As HandleRef, ByVal Index As Integer, ByVal Buffer_Size As Integer, ByVal Channel_Name As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Buffer_Size and Coercion_Record pair the same way as in GetChannelName. Each call
        ''' removes the record it returns from the driver's list, so the records are read by calling
        ''' repeatedly.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetNextCoercionRecord", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetNextCoercionRecord(ByVal Instrument_Handle As HandleRef, ByVal Buffer_Size As Integer, ByVal Coercion_Record As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Works like GetNextCoercionRecord, but for the interchangeability warning list.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetNextInterchangeWarning", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetNextInterchangeWarning(ByVal Instrument_Handle As HandleRef, ByVal Buffer_Size As Integer, ByVal Interchange_Warning As StringBuilder) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session and empties the warning list that GetNextInterchangeWarning
        ''' drains.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ClearInterchangeWarnings", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ClearInterchangeWarnings(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Takes only the session. It restarts interchangeability checking rather than clearing the
        ''' stored list.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ResetInterchangeCheck", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ResetInterchangeCheck(ByVal Instrument_Handle As HandleRef) As Integer
        End Function


        ''' <summary>
        ''' Write_Buffer is sent as an ANSI null-terminated string, so the command text must not
        ''' contain an embedded null character.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_WriteInstrData", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function WriteInstrData(ByVal Instrument_Handle As HandleRef, ByVal Write_Buffer As String) As Integer
        End Function


        ''' <summary>
        ''' Read_Buffer is a StringBuilder whose capacity must cover Number_of_Bytes_To_Read.
        ''' Num_Bytes_Read comes back through a pointer and says how much of the buffer holds data.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_ReadInstrData", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadInstrData(ByVal Instrument_Handle As HandleRef, ByVal Number_of_Bytes_To_Read As Integer, ByVal Read_Buffer As StringBuilder, ByRef Num_Bytes_Read As Integer) As Integer
        End Function


#End Region

        ' Close and Error are protected methods in the Driver.

        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_close", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function close(ByVal Instrument_Handle As HandleRef) As Integer
        End Function

        ''' <summary>
        ''' Turns a status code into text in a caller-supplied buffer. No length is passed, so the
        ''' StringBuilder's Capacity is the only bound on what the driver writes.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_error_message", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function error_message(ByVal Instrument_Handle As HandleRef, ByVal Error_Code As Integer, ByVal Error_Message_2 As StringBuilder) As Integer
        End Function

        ''' <summary>
        ''' The attribute accessors all take a channel or repeated-capability name plus a numeric
        ''' attribute ID. The public GetInt32 and SetInt32 pass an empty string for attributes not
        ''' tied to a channel. This one returns a 32-bit value through a pointer.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetAttributeViInt32(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As Integer) As Integer
        End Function
        ''' <summary>
        ''' The Double variant of the attribute read, with the value written through a ByRef
        ''' pointer.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetAttributeViReal64(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As Double) As Integer
        End Function
        ''' <summary>
        ''' The string attribute read takes an explicit Buffer_Size and a StringBuilder. GetString
        ''' treats a positive return from it as a required buffer size and calls it a second time.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetAttributeViString", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetAttributeViString(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Buffer_Size As Integer, ByVal Attribute_Value As StringBuilder) As Integer
        End Function
        ''' <summary>
        ''' The boolean attribute read returns a 16-bit value that GetBoolean turns into a .NET
        ''' Boolean, where any nonzero value becomes True.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetAttributeViBoolean(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As UInt16) As Integer
        End Function
        ''' <summary>
        ''' Reads a session-typed attribute into a ByRef HandleRef. No public wrapper in this class
        ''' calls it.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetAttributeViSession", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetAttributeViSession(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As HandleRef) As Integer
        End Function
        ''' <summary>
        ''' The Int32 attribute write, with the value passed by value.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SetAttributeViInt32(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As Integer) As Integer
        End Function
        ''' <summary>
        ''' The Double attribute write, with the value passed by value.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SetAttributeViReal64(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As Double) As Integer
        End Function
        ''' <summary>
        ''' The string attribute write. The value is marshaled as an ANSI null-terminated string,
        ''' like the channel name.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SetAttributeViString", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SetAttributeViString(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As String) As Integer
        End Function
        ''' <summary>
        ''' The boolean attribute write takes a UInt16. SetBoolean converts True to 1 and False to 0
        ''' before calling.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SetAttributeViBoolean(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As UInt16) As Integer
        End Function
        ''' <summary>
        ''' The session-typed attribute write. No public wrapper in this class calls it.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_SetAttributeViSession", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function SetAttributeViSession(ByVal Instrument_Handle As HandleRef, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As HandleRef) As Integer
        End Function
        ''' <summary>
        ''' Returns the text of the session's last error. With BufferSize 0 and a null Description,
        ''' ThrowError treats its return value as the buffer length to allocate for a second call.
        ''' </summary>
        <DllImport("ag1000ni_32.dll", EntryPoint:="ag1000ni_GetError", CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function GetError(ByVal Instrument_Handle As HandleRef, ByRef Code As Integer, ByVal BufferSize As Integer, ByVal Description As StringBuilder) As Integer
        End Function
        ''' <summary>
        ''' Central status check behind every wrapper. It passes the native status through unless
        ''' that status is negative. Example: a status of 0 returns 0. A status of -5 never returns,
        ''' because ThrowError raises an exception instead.
        ''' </summary>
        Public Shared Function TestForError(ByVal handle As HandleRef, ByVal status As Integer) As Integer
            ' Only negative codes count as errors. Positive codes, which the driver can use for
            ' warnings, are returned to the caller unchanged.
            If status < 0 Then ThrowError(handle, status)
            ' The status is returned so the public wrappers can hand warnings back as their own
            ' return value.
            Return status
        End Function
        ''' <summary>
        ''' Builds and throws an ExternalException from the session's last error. It always ends in
        ''' a throw, so its Integer return type is never actually produced. The code argument
        ''' becomes the exception's ErrorCode, not the code GetError reports.
        ''' </summary>
        Public Shared Function ThrowError(ByVal handle As HandleRef, ByVal code As Integer) As Integer
            ' Holds the text length GetError reports on the first call.
            Dim count As Integer
            ' Receives the driver's own error code, but the exception is built from the code
            ' parameter, so this value is not surfaced.
            Dim Errnum As Integer
            ' The first call passes size 0 and Nothing, which marshals as a null buffer, so the
            ' driver writes no text and only reports how long the description is.
            count = GetError(handle, Errnum, 0, Nothing)
            ' Starts empty, so the exception carries an empty message when the first GetError call
            ' reports a negative count.
            Dim description As New StringBuilder
            ' A negative count means the length query itself failed, so the second read is
            ' skipped.
            If count >= 0 Then
                ' Sizing the builder to the reported length lets the marshaller give the driver a
                ' buffer big enough for the whole description. Example: a count of 120 makes
                ' Capacity 120 before the second call.
                description.Capacity = count
                ' The second call's return value is ignored. Even if it fails, the method still
                ' throws with whatever text the buffer holds.
                GetError(handle, Errnum, count, description)
            End If
            ' ExternalException(message, errorCode) sets ErrorCode to the original negative
            ' status. Callers that catch it can inspect ErrorCode for the driver code and Message
            ' for the driver's text.
            Throw New ExternalException(description.ToString(), code)
        End Function
    End Class

    ''' <summary>
    ''' Exposes the raw session pointer for interop with other code. Unlike the HandleRef used
    ''' internally, an IntPtr alone does not keep this instance alive, so the caller must hold a
    ''' reference to the ag1000ni object while using it.
    ''' </summary>
    Public ReadOnly Property Handle() As IntPtr
        Get
            ' Unwraps the pointer from the HandleRef. It reflects whatever value _handle currently
            ' holds.
            Return _handle.Handle
        End Get
    End Property

#Region " Configure Methods "

    ''' <summary>
    ''' 	Sets the mode in which the instrument acquires waveform data.\hh\ \hh\
    ''' When you complete this parameter, the Acquisition Type (Sample Mode) must be specified for subsequent Read/Fetch functions to
    ''' complete successfully.
    ''' 
    ''' Sample: Specifies that the value is set to VI_AG1000NI_VAL_SAMPLE_MODE.
    ''' 
    ''' Peak: Specifies that the value is set to VI_AG1000NI_VAL_PEAK_DETECT_MODE.
    ''' 
    ''' Average: Specifies that the value is set to VI_AG1000NI_VAL_AVERAGE_MODE.
    ''' </summary>
    ''' <param name="Acquisition_Type">
    ''' 	Defined Values:\tab VI_AG1000NI_VAL_SAMPLE_MODE (0)
    ''' VI_AG1000NI_VAL_PEAK_DETECT_MODE (1)
    ''' VI_AG1000NI_VAL_AVERAGE_MODE (2)
    ''' </param>
    Public Function ConfigureAcquisitionType(ByVal Acquisition_Type As Integer) As Integer
        ' The pattern every wrapper below follows: call the native function, then pass its status
        ' to TestForError. A negative status throws an ExternalException with the driver's text.
        ' Otherwise the status (0, or a positive warning) is returned. The acquisition type chosen
        ' here governs what later read and fetch calls return.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAcquisitionType(_handle, Acquisition_Type))
    End Function

    ''' <summary>
    ''' 	Configures the horizontal time/div and the minimum record length that is to be used during an acquisition. This minimum
    ''' record length is not guaranteed as the instrument will decide on the ``best'' record length only using values from the product specific set. The instrument
    ''' always uses its maximum acquisition rate.
    ''' </summary>
    ''' <param name="Time_Per_Record__seconds_">
    ''' 	Specifies the horizontal time/div of the waveform record (in seconds) this may include doing an acquire operation to obtain the
    ''' waveform data from the instrument.
    ''' </param>
    ''' <param name="Minimum_Record_Length">
    ''' Specifies the minimum number of points the record will contain. The instrument will then ``decide'' the best record length for the
    ''' desired 'Time/Record' using values from the set of instrument specific values. The record can begin at some time offset from trigger.
    ''' </param>
    ''' <param name="Acquisition_Start_Time__second_">
    ''' 	Specifies the time interval (in seconds) from trigger to the first point in the record. \hh\ If Acquisition Start Time (seconds) is > 0, then the
    ''' trigger occurs before the first sample in the record. This is referred to as being off screen or off display. You have a certain amount of time in all of these
    ''' instruments in this family, which allows you to acquire time before the trigger. \hh\ If Acquisition Start Time (seconds) is \<0,
    ''' then the trigger occurs after the first sample in the record. This is referred to as being onscreen or on display. \hh\
    ''' Although this data may be acquired, it is possible that this data is unstable. The exception to this is with MSO devices that may trigger independent of
    ''' this operation. \hh\ If Acquisition Start Time (seconds) is 0,
    ''' then the trigger occurs at the first sample in the record.
    ''' </param>
    Public Function ConfigureAcquisitionRecord(ByVal Time_Per_Record__seconds_ As Double, ByVal Minimum_Record_Length As Integer, ByVal Acquisition_Start_Time__second_ As Double) As Integer
        ' Because the driver may pick a record length other than Minimum_Record_Length, call
        ' ActualRecordLength after this before allocating arrays for ReadWaveform or
        ' FetchWaveform.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAcquisitionRecord(_handle, Time_Per_Record__seconds_, Minimum_Record_Length, Acquisition_Start_Time__second_))
    End Function

    ''' <summary>
    ''' 	Sets the numbers of waveforms per averaged waveform. \hh\ \hh\ This represents the number
    ''' 	of waveforms that will be used to compute an averaged waveform the next time the instrument is read/fetched.
    ''' </summary>
    ''' <param name="Number_of_Averages">
    ''' Defined Values: \em ~ \list bullet 1 \em item 2 \em item 4 \em item 8 \em item 16 \em item 32 \em item 64 \em item 128 \em item 256 \endlist
    ''' </param>
    Public Function ConfigureNumAverages(ByVal Number_of_Averages As Integer) As Integer
        ' The count is forwarded unchecked, so an unsupported value shows up only as an exception
        ' from TestForError.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureNumAverages(_handle, Number_of_Averages))
    End Function

    ''' <summary>
    ''' Specifies whether the digitizer should continuously acquire data. This function sets the Initiate Continuous Acquisition
    ''' (VI_AG1000NI_ATTR_INIT_CONT_ACQ) attribute.
    ''' </summary>
    ''' <param name="Initiate_Continuous">
    ''' \b VI_TRUE (1) - Sets Acquire State to On (Default Value)
    ''' \b VI_FALSE (0) - Sets Acquire State to Off
    ''' </param>
    Public Function ConfigureInitiateContinuous(ByVal Initiate_Continuous As Boolean) As Integer
        ' IIf evaluates both branches and returns an Object, and CType unboxes the chosen UInt16.
        ' True is therefore sent as 1 and False as 0, matching the driver's VI_TRUE and VI_FALSE.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureInitiateContinuous(_handle, CType(IIf(Initiate_Continuous, 1US, 0US), UInt16)))
    End Function

    ''' <summary>
    ''' 	Configures the vertical range, vertical offset, vertical coupling, and probe attenuation of the channel. In addition, enabling a channel
    ''' turns the channel on and disabling a channel turns the channel off.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' 	Specifies the name of the channel to be configured.
    ''' </param>
    ''' <param name="Vertical_Range__volts_">
    ''' 	Specifies the upper limit for measurement of the voltage on the specified channel (in volts). Vertical Range determines the measurement resolution.
    ''' Coerces Up or Down.
    ''' </param>
    ''' <param name="Vertical_Offset__volts_">
    ''' 	Specifies the voltage that corresponds to the center of the screen (in volts). Vertical Offset allows you to position the waveform vertically on the screen.
    ''' Coerces Up or Down.
    ''' </param>
    ''' <param name="Vertical_Coupling">
    ''' Specifies the vertical coupling for the channel. Defined Values: VI_AG1000NI_VAL_AC_COUPLING(0), VI_AG1000NI_VAL_DC_COUPLING(1)
    ''' </param>
    ''' <param name="Probe_Attenuation">
    ''' 	Specifies the probe's attenuation. Valid values must be in the range 0.001 to 1000.0.
    ''' </param>
    ''' <param name="Channel_Enabled">
    ''' Specifies the channel state.
    ''' \b VI_TRUE (1) - sets channel ON
    ''' \b VI_FALSE (0) - sets channel OFF
    ''' </param>
    Public Function ConfigureChannel(ByVal Channel_Name As String, ByVal Vertical_Range__volts_ As Double, ByVal Vertical_Offset__volts_ As Double, ByVal Vertical_Coupling As Integer, ByVal Probe_Attenuation As Double, ByVal Channel_Enabled As Boolean) As Integer
        ' Channel_Enabled is converted the same way, so (…, True) sends 1. Channel_Name is passed
        ' through as given, for example a name obtained from GetChannelName.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureChannel(_handle, Channel_Name, Vertical_Range__volts_, Vertical_Offset__volts_, Vertical_Coupling, Probe_Attenuation, CType(IIf(Channel_Enabled, 1US, 0US), UInt16)))
    End Function

    ''' <summary>
    ''' 	Sets the input impedance and maximum input frequency for the channel.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' Specifies the name of the channel to be configured.
    ''' </param>
    ''' <param name="Input_Impedance__ohms_">
    ''' 	Specifies the input impedance for the channel (in ohms). If the instrument does not support the specified impedance, the value is coerced appropriately. Current Value allows you to leave the current value of the instrument unchanged. Defined Values:\tab VI_AG1000NI_VAL_IMPEDANCE_1MEG VI_AG1000NI_VAL_IMPEDANCE_50OHM VI_AG1000NI_VAL_IMPEDANCE_CURRENT
    ''' </param>
    ''' <param name="Max_Input_Frequency__hertz_">
    ''' 	Specifies the upper frequency limit for the channel (in hertz). If the instrument does not support the specified maximum input frequency, the value will be coerced appropriately. Current Value allows you to leave the current value of the instrument unchanged. Defined Values:\tab VI_AG1000NI_VAL_MAX_FREQ_1MEG VI_AG1000NI_VAL_MAX_FREQ_20MEG VI_AG1000NI_VAL_MAX_FREQ_CURRENT
    ''' </param>
    Public Function ConfigureChanCharacteristics(ByVal Channel_Name As String, ByVal Input_Impedance__ohms_ As Double, ByVal Max_Input_Frequency__hertz_ As Double) As Integer
        ' The named impedance and frequency values must be passed as their Double values, since
        ' the parameters are plain numbers.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureChanCharacteristics(_handle, Channel_Name, Input_Impedance__ohms_, Max_Input_Frequency__hertz_))
    End Function

    ''' <summary>
    ''' Activates or deactivates the input inverter and activates or deactivates the digital filter.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' Specifies the channel. This field is case-sensitive.
    ''' </param>
    ''' <param name="Input_Inverted">
    ''' Specifies whether or not to invert the input signal.
    ''' \b VI_TRUE (1) - Input signal is inverted
    ''' \b VI_FALSE (0) - Input signal is not inverted
    ''' </param>
    ''' <param name="Digital_Filter_Enabled">
    ''' Specifies whether the digital filter is enabled or disabled. When on, passes spectrum from DC to 25 kHz. When off, passes full spectrum at the input connector. This affects the Real Time Acquisition Mode and Triggering. It does not affect conventional oscilloscope measurements.
    ''' 
    ''' \b VI_TRUE (1) - Digital filter enabled
    ''' \b VI_FALSE (0) - Digital filter disabled
    ''' </param>
    Public Function ConfigureChanAdjustment(ByVal Channel_Name As String, ByVal Input_Inverted As Boolean, ByVal Digital_Filter_Enabled As Boolean) As Integer
        ' Each Boolean is converted on its own. For example, Input_Inverted True with
        ' Digital_Filter_Enabled False sends 1 and 0.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureChanAdjustment(_handle, Channel_Name, CType(IIf(Input_Inverted, 1US, 0US), UInt16), CType(IIf(Digital_Filter_Enabled, 1US, 0US), UInt16)))
    End Function

    ''' <summary>
    ''' 	Selects the trigger type for subsequent configuration calls.
    ''' </summary>
    ''' <param name="Trigger_Type">
    ''' Specifies the trigger type. Defined Values:\tab VI_AG1000NI_VAL_EDGE_TRIGGER VI_AG1000NI_VAL_TV_TRIGGER VI_AG1000NI_VAL_PATTERN_TRIGGER VI_AG1000NI_VAL_PULSE_WIDTH_TRIGGER VI_AG1000NI_VAL_ALTERNATION_TRIGGER
    ''' </param>
    ''' <param name="Trigger_Holdoff__sec_">
    ''' 	Specifies the holdoff in seconds. Trigger Holdoff specifies the time from one trigger to the start of another trigger after a trigger is acquired. Coerces Up or Down.
    ''' </param>
    Public Function ConfigureTrigger(ByVal Trigger_Type As Integer, ByVal Trigger_Holdoff__sec_ As Double) As Integer
        ' Call this before the type-specific source functions (edge, TV, pattern, pulse,
        ' alternation), because the selected type decides which of those settings the driver
        ' applies.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTrigger(_handle, Trigger_Type, Trigger_Holdoff__sec_))
    End Function

    ''' <summary>
    ''' 	Configures the coupling of the trigger signal.
    ''' </summary>
    ''' <param name="Trigger_Coupling">
    ''' 	Specifies whether the External Trigger Coupling is AC or DC. Defined Values: VI_AG1000NI_VAL_EXT_TRIG_DC_COUPLING (1) VI_AG1000NI_VAL_EXT_TRIG_AC_COUPLING (0)
    ''' </param>
    Public Function ConfigureTriggerCoupling(ByVal Trigger_Coupling As Integer) As Integer
        ' The coupling code is forwarded unchecked. A value outside 0 and 1 is reported only
        ' through the thrown exception.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTriggerCoupling(_handle, Trigger_Coupling))
    End Function

    ''' <summary>
    ''' 	Configures the type of triggering using specific trigger modifiers.
    ''' </summary>
    ''' <param name="Trigger_Modifier">
    ''' Specifies the trigger modifier. \b Pulse \b Width: Defined Values:\tab VI_AG1000NI_VAL_WITHOUT VI_AG1000NI_VAL_AND VI_AG1000NI_VAL_OR \b TV: Defined Values:\tab VI_AG1000NI_VAL_TV_LINE VI_AG1000NI_VAL_TV_FIELD1 VI_AG1000NI_VAL_TV_FIELD2 VI_AG1000NI_VAL_AUTO
    ''' </param>
    Public Function ConfigureTriggerModifier(ByVal Trigger_Modifier As Integer) As Integer
        ' The same integer is read differently for pulse-width and TV triggering, so set the
        ' trigger type first with ConfigureTrigger.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTriggerModifier(_handle, Trigger_Modifier))
    End Function

    ''' <summary>
    ''' Sets the sensitivity and the High Frequency Reject Filter for trigger.
    ''' </summary>
    ''' <param name="Sensitivity__volts_">
    ''' Specifies the trigger sensitivity (in volts). Sensitivity sometimes also referred to as Edge Level. This affects the instrument hardware
    ''' trigger circuitry.
    ''' </param>
    ''' <param name="HF_Reject_Filter_Enabled">
    ''' Specifies whether the high frequency reject filter is enabled or disabled. When on, removes low-frequency components from the trigger signal.
    ''' \b VI_TRUE (1) - HF Reject Filter enabled
    ''' \b VI_FALSE (0) - HF Reject Filter disabled
    ''' </param>
    Public Function ConfigureTriggerCharacteristics(ByVal Sensitivity__volts_ As Double, ByVal HF_Reject_Filter_Enabled As Boolean) As Integer
        ' HF_Reject_Filter_Enabled is converted to 1 or 0 through IIf and CType, the same way as
        ' the channel switches.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTriggerCharacteristics(_handle, Sensitivity__volts_, CType(IIf(HF_Reject_Filter_Enabled, 1US, 0US), UInt16)))
    End Function

    ''' <summary>
    ''' Configures Edge Triggering.  Configures the Trigger Source, Trigger Level, and Trigger Slope fields of the
    ''' Edge trigger class.
    ''' </summary>
    ''' <param name="Trigger_Source">
    ''' Specifies the trigger source. Defined Values:\tab VI_AG1000NI_VAL_TRIG_SRC_CH1 VI_AG1000NI_VAL_TRIG_SRC_CH2 VI_AG1000NI_VAL_TRIG_SRC_CH3 VI_AG1000NI_VAL_TRIG_SRC_CH4 VI_AG1000NI_VAL_TRIG_SRC_EXTERNAL VI_AG1000NI_VAL_TRIG_SRC_LINE
    ''' </param>
    ''' <param name="Trigger_Level__volts_">
    ''' 	Specifies the trigger level (in volts). Trigger Level determines how the instrument is triggered. It does not affect the instrument's sensitivity.
    ''' </param>
    ''' <param name="Trigger_Slope">
    ''' 	Specifies whether the instrument looks for a rising or falling edge to trigger. Defined Values: VI_AG1000NI_VAL_TRIG_SLOPE_POSITIVE (0) VI_AG1000NI_VAL_TRIG_SLOPE_NEGATIVE (1)
    ''' </param>
    Public Function ConfigureEdgeTriggerSource(ByVal Trigger_Source As String, ByVal Trigger_Level__volts_ As Double, ByVal Trigger_Slope As Integer) As Integer
        ' Trigger_Source is a source name string and Trigger_Slope an integer code. Both reach the
        ' driver unchanged.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureEdgeTriggerSource(_handle, Trigger_Source, Trigger_Level__volts_, Trigger_Slope))
    End Function

    ''' <summary>
    ''' Configures TV triggering. This function sets the TV Trigger Source (VI_AG1000NI_ATTR_TV_TRIGGER_SOURCE), TV Trigger SignalFormat
    ''' (VI_AG1000NI_ATTR_TV_TRIGGER_SIGNAL_FORMAT), TV Trigger Event (VI_AG1000NI_ATTR_TV_TRIGGER_EVENT), and TV Trigger Polarity
    ''' (VI_AG1000NI_ATTR_TV_TRIGGER_POLARITY) attributes.
    ''' </summary>
    ''' <param name="Trigger_Source">
    ''' Specifies the trigger source. Defined Values:\tab VI_AG1000NI_VAL_TRIG_SRC_CH1 VI_AG1000NI_VAL_TRIG_SRC_CH2 VI_AG1000NI_VAL_TRIG_SRC_CH3 VI_AG1000NI_VAL_TRIG_SRC_CH4 VI_AG1000NI_VAL_TRIG_SRC_EXTERNAL
    ''' </param>
    ''' <param name="TV_Trigger_Signal_Format">
    ''' Specifies the signal format of the TV trigger signal.
    ''' Defined Values: VI_AG1000NI_VAL_SIGNAL_FORMAT_NTSC (1)
    ''' VI_AG1000NI_VAL_SIGNAL_FORMAT_PAL_SECAM (0)
    ''' </param>
    ''' <param name="TV_Event">
    ''' Specifies the event to trigger on.
    ''' Defined Values:
    ''' VI_AG1000NI_VAL_TV_TRIGGER_SYNC (0)
    ''' VI_AG1000NI_VAL_TV_TRIGGER_LINE_NUM (6)
    ''' VI_AG1000NI_VAL_TV_TRIGGER_ODD (1)
    ''' VI_AG1000NI_VAL_TV_TRIGGER_EVEN (2)
    ''' VI_AG1000NI_VAL_TV_TRIGGER_ANY_FIELD (7)
    ''' VI_AG1000NI_VAL_TV_TRIGGER_NEG_SYNC (8)
    ''' </param>
    ''' <param name="Trigger_Polarity">
    ''' Specifies the polarity to trigger on.
    ''' Defined Values:
    ''' VI_AG1000NI_VAL_TV_POLARITY_POSITIVE (0)
    ''' VI_AG1000NI_VAL_TV_POLARITY_NEGATIVE (1)
    ''' </param>
    Public Function ConfigureTVTriggerSource(ByVal Trigger_Source As String, ByVal TV_Trigger_Signal_Format As Integer, ByVal TV_Event As Integer, ByVal Trigger_Polarity As Integer) As Integer
        ' Sets source, format, event and polarity in one call. When the event is the line-number
        ' event, follow it with ConfigureTVTriggerLineNumber.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTVTriggerSource(_handle, Trigger_Source, TV_Trigger_Signal_Format, TV_Event, Trigger_Polarity))
    End Function

    ''' <summary>
    ''' Specifies the TV Trigger Line Number.  This field is valid when using event Line \#.
    ''' </summary>
    ''' <param name="Line_Count">
    ''' Specifies the line number on which to trigger. This parameter is only used if the parameter TV_Event is set to VI_AG1000NI_VAL_TV_TRIGGER_LINE_NUM.
    ''' </param>
    Public Function ConfigureTVTriggerLineNumber(ByVal Line_Count As Integer) As Integer
        ' Line_Count matters only when the TV event is the line-number event. Otherwise the driver
        ' is sent a value it does not use.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTVTriggerLineNumber(_handle, Line_Count))
    End Function

    ''' <summary>
    ''' 	Configures the voltage at which the instrument triggers. This function sets the TV Trigger Level (VI_AG1000NI_ATTR_TV_TRIGGER_LEVEL) attribute.
    ''' </summary>
    ''' <param name="TV_Trigger_Level__volts_">
    ''' Specifies the voltage level at which to trigger (in volts). This field is valid when the Trigger Type is TV.
    ''' </param>
    Public Function ConfigureTVTriggerCharacteristics(ByVal TV_Trigger_Level__volts_ As Double) As Integer
        ' A single voltage forwarded by value. It applies when the trigger type is TV.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureTVTriggerCharacteristics(_handle, TV_Trigger_Level__volts_))
    End Function

    ''' <summary>
    ''' 	Configures the Pattern Trigger.  Configures the Trigger Source, and Pattern Trigger Level and the Pattern fields of the
    ''' Pattern trigger class.
    ''' </summary>
    ''' <param name="Trigger_Source">
    ''' 	Specifies the trigger source. VI_AG1000NI_Val_Trig_Src_CH1 VI_AG1000NI_Val_Trig_Src_CH2 VI_AG1000NI_Val_Trig_Src_CH3 VI_AG1000NI_Val_Trig_Src_CH4
    ''' </param>
    ''' <param name="Pattern_Trigger_Level__volts_">
    ''' Specifies the trigger voltage (in volts). Trigger Voltage sets the instrument's triggering voltage.
    ''' </param>
    ''' <param name="Pattern">
    ''' A string to hold the Pattern.
    ''' String values:
    ''' 	After setting the TriggerSource to either external or one of the channel numbers,
    ''' 	each of the channels in the instrument gets an entry in a four level logic string.
    ''' 	(Lower case chars = falling edge, Upper case chars = rising edge)
    ''' 	H=High
    ''' 	L=Low
    ''' 	F=Fall
    ''' 	R=Rise
    ''' 	X=DC (Don't Care)
    ''' </param>
    Public Function ConfigurePatternTriggerSource(ByVal Trigger_Source As String, ByVal Pattern_Trigger_Level__volts_ As Double, ByVal Pattern As String) As Integer
        ' The pattern string is passed through untouched. Its letters (H, L, R, F, X) are
        ' validated only by the driver, which reports a bad pattern through a negative status.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigurePatternTriggerSource(_handle, Trigger_Source, Pattern_Trigger_Level__volts_, Pattern))
    End Function

    ''' <summary>
    ''' 	Configures the Pulse Trigger.  Configures the Trigger Source, Pulse Trigger Level, Pulse Trigger Width and Pulse Trigger Mode
    ''' fields of the Pulse trigger class.
    ''' </summary>
    ''' <param name="Trigger_Source">
    ''' 	Specifies the trigger source. VI_AG1000NI_Val_Trig_Src_CH1 VI_AG1000NI_Val_Trig_Src_CH2 VI_AG1000NI_Val_Trig_Src_CH3 VI_AG1000NI_Val_Trig_Src_CH4 VI_AG1000NI_Val_Trig_Src_External
    ''' </param>
    ''' <param name="Pulse_Trigger_Mode">
    ''' 	Specifies the logical modifier of negative or positive pulse width. VI_AG1000NI_VAL_GREATER_THAN VI_AG1000NI_VAL_LESS_THAN VI_AG1000NI_VAL_WITHIN
    ''' </param>
    ''' <param name="Pulse_Trigger_Level__volts_">
    ''' Specifies the voltage level at which to trigger (in volts). This field is valid when the Pulse Trigger Type is set to either
    ''' negative or positive width pulse.
    ''' </param>
    ''' <param name="Pulse_Trigger_Width__sec_">
    ''' 	Specifies the width of the trigger (in seconds). Trigger at left can be used to trigger on a pulse that exceeds the specified width or is
    ''' subnormally less than the specified width. This field is valid when the Pulse Trigger Type is set to either negative or positive width pulse.
    ''' </param>
    Public Function ConfigurePulseTriggerSource(ByVal Trigger_Source As String, ByVal Pulse_Trigger_Mode As Integer, ByVal Pulse_Trigger_Level__volts_ As Double, ByVal Pulse_Trigger_Width__sec_ As Double) As Integer
        ' The native argument order is source, mode, level, width, and this wrapper keeps it.
        ' Since level and width are both Double, swapping them in a caller compiles but configures
        ' the wrong values.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigurePulseTriggerSource(_handle, Trigger_Source, Pulse_Trigger_Mode, Pulse_Trigger_Level__volts_, Pulse_Trigger_Width__sec_))
    End Function

    ''' <summary>
    ''' 	Configures Alternation Triggering.  Alternation Triggering allows you to set different trigger points for each of the two acquired time bases.
    ''' Using this function sets 3 of the 5 attributes that define alternation trigger (Source, Second Time-base Level (Volts), Second Time-base
    ''' Coupling).  Additionally the native ag1000ni_ConfigureTrigger function sets the Trigger Type to Alternation (Primary Trigger Holdoff) for the
    ''' Primary Alternation Trigger.
    ''' </summary>
    ''' <param name="Source">
    ''' Specifies either the Primary or the Secondary alternation trigger source you are currently configuring for alternation triggering.
    ''' </param>
    ''' <param name="Current_Source">
    ''' Specifies the trigger source.
    ''' </param>
    ''' <param name="Alternation_Trigger_Type">
    ''' Specifies the type of AlternationTrigger. For any secondary trigger, the Alternation trigger type must be either Edge or Pulse.
    ''' In the case of the secondary trigger, picking Edge trigger is equivalent to choosing the edge trigger family and then configuring
    ''' the edge trigger function to the channel you are currently configuring as the secondary trigger source.
    ''' </param>
    ''' <param name="Trigger_Coupling">
    ''' Specifies either AC or DC coupling of the trigger signal.
    ''' </param>
    ''' <param name="Trigger_Holdoff__sec_">
    ''' Specifies the Primary Trigger Holdoff (in seconds). This affects only the primary trigger.
    ''' </param>
    ''' <param name="Trigger_Sensitivity__volts_">
    ''' Specifies the Secondary Trigger Sensitivity (in volts). This affects only the secondary trigger.
    ''' </param>
    Public Function ConfigureAlternationTrigger(ByVal Source As Integer, ByVal Current_Source As String, ByVal Alternation_Trigger_Type As Integer, ByVal Trigger_Coupling As Integer, ByVal Trigger_Holdoff__sec_ As Double, ByVal Trigger_Sensitivity__volts_ As Double) As Integer
        ' Each call configures one side of the alternation trigger, chosen by Source. Configuring
        ' both primary and secondary takes two calls with different Source values.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAlternationTrigger(_handle, Source, Current_Source, Alternation_Trigger_Type, Trigger_Coupling, Trigger_Holdoff__sec_, Trigger_Sensitivity__volts_))
    End Function

    ''' <summary>
    ''' 	Configures the Alternation Edge Trigger.  Specifies the edge to use on the source attached to the secondary time-base for triggering.
    ''' </summary>
    ''' <param name="Current_Source">
    ''' Specifies the trigger source. Defined Values: VI_AG1000NI_VAL_TRIG_SRC_CH1 VI_AG1000NI_VAL_TRIG_SRC_CH2 VI_AG1000NI_VAL_TRIG_SRC_CH3 VI_AG1000NI_VAL_TRIG_SRC_CH4
    ''' </param>
    ''' <param name="Level__volts_">
    ''' Specifies the trigger level (in volts). Trigger Level determines how the instrument is triggered.
    ''' </param>
    ''' <param name="Slope">
    ''' Specifies whether the instrument should look for a rising or falling edge. Defined Values: VI_AG1000NI_VAL_TRIG_SLOPE_POSITIVE (0) VI_AG1000NI_VAL_TRIG_SLOPE_NEGATIVE (1)
    ''' </param>
    Public Function ConfigureAlternationEdgeTrigger(ByVal Current_Source As String, ByVal Level__volts_ As Double, ByVal Slope As Integer) As Integer
        ' Configures the edge on the source attached to the secondary time base. Level and slope
        ' are forwarded unchanged.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAlternationEdgeTrigger(_handle, Current_Source, Level__volts_, Slope))
    End Function

    ''' <summary>
    ''' 	Configures the Alternation Pulse Width Trigger.  Specifies the pulse width condition to use on the source attached to the secondary time-base
    ''' for triggering.
    ''' </summary>
    ''' <param name="Current_Source">
    ''' Specifies the trigger modifier. Defined Values: VI_AG1000NI_VAL_WITHOUT VI_AG1000NI_VAL_AND VI_AG1000NI_VAL_OR
    ''' </param>
    ''' <param name="Mode">
    ''' Specifies the trigger source. Defined Values: VI_AG1000NI_VAL_TRIG_SRC_CH1 VI_AG1000NI_VAL_TRIG_SRC_CH2 VI_AG1000NI_VAL_TRIG_SRC_CH3 VI_AG1000NI_VAL_TRIG_SRC_CH4
    ''' </param>
    ''' <param name="Width__sec_">
    ''' Specifies the time (in seconds) used to define the trigger pulse width condition. Expresses the trigger pulse width when either AND or OR is in
    ''' effect. This field is valid with either VI_AG1000NI_ATTR_PULSE_TRIGGER_QUALIFIER of either VI_AG1000NI_VAL_GREATER or VI_AG1000NI_VAL_LESS.
    ''' </param>
    Public Function ConfigureAlternationPulseTrigger(ByVal Current_Source As String, ByVal Mode As Integer, ByVal Width__sec_ As Double) As Integer
        ' The parameter documentation above swaps the meanings of Current_Source and Mode. The
        ' code passes Current_Source as the string source name and Mode as the integer code.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAlternationPulseTrigger(_handle, Current_Source, Mode, Width__sec_))
    End Function

    ''' <summary>
    ''' 	Configures the Alternation TV Trigger.  Specifies how the instrument detects a TV trigger on the secondary trigger source.
    ''' </summary>
    ''' <param name="Current_Source">
    ''' Specifies the trigger source. Defined Values: VI_AG1000NI_VAL_TRIG_SRC_CH1 VI_AG1000NI_VAL_TRIG_SRC_CH2 VI_AG1000NI_VAL_TRIG_SRC_CH3 VI_AG1000NI_VAL_TRIG_SRC_CH4
    ''' </param>
    ''' <param name="Signal_Format">
    ''' Specifies the signal format. Defined Values: VI_AG1000NI_VAL_SIGNAL_FORMAT_NTSC VI_AG1000NI_VAL_SIGNAL_FORMAT_PAL_SECAM
    ''' </param>
    ''' <param name="Event">
    ''' Specifies the event to trigger on. The NI-Scope driver includes the following constants for your convenience: Note: Defined Values: VI_AG1000NI_VAL_TV_TRIGGER_SYNC (0) VI_AG1000NI_VAL_TV_TRIGGER_ODD (1) VI_AG1000NI_VAL_TV_TRIGGER_EVEN (2) VI_AG1000NI_VAL_TV_TRIGGER_LINE_NUM (6) VI_AG1000NI_VAL_TV_TRIGGER_ANY_FIELD (7) VI_AG1000NI_VAL_TV_TRIGGER_NEG_SYNC (8)
    ''' </param>
    ''' <param name="Polarity">
    ''' Specifies the polarity to trigger on. Defined Values: VI_AG1000NI_VAL_TV_POLARITY_POSITIVE VI_AG1000NI_VAL_TV_POLARITY_NEGATIVE
    ''' </param>
    ''' <param name="Line_Number">
    ''' Specifies the line number on which to trigger. This parameter is only used if the parameter Event is set to VI_AG1000NI_VAL_TV_TRIGGER_LINE_NUM.
    ''' </param>
    Public Function ConfigureAlternationTVTrigger(ByVal Current_Source As String, ByVal Signal_Format As Integer, ByVal [Event] As Integer, ByVal Polarity As Integer, ByVal Line_Number As Integer) As Integer
        ' Event stays bracketed in the call because it is a keyword. Line_Number is forwarded even
        ' when the event does not use it.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAlternationTVTrigger(_handle, Current_Source, Signal_Format, [Event], Polarity, Line_Number))
    End Function

    ''' <summary>
    ''' 	Sets the Alternation Trigger Time/Div (in seconds) and the Alternation Trigger Start Time.  When using Alternation Triggering the Alternation
    ''' Trigger mode associates the first displayed waveform with the primary trigger, and the second displayed waveform is associated with the
    ''' secondary trigger.  This is a record length configuration that affects the primary and secondary trigger upon subsequent reading or fetching.
    ''' </summary>
    ''' <param name="Time_Per_Record__sec_">
    ''' Specifies the horizontal time/div (in seconds) of the waveform.
    ''' </param>
    ''' <param name="Acquisition_Start_Time__sec_">
    ''' Specifies the first time interval of the record (in seconds). This field is valid with Alternation Triggering.
    ''' </param>
    Public Function ConfigureAlternationTriggerAcquisitionRecord(ByVal Time_Per_Record__sec_ As Double, ByVal Acquisition_Start_Time__sec_ As Double) As Integer
        ' Sets the record timing for alternation triggering. No minimum record length is involved.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureAlternationTriggerAcquisitionRecord(_handle, Time_Per_Record__sec_, Acquisition_Start_Time__sec_))
    End Function

    ''' <summary>
    ''' Configures the voltage thresholds that the digitizer uses to measure rise time, fall time, and propagation delay measurements.
    ''' The instrument uses these thresholds during automatic measurements and when you take manual measurements using
    ''' the cursor.
    ''' </summary>
    ''' <param name="Low_Ref__percentage_">
    ''' Specifies the low voltage reference (in percentage) of the waveform for rise time and fall time, measurements, and so forth. The instrument uses this threshold during automatic measurements and when making manual measurements using the cursor. Note: Current Value is valid with this parameter.
    ''' </param>
    ''' <param name="Mid_Ref__percentage_">
    ''' Specifies the mid-voltage reference (in percentage) of the waveform for rise time and fall time, measurements, and so forth. The instrument uses this threshold during automatic measurements and when making manual measurements using the cursor. Note: Current Value is valid with this parameter.
    ''' </param>
    ''' <param name="High_Ref__percentage_">
    ''' Specifies the high voltage reference (in percentage) of the waveform for rise time and fall time, measurements, and so forth. The instrument uses this threshold during automatic measurements and when making manual measurements using the cursor. Note: Current Value is valid with this parameter.
    ''' </param>
    Public Function ConfigureRefLevels(ByVal Low_Ref__percentage_ As Double, ByVal Mid_Ref__percentage_ As Double, ByVal High_Ref__percentage_ As Double) As Integer
        ' The three percentages are forwarded in low, mid, high order without checking how they
        ' relate to each other.
        Return PInvoke.TestForError(_handle, PInvoke.ConfigureRefLevels(_handle, Low_Ref__percentage_, Mid_Ref__percentage_, High_Ref__percentage_))
    End Function

#End Region

#Region " Waveform Methods "

    ''' <summary>
    ''' Returns the actual size of the record that will be returned from the most recent instrument reading. This function does not cause
    ''' an acquisition nor does it change the instrument state.
    ''' </summary>
    ''' <param name="Actual__Record_Length">
    ''' Specifies the acquired record length.
    ''' </param>
    Public Function ActualRecordLength(ByRef Actual__Record_Length As Integer) As Integer
        ' The native call writes Actual__Record_Length through the caller's own ByRef variable
        ' before TestForError runs. If the status is negative, that variable may already have been
        ' changed when the exception is thrown. Use the returned length to size the waveform
        ' arrays.
        Return PInvoke.TestForError(_handle, PInvoke.ActualRecordLength(_handle, Actual__Record_Length))
    End Function

    ''' <summary>
    ''' Returns the Sample Mode that will be used for the next acquisition. The instrument will then ``decide'' the mode it will use for the desired
    ''' Acquisition Type and Horizontal configuration.
    ''' </summary>
    ''' <param name="Sample_Mode">
    ''' \\em \b Defined \b Values:
    ''' VI_AG1000NI_VAL_REAL_TIME_MODE (0)
    ''' VI_AG1000NI_VAL_EQUIVALENT_TIME_MODE (1)
    ''' </param>
    Public Function SampleMode(ByRef Sample_Mode As Integer) As Integer
        ' Sample_Mode is written by the driver through the caller's variable. It reports the mode
        ' the driver decided on, which can differ from the acquisition type configured.
        Return PInvoke.TestForError(_handle, PInvoke.SampleMode(_handle, Sample_Mode))
    End Function

    ''' <summary>
    ''' Returns the sample rate that the instrument will use for the next acquisition. The instrument will then ``decide'' the mode it will
    ''' use for the desired Acquisition Type and Horizontal configuration.
    ''' </summary>
    ''' <param name="Sample_Rate">
    ''' The rate at which the instrument will sample the input signal.
    ''' </param>
    Public Function SampleRate(ByRef Sample_Rate As Double) As Integer
        ' Sample_Rate is filled before the status check, like the other ByRef outputs.
        Return PInvoke.TestForError(_handle, PInvoke.SampleRate(_handle, Sample_Rate))
    End Function

    ''' <summary>
    ''' Automatically configures the analog input channels, horizontal, and trigger of the digitizer according to the input signals.
    ''' 
    ''' Note:
    ''' 
    ''' Autoscale calls ag1000ni_Abort during its execution.  It is best not to call this function while another thread is using ag1000ni_ reading, 
    ''' fetching or measurement functions.  If you must do this, make sure that only one thread is accessing the instrument at a time by providing 
    ''' your own synchronization.
    ''' </summary>
    Public Function AutoSetup() As Integer
        ' Per its documentation, the driver aborts any running acquisition during auto setup.
        ' Calls from several threads on one session therefore need the caller's own locking, since
        ' this wrapper adds none.
        Return PInvoke.TestForError(_handle, PInvoke.AutoSetup(_handle))
    End Function

    ''' <summary>
    ''' Reads the waveform from one input channel . The size and contents of the returned waveform depend 
    ''' on the Acquisition Type configuration.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' 	Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Waveform_Size">
    ''' Specifies the size of the Waveform and Min_Waveform_Array arrays (if applicable) and Max_Waveform_Array arrays.
    ''' This value should be greater than the value of the Record Length attribute for ag1000ni_ActualRecordLength to avoid
    ''' coercion.
    ''' </param>
    ''' <param name="Maximum_Time__ms_">
    ''' 	Specifies the maximum time allowed to read the waveform (in milliseconds).
    ''' If the time the driver spends reading the waveform exceeds this value, it generates a timeout error.
    ''' </param>
    ''' <param name="Waveform_Array">
    ''' Returns the array into which the instrument driver writes the waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' </param>
    ''' <param name="Actual_Points">
    ''' Returns the number of points in the waveform. This is always less than or equal to Waveform Size.
    ''' </param>
    ''' <param name="Initial_X">
    ''' The time from trigger to the first point in the waveform. You can express this value as Waveform[0]*Waveform Increment.
    ''' </param>
    ''' <param name="X_Increment">
    ''' Returns the time between points in the array.
    ''' </param>
    Public Function ReadWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Maximum_Time__ms_ As Integer, ByVal Waveform_Array() As Double, ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        ' The caller allocates Waveform_Array, which must hold at least Waveform_Size elements,
        ' and only the first Actual_Points are valid. Point i lies at Initial_X + i × X_Increment
        ' seconds. For example, Initial_X −0.001 and X_Increment 0.000001 put point 10 at −0.00099
        ' s.
        Return PInvoke.TestForError(_handle, PInvoke.ReadWaveform(_handle, Channel_Name, Waveform_Size, Maximum_Time__ms_, Waveform_Array, Actual_Points, Initial_X, X_Increment))
    End Function

    ''' <summary>
    ''' Reads the minimum and maximum waveform for one input channel.  The size and contents of the returned waveform depend 
    ''' on the Acquisition Type configuration.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' 	Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Waveform_Size">
    ''' Specifies the size of the Waveform and Min_Waveform_Array arrays (if applicable) and Max_Waveform_Array arrays.
    ''' This value should be greater than the value of the Record Length attribute for ag1000ni_ActualRecordLength to avoid
    ''' coercion.
    ''' </param>
    ''' <param name="Maximum_Time__ms_">
    ''' 	Specifies the maximum time allowed to read the waveform (in milliseconds).
    ''' If the time the driver spends reading the waveform exceeds this value, it generates a timeout error.
    ''' </param>
    ''' <param name="Min_Waveform_Array">
    ''' Returns the array into which the instrument driver writes the minimum waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' NULL is allowed, which indicates that you do not want the function to return the array.
    ''' </param>
    ''' <param name="Max_Waveform_Array">
    ''' Returns the array into which the instrument driver writes the maximum waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' </param>
    ''' <param name="Actual_Points">
    ''' Returns the number of points in the waveform. This is always less than or equal to Waveform Size.
    ''' </param>
    ''' <param name="Initial_X">
    ''' The time from trigger to the first point in the waveform.
    ''' </param>
    ''' <param name="X_Increment">
    ''' Returns the time between points in the array.
    ''' </param>
    Public Function ReadMinMaxWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Maximum_Time__ms_ As Integer, ByVal Min_Waveform_Array() As Double, ByVal Max_Waveform_Array() As Double, ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        ' One Waveform_Size governs both arrays, so each must be at least that long.
        ' Min_Waveform_Array(i) and Max_Waveform_Array(i) share the time Initial_X + i ×
        ' X_Increment.
        Return PInvoke.TestForError(_handle, PInvoke.ReadMinMaxWaveform(_handle, Channel_Name, Waveform_Size, Maximum_Time__ms_, Min_Waveform_Array, Max_Waveform_Array, Actual_Points, Initial_X, X_Increment))
    End Function

    ''' <summary>
    ''' Reads the specified waveform measurement from the instrument.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' 	Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Measurement_Function">
    ''' 	Specifies which waveform measurement to read from the instrument.
    ''' </param>
    ''' <param name="Maximum_Time__ms_">
    ''' 	Specifies the maximum time allowed to read the waveform (in milliseconds).
    ''' If the time the driver spends reading the waveform exceeds this value, it generates a timeout error.
    ''' </param>
    ''' <param name="Measurement">
    ''' 	Returns the measured value.
    ''' </param>
    Public Function ReadWaveformMeasurement(ByVal Channel_Name As String, ByVal Measurement_Function As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Measurement As Double) As Integer
        ' Acquires and measures in one call, waiting up to Maximum_Time__ms_ milliseconds. A
        ' timeout comes back as a negative status and so as an exception.
        Return PInvoke.TestForError(_handle, PInvoke.ReadWaveformMeasurement(_handle, Channel_Name, Measurement_Function, Maximum_Time__ms_, Measurement))
    End Function

    ''' <summary>
    ''' Reads the delay measurement.
    ''' </summary>
    ''' <param name="Source1">
    ''' 	Specifies the starting time of the delay.  The waveform
    ''' characteristics of source 1 are reported as a threshold fraction of the value of source 2.
    ''' </param>
    ''' <param name="Source2">
    ''' 	Specifies the ending time of the delay.  The waveform characteristics
    ''' of source 2 are used as a reference.
    ''' </param>
    ''' <param name="Direction">
    ''' 	Specifies the direction of source2's edge used for the measurement setup.
    ''' If the value is Falling, the end of the delay is triggered by the falling
    ''' (negative) edge of source2.
    ''' If the value is Rising, the end of the delay is triggered by the rising
    ''' (positive) edge of source2.
    ''' </param>
    ''' <param name="Maximum_Time__ms_">
    ''' 	Specifies the maximum time allowed for making the delay measurement (in milliseconds).
    ''' </param>
    ''' <param name="Delay">
    ''' Returns the time difference between when Source2 crosses zero and source1 crosses zero.
    ''' </param>
    Public Function ReadDelayMeasurement(ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Delay As Double) As Integer
        ' Delay is written through the caller's variable. Source1 and Source2 are channel or
        ' source names, and Direction picks the edge of Source2.
        Return PInvoke.TestForError(_handle, PInvoke.ReadDelayMeasurement(_handle, Source1, Source2, Direction, Maximum_Time__ms_, Delay))
    End Function

    ''' <summary>
    ''' Reads the phase measurement.
    ''' </summary>
    ''' <param name="Source1">
    ''' Specifies the starting time of the delay.  The waveform
    ''' characteristics of source 1 are reported as a threshold fraction of
    ''' the value of source 2.
    ''' </param>
    ''' <param name="Source2">
    ''' Specifies the ending time of the delay.  The waveform characteristics
    ''' of source 2 are used as a reference.
    ''' </param>
    ''' <param name="Direction">
    ''' Specifies the direction of source2's edge used for the measurement setup.
    ''' If the value is ag1000niVAL_TRIG_SLOPE_NEGATIVE, the end of delay (for this phase
    ''' calculation) is triggered by the falling (negative) edge of source2. If
    ''' the value is ag1000niVAL_TRIG_SLOPE_POSITIVE, the end of delay is triggered
    ''' by the rising (positive) edge of source2.
    ''' </param>
    ''' <param name="Maximum_Time__ms_">
    ''' Specifies the maximum time allowed for making the delay measurement (in milliseconds).
    ''' </param>
    ''' <param name="Phase_Degree">
    ''' Returns the phase measurement of source1 to source2.
    ''' </param>
    Public Function ReadPhaseMeasurement(ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByVal Maximum_Time__ms_ As Integer, ByRef Phase_Degree As Double) As Integer
        ' Same flow as ReadDelayMeasurement, but the result is in degrees in Phase_Degree.
        Return PInvoke.TestForError(_handle, PInvoke.ReadPhaseMeasurement(_handle, Source1, Source2, Direction, Maximum_Time__ms_, Phase_Degree))
    End Function

    ''' <summary>
    ''' Initiates the acquisition of the digital oscilliscope (instrument). The function initiates the acquisition of all channels on the instrument. This function may change the
    ''' instrument's state if acquisition is not already in progress.
    ''' </summary>
    Public Function InitiateAcquisition() As Integer
        ' Starts the InitiateAcquisition, AcquisitionStatus, Fetch sequence. Without this call,
        ' the Fetch functions have no acquisition to read from.
        Return PInvoke.TestForError(_handle, PInvoke.InitiateAcquisition(_handle))
    End Function

    ''' <summary>
    ''' Determines and returns the acquisition status.
    ''' </summary>
    ''' <param name="Acquisition_Status">
    ''' Returns the status of the acquisition. If the function returns \b Unsuited, you can read data from the instrument. If the function returns \b Complete,
    ''' the acquisition is complete. If the function returns \b InProgress,
    ''' then the acquisition is in progress.
    ''' </param>
    Public Function AcquisitionStatus(ByRef Acquisition_Status As Integer) As Integer
        ' Poll this between InitiateAcquisition and a Fetch call. The integer is written through
        ' the caller's variable before the status check.
        Return PInvoke.TestForError(_handle, PInvoke.AcquisitionStatus(_handle, Acquisition_Status))
    End Function

    ''' <summary>
    ''' Returns the waveform from the previously initiated acquisition for one input channel.
    ''' The function returns when the data is available. The size and contents of the returned
    ''' waveform are determined by the the Acquisition Type configuration.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Waveform_Size">
    ''' Specifies the size of the Waveform and Min_Waveform_Array arrays (if applicable) and Max_Waveform_Array arrays.
    ''' This value should be greater than the value of the Record Length attribute for ag1000ni_ActualRecordLength to avoid
    ''' coercion.
    ''' </param>
    ''' <param name="Waveform_Array">
    ''' Returns the array into which the instrument driver writes the waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' </param>
    ''' <param name="Actual_Points">
    ''' Returns the number of points in the waveform. This is always less than or equal to Waveform Size.
    ''' </param>
    ''' <param name="Initial_X">
    ''' The time from trigger to the first point in the waveform. You can express this value as Waveform[0]*Waveform Increment.
    ''' </param>
    ''' <param name="X_Increment">
    ''' Returns the time between points in the array.
    ''' </param>
    Public Function FetchWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Array() As Double, ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        ' Has the same array and timing rules as ReadWaveform but takes no timeout, because it
        ' reads the acquisition InitiateAcquisition started rather than starting one.
        Return PInvoke.TestForError(_handle, PInvoke.FetchWaveform(_handle, Channel_Name, Waveform_Size, Waveform_Array, Actual_Points, Initial_X, X_Increment))
    End Function

    ''' <summary>
    ''' Returns the minimum and maximum waveform from the previously initiated acquisition.
    ''' The function returns when the data is available. The size and contents of the returned
    ''' waveform are determined by the the Acquisition Type configuration.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Waveform_Size">
    ''' Specifies the size of the Waveform and Min_Waveform_Array arrays (if applicable) and Max_Waveform_Array arrays.
    ''' This value should be greater than the value of the Record Length attribute for ag1000ni_ActualRecordLength to avoid
    ''' coercion.
    ''' </param>
    ''' <param name="Min_Waveform_Array">
    ''' Returns the array into which the instrument driver writes the minimum waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' NULL is allowed, which indicates that you do not want the function to return the array.
    ''' </param>
    ''' <param name="Max_Waveform_Array">
    ''' Returns the array into which the instrument driver writes the maximum waveform data.
    ''' 
    ''' This array can be greater in size than the record requested due to Peak Detect or Average records but must be large enough to hold the requested record size.
    ''' </param>
    ''' <param name="Actual_Points">
    ''' Returns the number of points in the waveform. This is always less than or equal to Waveform Size.
    ''' </param>
    ''' <param name="Initial_X">
    ''' The time from trigger to the first point in the waveform.
    ''' </param>
    ''' <param name="X_Increment">
    ''' Returns the time between points in the array.
    ''' </param>
    Public Function FetchMinMaxWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Min_Waveform_Array() As Double, ByVal Max_Waveform_Array() As Double, ByRef Actual_Points As Integer, ByRef Initial_X As Double, ByRef X_Increment As Double) As Integer
        ' Both arrays must hold Waveform_Size elements and are filled from the existing
        ' acquisition. The returned points obey the same Initial_X + i × X_Increment timing.
        Return PInvoke.TestForError(_handle, PInvoke.FetchMinMaxWaveform(_handle, Channel_Name, Waveform_Size, Min_Waveform_Array, Max_Waveform_Array, Actual_Points, Initial_X, X_Increment))
    End Function

    ''' <summary>
    ''' Returns the specified waveform measurement from the previously initiated acquisition.
    ''' The function returns when the data is available.
    ''' </summary>
    ''' <param name="Channel_Name">
    ''' Specifies the channel whose waveform you want to obtain.  When Data Source is Channel,
    ''' you can use this parameter to specify the channel from which to read data.
    ''' </param>
    ''' <param name="Measurement_Function">
    ''' Specifies which waveform measurement to read from the instrument.
    ''' </param>
    ''' <param name="Measurement">
    ''' Returns the measured value.
    ''' </param>
    Public Function FetchWaveformMeasurement(ByVal Channel_Name As String, ByVal Measurement_Function As Integer, ByRef Measurement As Double) As Integer
        ' Computes the chosen measurement from the acquisition already taken. Calling it before
        ' InitiateAcquisition leaves the driver nothing to measure.
        Return PInvoke.TestForError(_handle, PInvoke.FetchWaveformMeasurement(_handle, Channel_Name, Measurement_Function, Measurement))
    End Function

    ''' <summary>
    ''' Returns the delay measurement from the previously initiated acquisition. The
    ''' function returns when the data is available.
    ''' </summary>
    ''' <param name="Source1">
    ''' 	Specifies the starting time of the delay.  The waveform
    ''' characteristics of source 1 are reported as a threshold fraction of the value of source 2.
    ''' </param>
    ''' <param name="Source2">
    ''' 	Specifies the ending time of the delay.  The waveform characteristics
    ''' of source 2 are used as a reference.
    ''' </param>
    ''' <param name="Direction">
    ''' 	Specifies the direction of source2's edge used for the measurement setup.
    ''' If the value is Falling, the end of the delay is triggered by the falling
    ''' (negative) edge of source2.
    ''' If the value is Rising, the end of the delay is triggered by the rising
    ''' (positive) edge of source2.
    ''' </param>
    ''' <param name="Delay">
    ''' Returns the time difference between when Source2 crosses zero and source1 crosses zero.
    ''' </param>
    Public Function FetchDelayMeasurement(ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByRef Delay As Double) As Integer
        ' The fetch form of the delay measurement, taken from the last initiated acquisition.
        Return PInvoke.TestForError(_handle, PInvoke.FetchDelayMeasurement(_handle, Source1, Source2, Direction, Delay))
    End Function

    ''' <summary>
    ''' Returns the phase measurement from the previously initiated acquisition. The
    ''' function returns "Invalid" when the data is unavailable.
    ''' </summary>
    ''' <param name="Source1">
    ''' Specifies the starting time of the delay.  The waveform
    ''' characteristics of source 1 are reported as a threshold fraction of
    ''' the value of source 2.
    ''' </param>
    ''' <param name="Source2">
    ''' Specifies the ending time of the delay.  The waveform characteristics
    ''' of source 2 are used as a reference.
    ''' </param>
    ''' <param name="Direction">
    ''' Specifies the direction of source2's edge used for the measurement setup.
    ''' If the value is ag1000niVAL_TRIG_SLOPE_NEGATIVE, the end of delay (for this phase
    ''' calculation) is triggered by the falling (negative) edge of source2. If
    ''' the value is ag1000niVAL_TRIG_SLOPE_POSITIVE, the end of delay is triggered
    ''' by the rising (positive) edge of source2.
    ''' </param>
    ''' <param name="Phase_Degree">
    ''' Returns the phase measurement of source1 to source2.
    ''' </param>
    Public Function FetchPhaseMeasurement(ByVal Source1 As String, ByVal Source2 As String, ByVal Direction As Integer, ByRef Phase_Degree As Double) As Integer
        ' The fetch form of the phase measurement, in degrees.
        Return PInvoke.TestForError(_handle, PInvoke.FetchPhaseMeasurement(_handle, Source1, Source2, Direction, Phase_Degree))
    End Function

    ''' <summary>
    ''' Aborts the current acquisition initiated by ag1000ni_InitiateAcquisition.
    ''' 
    ''' Note:
    ''' 
    ''' Upon calling this function ag1000ni_ReadWaveform, and other functions with similar capability, are released and allow the
    ''' the routine useful for halting an acquisition.  Abort does not change the instrument hardware state.
    ''' </summary>
    Public Function Abort() As Integer
        ' Stops an acquisition started by InitiateAcquisition. It changes no configuration, so the
        ' next InitiateAcquisition uses the same settings.
        Return PInvoke.TestForError(_handle, PInvoke.Abort(_handle))
    End Function

#End Region

#Region " Utility Methods "

    ''' <summary>
    ''' Resets the instrument to a known state and sends initialization commands to the instrument.
    ''' 
    ''' The initialization commands set instrument settings to the state necessary for proper operation by the current instrument driver capability set.
    ''' </summary>
    Public Function reset() As Integer
        ' The driver resets the instrument and resends its initialization commands. Settings made
        ' through the Configure methods must be applied again afterwards.
        Return PInvoke.TestForError(_handle, PInvoke.reset(_handle))
    End Function

    ''' <summary>
    ''' Resets the instrument and applies initial user specified settings from the Initial Setup VI which 
    ''' is created when the instrument driver is imported. Initial user settings are read from an initialization file
    ''' and are applied to the hardware immediately.
    ''' 
    ''' The initialization file is named "ag1000ni_Settings.XML" and is located in the LabVIEW global settings
    ''' folder, typically C:\Windows or C:\WINNT.
    ''' 
    ''' The format of the initialization file is the configuration XML. The configuration XML is a simple XML
    ''' document, with the root element named initialSettings. Each child element corresponds to a property on the
    ''' instrument driver front panel or programmatically in the instrument driver project. You can set the value 
    ''' of a property by specifying the name of the property as the name of the element, and setting the value by 
    ''' passing it in the element.
    ''' 
    ''' For repeated capabilities, add an attribute selector to specify which repetition to configure. For 
    ''' example, to configure complex channels, add an attribute called 'channelName' to the element and
    ''' specify which channel to configure.
    ''' 
    ''' (1) If you use Options strings and the inherent Driver Setup element, the Driver Setup initial settings will
    '''     override the driver setup setting specified in the Options string.
    ''' 
    ''' Example XML file:
    ''' 
    ''' &lt;?xml version="1.0" encoding="utf-8"?&gt;
    ''' &lt;initialSettings&gt;
    ''' 	&lt;Option_String&gt;Simulate=0&lt;/Option_String&gt;
    ''' 	&lt;Vertical_Range channelName="Channel 0"&gt;20.0&lt;/Vertical_Range&gt;
    ''' 	&lt;Vertical_Offset channelName="Channel 0"&gt;50.0&lt;/Vertical_Offset&gt;
    ''' 	&lt;Vertical_Coupling channelName="Channel 0"&gt;VI_AG1000NI_VAL_AC_COUPLING&lt;/Vertical_Coupling&gt;
    ''' &lt;/initialSettings&gt;
    ''' </summary>
    Public Function ResetWithDefaults() As Integer
        ' The driver resets the instrument and applies the settings file it documents. Those file
        ' settings win over anything configured before this call.
        Return PInvoke.TestForError(_handle, PInvoke.ResetWithDefaults(_handle))
    End Function

    ''' <summary>
    ''' Takes the instrument that is configured for triggered acquisition (normal) and puts it in the continuous acquisition mode.
    ''' </summary>
    Public Function Disable() As Integer
        ' A driver operation that changes the acquisition mode. It does not close the session and
        ' is separate from Dispose.
        Return PInvoke.TestForError(_handle, PInvoke.Disable(_handle))
    End Function

    ''' <summary>
    ''' Runs the instrument's self test routine and returns the test result(s).
    ''' </summary>
    ''' <param name="Self_Test_Result">
    ''' Contains the value returned from the instrument self test.  Zero means success. For any 
    ''' other code, see the device's operator's manual.
    ''' </param>
    ''' <param name="Self_Test_Message">
    ''' 	Contains the self test response string from the instrument.
    ''' Refer to the device's operator's manual for an explanation of the string's contents.
    ''' You must pass a ViChar array with at least 256 bytes.
    ''' </param>
    Public Function self_test(ByRef Self_Test_Result As Short, ByVal Self_Test_Message As StringBuilder) As Integer
        ' Self_Test_Message must be preallocated, for example New StringBuilder(256), since the
        ' driver fills it without being told its size. Self_Test_Result is written through the
        ' caller's Short.
        Return PInvoke.TestForError(_handle, PInvoke.self_test(_handle, Self_Test_Result, Self_Test_Message))
    End Function

    ''' <summary>
    ''' Returns the revision numbers of the instrument driver and instrument firmware.
    ''' </summary>
    ''' <param name="Instrument_Driver_Revision">
    ''' Specifies the revision of the ag1000ni instrument driver.
    ''' </param>
    ''' <param name="Firmware_Revision">
    ''' Specifies the revision of Firmware.
    ''' </param>
    Public Function revision_query(ByVal Instrument_Driver_Revision As StringBuilder, ByVal Firmware_Revision As StringBuilder) As Integer
        ' Both StringBuilders must be preallocated by the caller. Their Capacity is the only limit
        ' on what the driver writes.
        Return PInvoke.TestForError(_handle, PInvoke.revision_query(_handle, Instrument_Driver_Revision, Firmware_Revision))
    End Function

    ''' <summary>
    ''' Retrieves and then clears the oldest error information in the instrument's error queue.
    ''' </summary>
    ''' <param name="Error_Code">
    ''' If an error occurred, returns a negative (error) or positive (Warning) error code.
    ''' </param>
    ''' <param name="Error_Message">
    ''' 	Contains the info associated the error code. This buffer must be at least 256 bytes long. If
    ''' you specify NULL, 0 bytes are written to the buffer.
    ''' </param>
    Public Function error_query(ByRef Error_Code As Integer, ByVal Error_Message As StringBuilder) As Integer
        ' Reads one entry from the instrument's error queue. It does not raise an exception for
        ' the entry it returns, only when the query call itself fails.
        Return PInvoke.TestForError(_handle, PInvoke.error_query(_handle, Error_Code, Error_Message))
    End Function

    ''' <summary>
    ''' Instructs the driver to return true or false to indicate whether or not
    ''' the element value of one of its waveform parameters is invallid. Element_Value must be a member of 
    ''' the array datatype.
    ''' </summary>
    ''' <param name="Element_Value">
    ''' Is the value returned by the instrument when it queries individual elements
    ''' of Waveform.
    ''' </param>
    ''' <param name="Is_Invalid">
    ''' VI_TRUE (1): indicates is invalid
    ''' VI_FALSE (0): indicates is valid.
    ''' </param>
    Public Function IsInvalidWfmElement(ByVal Element_Value As Double, ByRef Is_Invalid As Boolean) As Integer
        ' Holds the native status so it can be returned after the output has been converted.
        Dim ret As Integer
        ' The driver writes its 16-bit boolean here. It is then converted for the ByRef Boolean
        ' the caller passed.
        Dim Is_Invalid_ As UInt16
        ' Called directly rather than inside TestForError, so the output can be converted before
        ' any exception is raised.
        ret = PInvoke.IsInvalidWfmElement(_handle, Element_Value, Is_Invalid_)
        ' Convert.ToBoolean maps 0 to False and any nonzero value to True. Because this runs
        ' before the status check, the caller's Is_Invalid is set even when the next line throws.
        Is_Invalid = Convert.ToBoolean(Is_Invalid_)
        ' Raises the driver's error if ret is negative. TestForError's return value is discarded
        ' because ret already holds it.
        PInvoke.TestForError(_handle, ret)
        ' Returns the same status the other wrappers return, 0 or a positive warning.
        Return ret
    End Function

    ''' <summary>
    ''' Invalidates the cache. When called, the next Set or Get call must perform an instrument query upon the attribute fetching the value.
    ''' 
    ''' Note: Do not call Set or Get on any driver attribute from any function in the program's call stack.
    ''' </summary>
    Public Function InvalidateAllAttributes() As Integer
        ' After this call, every cached attribute value is stale, so the next GetInt32, GetDouble,
        ' GetString or GetBoolean goes to the instrument.
        Return PInvoke.TestForError(_handle, PInvoke.InvalidateAllAttributes(_handle))
    End Function

    ''' <summary>
    ''' 	Returns an available channel name from repeated capability's physical name.
    ''' </summary>
    ''' <param name="Index">
    ''' The 1-based index of the channel name to return.
    ''' </param>
    ''' <param name="Buffer_Size">
    ''' The length of the buffer.
    ''' </param>
    ''' <param name="Channel_Name">
    ''' The channel name corresponding to the index passed.
    ''' </param>
    Public Function GetChannelName(ByVal Index As Integer, ByVal Buffer_Size As Integer, ByVal Channel_Name As StringBuilder) As Integer
        ' Buffer_Size should match Channel_Name's Capacity. For example, pass 256 with New
        ' StringBuilder(256) so the driver writes no more than the buffer holds.
        Return PInvoke.TestForError(_handle, PInvoke.GetChannelName(_handle, Index, Buffer_Size, Channel_Name))
    End Function

    ''' <summary>
    ''' Retrieves the next coercion record for the driver and then removes it from the list of
    ''' coercion records. If at least one record is returned, this function returns True.
    ''' If there are no records to return, the function returns False, Coercion_Record remains unchanged, 
    ''' and the list remains empty.
    ''' </summary>
    ''' <param name="Buffer_Size">
    ''' Specifies the length of the user passed buffer. This is the maximum number of bytes copied into the buffer.
    ''' </param>
    ''' <param name="Coercion_Record">
    ''' Returns the next coercion record for the specified instrument handle.
    ''' </param>
    Public Function GetNextCoercionRecord(ByVal Buffer_Size As Integer, ByVal Coercion_Record As StringBuilder) As Integer
        ' Each successful call removes one record. To collect them all, call in a loop until the
        ' driver signals none remain, keeping Buffer_Size no larger than the builder's Capacity.
        Return PInvoke.TestForError(_handle, PInvoke.GetNextCoercionRecord(_handle, Buffer_Size, Coercion_Record))
    End Function

    ''' <summary>
    ''' Retrieves the next interchangeability warning for the driver and then removes it from the
    ''' list of interchangeability warnings. If at least one warning is returned, this function returns True.
    ''' If there are no warnings to return, the function returns False, Interchange_Warning remains
    ''' unchanged, and the list remains empty.
    ''' </summary>
    ''' <param name="Buffer_Size">
    ''' Specifies the length of the user passed buffer. This is the maximum number of bytes
    ''' copied into the buffer.
    ''' </param>
    ''' <param name="Interchange_Warning">
    ''' Returns the next interchangeability warning for the specified instrument handle. If at least one warning is returned, this 
    ''' function returns True.  If there are no warnings to return, the function returns False, Interchange_Warning remains
    ''' unchanged, and the list remains empty.
    ''' </param>
    Public Function GetNextInterchangeWarning(ByVal Buffer_Size As Integer, ByVal Interchange_Warning As StringBuilder) As Integer
        ' Drains warnings one at a time, like GetNextCoercionRecord. Buffer_Size bounds what is
        ' copied into Interchange_Warning.
        Return PInvoke.TestForError(_handle, PInvoke.GetNextInterchangeWarning(_handle, Buffer_Size, Interchange_Warning))
    End Function

    ''' <summary>
    ''' Removes the driver's current list of interchangeability warnings.
    ''' </summary>
    Public Function ClearInterchangeWarnings() As Integer
        ' Empties the list that GetNextInterchangeWarning reads, so a later call to it finds
        ' nothing until new warnings arise.
        Return PInvoke.TestForError(_handle, PInvoke.ClearInterchangeWarnings(_handle))
    End Function

    ''' <summary>
    ''' Resets only the interchangeability checking mechanism, clearing any warnings the next
    ''' call on a specific instrument class.
    ''' </summary>
    Public Function ResetInterchangeCheck() As Integer
        ' Resets only the checking mechanism and does not clear the stored list;
        ' ClearInterchangeWarnings does that.
        Return PInvoke.TestForError(_handle, PInvoke.ResetInterchangeCheck(_handle))
    End Function

    ''' <summary>
    ''' Writes a user-specified ASCII string to the instrument.
    ''' </summary>
    ''' <param name="Write_Buffer">
    ''' Contains the ASCII string to be written to the instrument. 
    ''' </param>
    Public Function WriteInstrData(ByVal Write_Buffer As String) As Integer
        ' Sends raw command text straight to the instrument, bypassing the driver's attribute
        ' cache. InvalidateAllAttributes may be needed afterwards so that cached values are
        ' reread.
        Return PInvoke.TestForError(_handle, PInvoke.WriteInstrData(_handle, Write_Buffer))
    End Function

    ''' <summary>
    ''' Reads ASCII or binary response data from the instrument. You should call this function only
    ''' after calling WriteInstrData to send a query message to the instrument. WriteInstrData should 
    ''' be called last to initiate the device operation specified by the query message. You then call this 
    ''' function to retrieve the results of the operation.
    ''' 
    ''' Note: This function will not time out if the instrument has not yet finished its operation. It is the user's responsibility to determine
    ''' that in such a case further communication with the instrument is not necessary and to take the appropriate action to stop further communication.
    ''' </summary>
    ''' <param name="Number_of_Bytes_To_Read">
    ''' Pass the number of bytes that you want to read.  The function returns as soon as all 
    ''' bytes have been transfered to your buffer or the function times out.
    ''' 
    ''' << Value \< 0 >> - Reads from the instrument until the last byte is received regardless of the number of bytes transfered from the instrument to your buffer (the function may exceed the timeout).
    ''' << Value = 0 >> - Returns the empty string (this function does not cause an instrument read).
    ''' << Value > 0 >> - Reads the number of bytes you specify (the function may time out before reading the bytes you specify).
    ''' </param>
    ''' <param name="Read_Buffer">
    ''' Returns the data read from the instrument. This buffer must be as large as the value you 
    ''' specify for Number of Bytes to Read.
    ''' </param>
    ''' <param name="Num_Bytes_Read">
    ''' Returns the number of bytes that the function successfully read from the instrument and 
    ''' transfered to your buffer.
    ''' </param>
    Public Function ReadInstrData(ByVal Number_of_Bytes_To_Read As Integer, ByVal Read_Buffer As StringBuilder, ByRef Num_Bytes_Read As Integer) As Integer
        ' Call after WriteInstrData has sent a query. Read_Buffer's Capacity must be at least
        ' Number_of_Bytes_To_Read. Only the first Num_Bytes_Read characters are the reply. A value
        ' of 0 returns no data, per the documentation.
        Return PInvoke.TestForError(_handle, PInvoke.ReadInstrData(_handle, Number_of_Bytes_To_Read, Read_Buffer, Num_Bytes_Read))
    End Function

#End Region

    ' Close and Error are protected methods in the Driver.

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Runs the Dispose(Boolean) overload with True, marking an explicit call from user code
        ' rather than from the finalizer.
        Dispose(True)
        ' Tells the runtime not to run this object's finalizer, since the work has already been
        ' done through Dispose.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The enum value is cast to Integer and used as the driver's attribute ID.
    ''' repeatedCapabilityOrChannel names the channel the attribute belongs to.
    ''' </summary>
    Public Function GetInt32(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String) As Integer
        ' Receives the attribute value. It is returned only when the status check passes;
        ' otherwise the exception leaves the method first.
        Dim value As Integer
        ' The native call writes value through its pointer, then TestForError throws if the status
        ' is negative.
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViInt32(_handle, repeatedCapabilityOrChannel, CInt(propertyId), value))
        Return value
    End Function

    ''' <summary>
    ''' An empty channel name addresses attributes that belong to the whole session rather than to
    ''' one channel.
    ''' </summary>
    Public Function GetInt32(ByVal propertyId As ag1000niProperties) As Integer
        Return GetInt32(propertyId, String.Empty)
    End Function

    ''' <summary>
    ''' The Double counterpart of GetInt32, with the same channel and error handling.
    ''' </summary>
    Public Function GetDouble(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String) As Double
        ' Filled by the driver through its pointer before the status check.
        Dim value As Double
        ' A negative status throws here, so a failed read never returns a value.
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViReal64(_handle, repeatedCapabilityOrChannel, CInt(propertyId), value))
        Return value
    End Function

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Function GetDouble(ByVal propertyId As ag1000niProperties) As Double
        Return GetDouble(propertyId, String.Empty)
    End Function

    ''' <summary>
    ''' Reads a string attribute, growing the buffer when the driver reports it needs more than 512
    ''' characters. The first call's return is treated as a size, not only as a status.
    ''' </summary>
    Public Function GetString(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String) As String
        ' Starts with 512 characters of capacity, which the marshaller uses as the buffer size for
        ' the first read.
        Dim value As New StringBuilder(512)
        ' The return value is stored as bufferSize because a positive value is taken as the buffer
        ' length to retry with.
        Dim bufferSize As Integer = PInvoke.GetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), 512, value)
        ' A negative return is an ordinary error. ThrowError is called directly and always throws.
        If bufferSize < 0 Then
            PInvoke.ThrowError(_handle, bufferSize)
        ElseIf bufferSize > 0 Then
            ' Grows or shrinks the builder to the reported length. For example, a return of 800
            ' sets Capacity to 800 before the retry.
            value.Capacity = bufferSize
            ' Rereads with the new size. A negative status on this second call throws through
            ' TestForError.
            PInvoke.TestForError(_handle, PInvoke.GetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), bufferSize, value))
        End If
        ' A return of 0 from the first call skips the retry, and the text read into the
        ' 512-character buffer is returned as is.
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Function GetString(ByVal propertyId As ag1000niProperties) As String
        Return GetString(propertyId, String.Empty)
    End Function

    ''' <summary>
    ''' Reads the driver's 16-bit boolean attribute and converts it to a .NET Boolean.
    ''' </summary>
    Public Function GetBoolean(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String) As Boolean
        ' Receives the 16-bit value written by the driver.
        Dim value As UInt16
        ' Throws on a negative status before the conversion below runs.
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViBoolean(_handle, repeatedCapabilityOrChannel, CInt(propertyId), value))
        ' Zero becomes False and any nonzero value becomes True.
        Return Convert.ToBoolean(value)
    End Function

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Function GetBoolean(ByVal propertyId As ag1000niProperties) As Boolean
        Return GetBoolean(propertyId, String.Empty)
    End Function


    ''' <summary>
    ''' Writes a 32-bit attribute on the named channel. The enum is cast to Integer to form the
    ''' attribute ID, and the value is forwarded unchecked.
    ''' </summary>
    Public Sub SetInt32(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Integer)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViInt32(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub

    ''' <summary>
    ''' Session-wide form. The empty channel name goes in the middle position, matching the
    ''' three-argument overload.
    ''' </summary>
    Public Sub SetInt32(ByVal propertyId As ag1000niProperties, ByVal val As Integer)
        SetInt32(propertyId, String.Empty, val)
    End Sub


    ''' <summary>
    ''' The Double counterpart of SetInt32. The driver may coerce the value, so read it back with
    ''' GetDouble if the exact setting matters.
    ''' </summary>
    Public Sub SetDouble(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Double)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViReal64(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Sub SetDouble(ByVal propertyId As ag1000niProperties, ByVal val As Double)
        SetDouble(propertyId, String.Empty, val)
    End Sub


    ''' <summary>
    ''' The value is marshaled as an ANSI null-terminated string, like the channel name.
    ''' </summary>
    Public Sub SetString(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As String)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Sub SetString(ByVal propertyId As ag1000niProperties, ByVal val As String)
        SetString(propertyId, String.Empty, val)
    End Sub


    ''' <summary>
    ''' True is sent as 1 and False as 0, using the same IIf and CType conversion as the Configure
    ''' wrappers.
    ''' </summary>
    Public Sub SetBoolean(ByVal propertyId As ag1000niProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Boolean)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViBoolean(_handle, repeatedCapabilityOrChannel, CInt(propertyId), CType(IIf(val, 1US, 0US), UInt16)))
    End Sub

    ''' <summary>
    ''' Session-wide form that passes an empty channel name.
    ''' </summary>
    Public Sub SetBoolean(ByVal propertyId As ag1000niProperties, ByVal val As Boolean)
        SetBoolean(propertyId, String.Empty, val)
    End Sub

End Class


End Namespace
