Imports System.Runtime.InteropServices

Namespace NIFGenInterop
''' <summary>
''' Wraps one driver session. A constructor opens it into _handle. Every other member passes that
''' handle to a native entry point in PInvoke and hands the returned status to TestForError, so a
''' negative status becomes an ExternalException and a method that returns has a status of zero or
''' above. Dispose closes the session once. No public member checks _disposed, so after Dispose the
''' calls go on and pass IntPtr.Zero to the driver.
''' </summary>
Public Class niFgen
    Implements IDisposable

    ''' <summary>
    ''' Session handle that the driver writes during construction through a ByRef argument. It is
    ''' the first argument of every native call, and Dispose sets it back to IntPtr.Zero after
    ''' closing.
    ''' </summary>
    Private _handle As IntPtr
    ''' <summary>
    ''' Starts as True. A constructor whose driver call fails throws before it sets this to False,
    ''' so Dispose never calls close for a session that was not opened. Only a constructor that gets
    ''' past TestForError marks the session as open.
    ''' </summary>
    Private _disposed As Boolean = True

    ''' <summary>
    ''' Opens the session through the plain init entry point. Convert.ToUInt16 sends each Boolean as
    ''' 1 for True and 0 for False. On a negative status, TestForError looks up the message with
    ''' whatever handle the call left in _handle and throws, and _disposed stays True.
    ''' </summary>
    Public Sub New(ByVal Resource_Name As String, ByVal ID_Query As Boolean, ByVal Reset_Device As Boolean)
        Dim errStatus As Integer
        errStatus = PInvoke.init(Resource_Name, Convert.ToUInt16(ID_Query), Convert.ToUInt16(Reset_Device), _handle)
        PInvoke.TestForError(_handle, errStatus)
        ' Reached only when init returned zero or a positive warning, so from here Dispose will
        ' call close on this handle.
        _disposed = False
    End Sub
    ''' <summary>
    ''' Follows the same steps as the first constructor but goes through InitWithOptions, which also
    ''' receives Option_String unchanged as an ANSI string. The Boolean conversion, the error path
    ''' and the _disposed handling are identical.
    ''' </summary>
    Public Sub New(ByVal Resource_Name As String, ByVal ID_Query As Boolean, ByVal Reset_Device As Boolean, ByVal Option_String As String)
        Dim errStatus As Integer
        errStatus = PInvoke.InitWithOptions(Resource_Name, Convert.ToUInt16(ID_Query), Convert.ToUInt16(Reset_Device), Option_String, _handle)
        PInvoke.TestForError(_handle, errStatus)
        _disposed = False
    End Sub
    ''' <summary>
    ''' Opens the session through InitExtCal, which takes a resource name and a password instead of
    ''' the two flags. Dispose closes it with close like any other session; CloseExtCal is a
    ''' separate method that takes an Action code and leaves _disposed and _handle as they are.
    ''' </summary>
    Public Sub New(ByVal Resource_Name As String, ByVal Password As String)
        Dim errStatus As Integer
        errStatus = PInvoke.InitExtCal(Resource_Name, Password, _handle)
        PInvoke.TestForError(_handle, errStatus)
        _disposed = False
    End Sub
    ''' <summary>
    ''' The methods shaped like this one return errStatus only after TestForError has let it
    ''' through. The returned value is therefore never negative: it is zero, or a positive warning
    ''' code the caller may check. A negative status never comes back as a return value, only as an
    ''' exception.
    ''' </summary>
    Public Function Commit() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.Commit(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Leaves _handle and _disposed unchanged, so the session stays open and the same object can be
    ''' used after the reset.
    ''' </summary>
    Public Function reset() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.reset(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Channel_Name and Operation_Mode go to the driver unchecked. The integer must be a mode code
    ''' the driver accepts; a code it refuses comes back as a negative status and therefore as an
    ''' exception.
    ''' </summary>
    Public Function ConfigureOperationMode(ByVal Channel_Name As String, ByVal Operation_Mode As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureOperationMode(_handle, Channel_Name, Operation_Mode)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes no channel name, so the output mode is sent for the session as a whole rather than for
    ''' one channel.
    ''' </summary>
    Public Function ConfigureOutputMode(ByVal Output_Mode As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureOutputMode(_handle, Output_Mode)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sends the whole channel list as one ANSI string. This method does not split or parse it, so
    ''' a malformed list shows up only as an exception raised from the driver's status.
    ''' </summary>
    Public Function ConfigureChannels(ByVal Channels As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureChannels(_handle, Channels)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Enabled crosses as a UInt16, 1 for True and 0 for False, to match the UInt16 parameter of
    ''' the native declaration. Every method that passes a Boolean to the driver uses this same
    ''' conversion.
    ''' </summary>
    Public Function ConfigureOutputEnabled(ByVal Channel_Name As String, ByVal Enabled As Boolean) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureOutputEnabled(_handle, Channel_Name, Convert.ToUInt16(Enabled))
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Impedance goes through as a Double by value, and no range is checked on this side.
    ''' </summary>
    Public Function ConfigureOutputImpedance(ByVal Channel_Name As String, ByVal Impedance As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureOutputImpedance(_handle, Channel_Name, Impedance)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes a filter correction frequency as a Double. DisableAnalogFilter below takes only the
    ''' channel name, so that frequency has no counterpart there.
    ''' </summary>
    Public Function EnableAnalogFilter(ByVal Channel_Name As String, ByVal Filter_Correction_Frequency As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.EnableAnalogFilter(_handle, Channel_Name, Filter_Correction_Frequency)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Undoes EnableAnalogFilter for the same channel name; nothing here records which channels
    ''' have the filter on.
    ''' </summary>
    Public Function DisableAnalogFilter(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DisableAnalogFilter(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only a channel name; the matching DisableDigitalFilter takes the same string.
    ''' </summary>
    Public Function EnableDigitalFilter(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.EnableDigitalFilter(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Nothing here checks that the digital filter was enabled first; any objection comes only from
    ''' the driver's status.
    ''' </summary>
    Public Function DisableDigitalFilter(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DisableDigitalFilter(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only a channel name. Like the filter pairs above, the wrapper keeps no record of the
    ''' patterning state.
    ''' </summary>
    Public Function EnableDigitalPatterning(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.EnableDigitalPatterning(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Undoes EnableDigitalPatterning for the same channel name.
    ''' </summary>
    Public Function DisableDigitalPatterning(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DisableDigitalPatterning(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sends the waveform code and then four Doubles in the order amplitude, DC offset, frequency,
    ''' start phase, the same order as the native declaration. All four share one type, so arguments
    ''' in the wrong order still compile and silently set the wrong quantities.
    ''' </summary>
    Public Function ConfigureStandardWaveform(ByVal Channel_Name As String, ByVal Waveform As Integer, ByVal Amplitude As Double, ByVal DC_Offset As Double, ByVal Frequency As Double, ByVal Start_Phase As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureStandardWaveform(_handle, Channel_Name, Waveform, Amplitude, DC_Offset, Frequency, Start_Phase)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The native side receives only a pointer to the array and Waveform_Size, and this method does
    ''' not compare the two. The size must not exceed Waveform_Data_Array.Length: for a 1000-element
    ''' array, 1000 is the largest consistent size. ClearUserStandardWaveform takes the same channel
    ''' name to remove it.
    ''' </summary>
    Public Function DefineUserStandardWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DefineUserStandardWaveform(_handle, Channel_Name, Waveform_Size, Waveform_Data_Array)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes the channel name used with DefineUserStandardWaveform.
    ''' </summary>
    Public Function ClearUserStandardWaveform(ByVal Channel_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearUserStandardWaveform(_handle, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sets only the frequency. ConfigureStandardWaveform sends frequency together with the other
    ''' waveform settings in one call.
    ''' </summary>
    Public Function ConfigureFrequency(ByVal Channel_Name As String, ByVal Frequency As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureFrequency(_handle, Channel_Name, Frequency)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sets only the amplitude, as a Double, for the named channel.
    ''' </summary>
    Public Function ConfigureAmplitude(ByVal Channel_Name As String, ByVal Amplitude As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureAmplitude(_handle, Channel_Name, Amplitude)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Frequency_Array and Duration_Array are read as parallel arrays, and Frequency_List_Length is
    ''' the number of pairs sent with them, so both arrays need at least that many entries. For
    ''' example, {1000, 2000} with {0.5, 0.25} and a length of 2 pairs 1000 with 0.5 and 2000 with
    ''' 0.25. The new list's handle comes back through the ByRef argument and is the value
    ''' ConfigureFreqList and ClearFreqList take.
    ''' </summary>
    Public Function CreateFreqList(ByVal Waveform As Integer, ByVal Frequency_List_Length As Integer, ByVal Frequency_Array() As Double, ByVal Duration_Array() As Double, ByRef Frequency_List_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateFreqList(_handle, Waveform, Frequency_List_Length, Frequency_Array, Duration_Array, Frequency_List_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes a handle written by CreateFreqList. Amplitude, DC offset and start phase are all
    ''' Doubles in that order, so a swapped order compiles without complaint.
    ''' </summary>
    Public Function ConfigureFreqList(ByVal Channel_Name As String, ByVal Frequency_List_Handle As Integer, ByVal Amplitude As Double, ByVal DC_Offset As Double, ByVal Start_Phase As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureFreqList(_handle, Channel_Name, Frequency_List_Handle, Amplitude, DC_Offset, Start_Phase)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The wrapper keeps no record of list handles, so nothing here stops a cleared handle from
    ''' being passed again. Any objection comes only from the driver's status.
    ''' </summary>
    Public Function ClearFreqList(ByVal Frequency_List_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearFreqList(_handle, Frequency_List_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' All six results are ByRef outputs that the driver writes. TestForError runs after the call
    ''' and throws on a negative status, so the outputs should be read only when the method returns
    ''' normally.
    ''' </summary>
    Public Function QueryFreqListCapabilities(ByRef Maximum_Number_Of_Freq_Lists As Integer, ByRef Minimum_Frequency_List_Length As Integer, ByRef Maximum_Frequency_List_Length As Integer, ByRef Minimum_Frequency_List_Duration As Double, ByRef Maximum_Frequency_List_Duration As Double, ByRef Frequency_List_Duration_Quantum As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.QueryFreqListCapabilities(_handle, Maximum_Number_Of_Freq_Lists, Minimum_Frequency_List_Length, Maximum_Frequency_List_Length, Minimum_Frequency_List_Duration, Maximum_Frequency_List_Duration, Frequency_List_Duration_Quantum)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Gain is a Double sent unchanged for the named channel.
    ''' </summary>
    Public Function ConfigureGain(ByVal Channel_Name As String, ByVal Gain As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureGain(_handle, Channel_Name, Gain)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes no channel name, so one rate is sent for the whole session.
    ''' </summary>
    Public Function ConfigureSampleRate(ByVal Sample_Rate As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureSampleRate(_handle, Sample_Rate)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Four ByRef Integers receive the limits. The creation methods below check none of these
    ''' limits themselves, so a caller that wants to check a Waveform_Size before CreateWaveformF64,
    ''' CreateWaveformI16 or AllocateWaveform must do it with the values returned here.
    ''' </summary>
    Public Function QueryArbWfmCapabilities(ByRef Maximum_Number_of_Waveforms As Integer, ByRef Waveform_Quantum As Integer, ByRef Minimum_Waveform_Size As Integer, ByRef Maximum_Waveform_Size As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.QueryArbWfmCapabilities(_handle, Maximum_Number_of_Waveforms, Waveform_Quantum, Minimum_Waveform_Size, Maximum_Waveform_Size)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The Double samples go as a pinned array pointer together with the separate Waveform_Size
    ''' count. The new waveform's handle comes back through Waveform_Handle. That handle is the
    ''' value taken by ConfigureArbWaveform, ClearArbWaveform, the handle array of
    ''' CreateArbSequence, and WriteWaveform or WriteBinary16Waveform.
    ''' </summary>
    Public Function CreateWaveformF64(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformF64(_handle, Channel_Name, Waveform_Size, Waveform_Data_Array, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Follows the same flow as CreateWaveformF64, but each sample is a 16-bit Short rather than a
    ''' Double, so the array holds integer codes from -32768 to 32767.
    ''' </summary>
    Public Function CreateWaveformI16(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Short, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformI16(_handle, Channel_Name, Waveform_Size, Waveform_Data_Array, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function CreateWaveformComplexF64(ByVal Channel_Name As String, ByVal Number_of_Samples As Integer, ByVal Waveform_Data_Array() As nicomplexnumber, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformComplexF64(_handle, Channel_Name, Number_of_Samples, Waveform_Data_Array, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Only the file name string reaches the driver, so the file is opened and read on the native
    ''' side, not here. Byte_Order is an integer code passed through without interpretation, and the
    ''' handle returned is used as in CreateWaveformF64.
    ''' </summary>
    Public Function CreateWaveformFromFileI16(ByVal Channel_Name As String, ByVal FileName As String, ByVal Byte_Order As Integer, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformFromFileI16(_handle, Channel_Name, FileName, Byte_Order, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Follows the same steps as CreateWaveformFromFileI16 through the F64 entry point; the
    ''' byte-order code and the handle result behave the same way.
    ''' </summary>
    Public Function CreateWaveformFromFileF64(ByVal Channel_Name As String, ByVal FileName As String, ByVal Byte_Order As Integer, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformFromFileF64(_handle, Channel_Name, FileName, Byte_Order, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Both Booleans become UInt16 values. With Use_Rate_From_Waveform True and
    ''' Use_Gain___Offset_From_Waveform False, the driver receives 1 and then 0.
    ''' </summary>
    Public Function CreateWaveformFromFileHWS(ByVal Channel_Name As String, ByVal FileName As String, ByVal Use_Rate_From_Waveform As Boolean, ByVal Use_Gain___Offset_From_Waveform As Boolean, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateWaveformFromFileHWS(_handle, Channel_Name, FileName, Convert.ToUInt16(Use_Rate_From_Waveform), Convert.ToUInt16(Use_Gain___Offset_From_Waveform), Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Selects a waveform by a handle from one of the Create or Allocate methods. Gain and Offset
    ''' are Doubles in that order.
    ''' </summary>
    Public Function ConfigureArbWaveform(ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Gain As Double, ByVal Offset As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureArbWaveform(_handle, Channel_Name, Waveform_Handle, Gain, Offset)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' As with frequency lists, handles are not tracked here, so the caller must stop using a
    ''' handle once it has been cleared.
    ''' </summary>
    Public Function ClearArbWaveform(ByVal Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearArbWaveform(_handle, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Fills four ByRef Integers with sequence limits. CreateArbSequence and
    ''' CreateAdvancedArbSequence do not check their Sequence_Length or loop counts against these
    ''' values.
    ''' </summary>
    Public Function QueryArbSeqCapabilities(ByRef Maximum_Number_of_Sequences As Integer, ByRef Minimum_Sequence_Length As Integer, ByRef Maximum_Sequence_Length As Integer, ByRef Maximum_Loop_Count As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.QueryArbSeqCapabilities(_handle, Maximum_Number_of_Sequences, Minimum_Sequence_Length, Maximum_Sequence_Length, Maximum_Loop_Count)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Waveform_Handles_Array and Loop_Counts_Array are read as parallel arrays, with
    ''' Sequence_Length giving how many entries the driver reads from each. For example, handles
    ''' {h1, h2} with loop counts {3, 1} and a length of 2 pair h1 with 3 and h2 with 1. The
    ''' sequence handle comes back through Sequence_Handle.
    ''' </summary>
    Public Function CreateArbSequence(ByVal Sequence_Length As Integer, ByVal Waveform_Handles_Array() As Integer, ByVal Loop_Counts_Array() As Integer, ByRef Sequence_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateArbSequence(_handle, Sequence_Length, Waveform_Handles_Array, Loop_Counts_Array, Sequence_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Adds Sample_Counts_Array and Marker_Location_Array to the two arrays of CreateArbSequence,
    ''' all read against the same Sequence_Length. Coerced_Markers_Array is declared In and Out in
    ''' the native signature, so the values the driver writes into it come back in the caller's
    ''' array. The caller must allocate it with at least Sequence_Length elements.
    ''' </summary>
    Public Function CreateAdvancedArbSequence(ByVal Sequence_Length As Integer, ByVal Waveform_Handles_Array() As Integer, ByVal Loop_Counts_Array() As Integer, ByVal Sample_Counts_Array() As Integer, ByVal Marker_Location_Array() As Integer, ByVal Coerced_Markers_Array() As Integer, ByRef Sequence_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateAdvancedArbSequence(_handle, Sequence_Length, Waveform_Handles_Array, Loop_Counts_Array, Sample_Counts_Array, Marker_Location_Array, Coerced_Markers_Array, Sequence_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes a handle from one of the sequence Create methods, with Gain and Offset as Doubles in
    ''' that order.
    ''' </summary>
    Public Function ConfigureArbSequence(ByVal Channel_Name As String, ByVal Sequence_Handle As Integer, ByVal Gain As Double, ByVal Offset As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureArbSequence(_handle, Channel_Name, Sequence_Handle, Gain, Offset)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes a sequence handle; the waveforms it refers to are cleared separately with
    ''' ClearArbWaveform.
    ''' </summary>
    Public Function ClearArbSequence(ByVal Sequence_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearArbSequence(_handle, Sequence_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle. This class holds no waveform, sequence or list handles of its
    ''' own, so any handles the caller kept from earlier Create calls are not updated here.
    ''' </summary>
    Public Function ClearArbMemory() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearArbMemory(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sends only a size and gets back a handle; no sample data goes to the driver here. Data is
    ''' supplied later with WriteWaveform or WriteBinary16Waveform on the same handle, optionally
    ''' after SetWaveformNextWritePosition.
    ''' </summary>
    Public Function AllocateWaveform(ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.AllocateWaveform(_handle, Channel_Name, Waveform_Size, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' relativeTo is an integer code for the reference point and offset a signed count from it;
    ''' neither is checked here. The position is set for the waveform named by Waveform_Handle on
    ''' the given channel.
    ''' </summary>
    Public Function SetWaveformNextWritePosition(ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal relativeTo As Integer, ByVal offset As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SetWaveformNextWritePosition(_handle, Channel_Name, Waveform_Handle, relativeTo, offset)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The native side gets only a pointer to Data and Size, so Size must not exceed Data.Length.
    ''' Writing 500 values from a 500-element array is the largest consistent call.
    ''' </summary>
    Public Function WriteWaveform(ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteWaveform(_handle, Channel_Name, Waveform_Handle, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function WriteWaveformComplexF64(ByVal Channel_Name As String, ByVal Number_of_Samples As Integer, ByVal Data() As nicomplexnumber, ByVal Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteWaveformComplexF64(_handle, Channel_Name, Number_of_Samples, Data, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Follows the same rules as WriteWaveform with Short samples: Size counts 16-bit values and
    ''' must not exceed Data.Length.
    ''' </summary>
    Public Function WriteBinary16Waveform(ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As Short) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteBinary16Waveform(_handle, Channel_Name, Waveform_Handle, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function WriteComplexBinary16Waveform(ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As nicomplexI16) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteComplexBinary16Waveform(_handle, Channel_Name, Waveform_Handle, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes the source as a string and the frequency as a Double in one call.
    ''' ConfigureRefClockSource and ConfigureRefClockFrequency near the end set these separately,
    ''' and take the source as an integer code.
    ''' </summary>
    Public Function ConfigureReferenceClock(ByVal Reference_Clock_Source As String, ByVal Reference_Clock_Frequency As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureReferenceClock(_handle, Reference_Clock_Source, Reference_Clock_Frequency)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The source is a terminal name string, passed unchanged as ANSI.
    ''' </summary>
    Public Function ConfigureSampleClockSource(ByVal Sample_Clock_Source As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureSampleClockSource(_handle, Sample_Clock_Source)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Clock_Mode is an integer code for the whole session.
    ''' </summary>
    Public Function ConfigureClockMode(ByVal Clock_Mode As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureClockMode(_handle, Clock_Mode)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Adjustment_Time is a Double sent as is, with no range check on this side.
    ''' </summary>
    Public Function AdjustSampleClockRelativeDelay(ByVal Adjustment_Time As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.AdjustSampleClockRelativeDelay(_handle, Adjustment_Time)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Source is a terminal name and Edge an integer code. ConfigureSoftwareEdgeStartTrigger and
    ''' DisableStartTrigger below take no source, since they need no terminal.
    ''' </summary>
    Public Function ConfigureDigitalEdgeStartTrigger(ByVal Source As String, ByVal Edge As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureDigitalEdgeStartTrigger(_handle, Source, Edge)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' A start trigger set up this way has no terminal. SendSoftwareEdgeTrigger is the method in
    ''' this class that sends an edge from code.
    ''' </summary>
    Public Function ConfigureSoftwareEdgeStartTrigger() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureSoftwareEdgeStartTrigger(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle, so it applies to the session's start trigger rather than to a
    ''' named one.
    ''' </summary>
    Public Function DisableStartTrigger() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DisableStartTrigger(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Trigger_ID picks which script trigger is set up, so several can be configured under
    ''' different IDs. The same ID string is what DisableScriptTrigger and SendSoftwareEdgeTrigger
    ''' take.
    ''' </summary>
    Public Function ConfigureDigitalEdgeScriptTrigger(ByVal Trigger_ID As String, ByVal Source As String, ByVal Edge As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureDigitalEdgeScriptTrigger(_handle, Trigger_ID, Source, Edge)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Like the edge version, but Trigger_When is an integer code for the level condition instead
    ''' of an edge.
    ''' </summary>
    Public Function ConfigureDigitalLevelScriptTrigger(ByVal Trigger_ID As String, ByVal Source As String, ByVal Trigger_When As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureDigitalLevelScriptTrigger(_handle, Trigger_ID, Source, Trigger_When)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sets up the script trigger named by Trigger_ID with no terminal; SendSoftwareEdgeTrigger
    ''' fires it from code.
    ''' </summary>
    Public Function ConfigureSoftwareEdgeScriptTrigger(ByVal Trigger_ID As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureSoftwareEdgeScriptTrigger(_handle, Trigger_ID)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes the same Trigger_ID string used when the script trigger was configured.
    ''' </summary>
    Public Function DisableScriptTrigger(ByVal Trigger_ID As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DisableScriptTrigger(_handle, Trigger_ID)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Trigger_Mode is an integer code applied to the named channel.
    ''' </summary>
    Public Function ConfigureTriggerMode(ByVal Channel_Name As String, ByVal Trigger_Mode As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureTriggerMode(_handle, Channel_Name, Trigger_Mode)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Trigger is an integer code for the kind of trigger and Trigger_ID names the instance. Both
    ''' go to the driver unchanged.
    ''' </summary>
    Public Function SendSoftwareEdgeTrigger(ByVal Trigger As Integer, ByVal Trigger_ID As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SendSoftwareEdgeTrigger(_handle, Trigger, Trigger_ID)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Synchronization_Source is an integer code for the named channel.
    ''' </summary>
    Public Function ConfigureSynchronization(ByVal Channel_Name As String, ByVal Synchronization_Source As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureSynchronization(_handle, Channel_Name, Synchronization_Source)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Signal is an integer code, while Signal_Identifier and Output_Terminal are strings; neither
    ''' string is validated here.
    ''' </summary>
    Public Function ExportSignal(ByVal Signal As Integer, ByVal Signal_Identifier As String, ByVal Output_Terminal As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ExportSignal(_handle, Signal, Signal_Identifier, Output_Terminal)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Both route ends are integer codes for the named channel.
    ''' </summary>
    Public Function RouteSignalOut(ByVal Channel_Name As String, ByVal Route_Signal_From As Integer, ByVal Route_Signal_To As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.RouteSignalOut(_handle, Channel_Name, Route_Signal_From, Route_Signal_To)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Unlike AllocateWaveform, no handle comes back. The waveform is addressed afterwards by
    ''' Waveform_Name, so the same string must be passed to SetNamedWaveformNextWritePosition, the
    ''' WriteNamedWaveform methods and DeleteNamedWaveform.
    ''' </summary>
    Public Function AllocateNamedWaveform(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Waveform_Size As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.AllocateNamedWaveform(_handle, Channel_Name, Waveform_Name, Waveform_Size)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Works like SetWaveformNextWritePosition, but names the waveform by string instead of by
    ''' handle.
    ''' </summary>
    Public Function SetNamedWaveformNextWritePosition(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal relativeTo As Integer, ByVal offset As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SetNamedWaveformNextWritePosition(_handle, Channel_Name, Waveform_Name, relativeTo, offset)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Size is the number of Doubles taken from Data and must not exceed Data.Length, since only a
    ''' pointer and this count cross into the driver.
    ''' </summary>
    Public Function WriteNamedWaveformF64(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteNamedWaveformF64(_handle, Channel_Name, Waveform_Name, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Follows the same rules as WriteNamedWaveformF64 with 16-bit Short samples.
    ''' </summary>
    Public Function WriteNamedWaveformI16(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As Short) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteNamedWaveformI16(_handle, Channel_Name, Waveform_Name, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function WriteNamedWaveformComplexF64(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As nicomplexnumber) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteNamedWaveformComplexF64(_handle, Channel_Name, Waveform_Name, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function WriteNamedWaveformComplexI16(ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As nicomplexI16) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteNamedWaveformComplexI16(_handle, Channel_Name, Waveform_Name, Size, Data)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Removes the waveform by name; nothing on this side tracks which names are allocated.
    ''' </summary>
    Public Function DeleteNamedWaveform(ByVal Channel_Name As String, ByVal Waveform_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DeleteNamedWaveform(_handle, Channel_Name, Waveform_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The whole script text goes across as one ANSI string. Characters outside the system code
    ''' page may not survive the default conversion, so script text should stay within it.
    ''' </summary>
    Public Function WriteScript(ByVal Channel_Name As String, ByVal Script As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteScript(_handle, Channel_Name, Script)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes a script name, not the full script text passed to WriteScript.
    ''' </summary>
    Public Function DeleteScript(ByVal Channel_Name As String, ByVal Script_Name As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.DeleteScript(_handle, Channel_Name, Script_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Number_of_Coefficients must not exceed Coefficients_Array.Length, because the array crosses
    ''' only as a pointer.
    ''' </summary>
    Public Function ConfigureCustomFIRFilterCoefficients(ByVal Channel_Name As String, ByVal Number_of_Coefficients As Integer, ByVal Coefficients_Array() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureCustomFIRFilterCoefficients(_handle, Channel_Name, Number_of_Coefficients, Coefficients_Array)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The driver writes into both arrays. Double and Integer arrays are blittable, so the
    ''' marshaler pins them and native writes land in the caller's arrays even without an Out
    ''' attribute. Array_Size should match Coefficients_Array.Length, and
    ''' Number_of_Coefficients_Read needs at least one element because it arrives at the driver as a
    ''' pointer.
    ''' </summary>
    Public Function GetFIRFilterCoefficients(ByVal Channel_Name As String, ByVal Array_Size As Integer, ByVal Coefficients_Array() As Double, ByVal Number_of_Coefficients_Read() As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetFIRFilterCoefficients(_handle, Channel_Name, Array_Size, Coefficients_Array, Number_of_Coefficients_Read)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Belongs with AbortGeneration, GetHardwareState, WaitUntilDone and IsDone. Each of these
    ''' takes only the session handle plus, at most, a timeout value or one output.
    ''' </summary>
    Public Function InitiateGeneration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.InitiateGeneration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle and leaves the session open.
    ''' </summary>
    Public Function AbortGeneration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.AbortGeneration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The state comes back as an integer code through ByRef and is not mapped to anything on this
    ''' side.
    ''' </summary>
    Public Function GetHardwareState(ByRef state As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetHardwareState(_handle, state)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' maxTime is an Integer passed through unchanged. A wait that ends with a negative status
    ''' surfaces as an ExternalException like any other failure.
    ''' </summary>
    Public Function WaitUntilDone(ByVal maxTime As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WaitUntilDone(_handle, maxTime)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The driver writes a 16-bit flag into tmpDone, which Convert.ToBoolean turns into Done: 0
    ''' gives False, and any other value, such as 1, gives True. Done is assigned before
    ''' TestForError runs, so when the call fails the caller's variable has already been overwritten
    ''' by the time the exception is thrown.
    ''' </summary>
    Public Function IsDone(ByRef Done As Boolean) As Integer
        Dim tmpDone As UShort
        Dim errStatus As Integer
        errStatus = PInvoke.IsDone(_handle, tmpDone)
        Done = Convert.ToBoolean(tmpDone)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Like reset, this leaves _handle and _disposed untouched, so the same object goes on being
    ''' used afterwards.
    ''' </summary>
    Public Function ResetWithDefaults() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ResetWithDefaults(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Also leaves the session fields unchanged; only the driver's state is affected.
    ''' </summary>
    Public Function ResetDevice() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ResetDevice(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Channel_Name is a caller-supplied StringBuilder that the driver writes into, and BufferSize
    ''' should not exceed its Capacity, for example 256 for a StringBuilder created with capacity
    ''' 256. Unlike GetString, this method does not retry with a larger buffer, and a positive
    ''' status comes back to the caller as a return value.
    ''' </summary>
    Public Function GetChannelName(ByVal Index As Integer, ByVal BufferSize As Integer, ByVal Channel_Name As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetChannelName(_handle, Index, BufferSize, Channel_Name)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle; the session remains open and usable.
    ''' </summary>
    Public Function Disable() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.Disable(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Self_Test_Result comes back as a Short through ByRef, and the message is written into the
    ''' caller's StringBuilder. This method does not size that buffer, so it must already have
    ''' enough capacity.
    ''' </summary>
    Public Function self_test(ByRef Self_Test_Result As Short, ByVal Self_Test_Message As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.self_test(_handle, Self_Test_Result, Self_Test_Message)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Both StringBuilders are written by the driver and neither is sized here, so the caller must
    ''' give them enough capacity beforehand.
    ''' </summary>
    Public Function revision_query(ByVal Instrument_Driver_Revision As System.Text.StringBuilder, ByVal Firmware_Revision As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.revision_query(_handle, Instrument_Driver_Revision, Firmware_Revision)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Buffer_Size is passed as given. The caller sizes Coercion_Record to match and calls again
    ''' for each further record.
    ''' </summary>
    Public Function GetNextCoercionRecord(ByVal Buffer_Size As Integer, ByVal Coercion_Record As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetNextCoercionRecord(_handle, Buffer_Size, Coercion_Record)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The query's own status also goes through TestForError, so a failing query throws instead of
    ''' returning. Error_Code arrives through ByRef, and the text goes into the caller's
    ''' StringBuilder.
    ''' </summary>
    Public Function error_query(ByRef Error_Code As Integer, ByVal Error_Message As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.error_query(_handle, Error_Code, Error_Message)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Here Error_Code is an input passed by value, and only the message buffer is written back.
    ''' </summary>
    Public Function ErrorHandler(ByVal Error_Code As Integer, ByVal Error_Message As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ErrorHandler(_handle, Error_Code, Error_Message)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Same buffer contract as GetNextCoercionRecord: Buffer_Size should match the capacity the
    ''' caller gave Interchange_Warning.
    ''' </summary>
    Public Function GetNextInterchangeWarning(ByVal Buffer_Size As Integer, ByVal Interchange_Warning As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetNextInterchangeWarning(_handle, Buffer_Size, Interchange_Warning)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle.
    ''' </summary>
    Public Function ClearInterchangeWarnings() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ClearInterchangeWarnings(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle, like ClearInterchangeWarnings.
    ''' </summary>
    Public Function ResetInterchangeCheck() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ResetInterchangeCheck(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Action is an integer code forwarded unchanged. _disposed and _handle are untouched, so
    ''' Dispose still calls close on the same handle later.
    ''' </summary>
    Public Function CloseExtCal(ByVal Action As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CloseExtCal(_handle, Action)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle. GetSelfCalSupported below reports whether the device supports
    ''' self-calibration; this method does not check it.
    ''' </summary>
    Public Function SelfCal() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SelfCal(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle. The CalAdjust methods below receive no state from it through
    ''' this class, so the order of calls is left entirely to the caller.
    ''' </summary>
    Public Function InitializeAnalogOutputCalibration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.InitializeAnalogOutputCalibration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Value is a signed 16-bit Short, so the codes that can be sent run from -32768 to 32767.
    ''' </summary>
    Public Function WriteBinary16AnalogStaticValue(ByVal Channel_Name As String, ByVal Value As Short) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.WriteBinary16AnalogStaticValue(_handle, Channel_Name, Value)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The three arrays are passed without any count, so the driver decides how many entries to
    ''' read from them for the given Configuration. Nothing on this side compares their lengths.
    ''' </summary>
    Public Function CalAdjustMainPathPreAmpOffset(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustMainPathPreAmpOffset(_handle, Channel_Name, Configuration, Gain_DAC_Values, Offset_DAC_Values, Measured_Outputs)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes four arrays, one more than CalAdjustMainPathPreAmpOffset, and again passes no count
    ''' with them. The caller must size all four as the driver expects.
    ''' </summary>
    Public Function CalAdjustMainPathPreAmpGain(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustMainPathPreAmpGain(_handle, Channel_Name, Configuration, Main_DAC_Values, Gain_DAC_Values, Offset_DAC_Values, Measured_Outputs)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes the same four arrays as CalAdjustMainPathPreAmpGain, through a different entry point,
    ''' with no lengths checked here.
    ''' </summary>
    Public Function CalAdjustMainPathPostAmpGainAndOffset(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustMainPathPostAmpGainAndOffset(_handle, Channel_Name, Configuration, Main_DAC_Values, Gain_DAC_Values, Offset_DAC_Values, Measured_Outputs)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes no Configuration, unlike the main-path adjustments, and passes its three arrays with
    ''' no count.
    ''' </summary>
    Public Function CalAdjustDirectPathGain(ByVal Channel_Name As String, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustDirectPathGain(_handle, Channel_Name, Main_DAC_Values, Gain_DAC_Values, Measured_Outputs)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Load impedance, source voltage and voltage across the load are Doubles in that order. Since
    ''' all three are Double, a swapped order compiles and is sent as is.
    ''' </summary>
    Public Function CalAdjustMainPathOutputImpedance(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Load_Impedance As Double, ByVal Measured_Source_Voltage As Double, ByVal Measured_Voltage_Across_Load As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustMainPathOutputImpedance(_handle, Channel_Name, Configuration, Load_Impedance, Measured_Source_Voltage, Measured_Voltage_Across_Load)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Has the same argument order and types as CalAdjustMainPathOutputImpedance, through the
    ''' direct-path entry point.
    ''' </summary>
    Public Function CalAdjustDirectPathOutputImpedance(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Load_Impedance As Double, ByVal Measured_Source_Voltage As Double, ByVal Measured_Voltage_Across_Load As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustDirectPathOutputImpedance(_handle, Channel_Name, Configuration, Load_Impedance, Measured_Source_Voltage, Measured_Voltage_Across_Load)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle.
    ''' </summary>
    Public Function InitializeOscillatorFrequencyCalibration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.InitializeOscillatorFrequencyCalibration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The desired frequency comes first, then the measured one, both Doubles. Swapping them
    ''' compiles and is sent unchanged.
    ''' </summary>
    Public Function CalAdjustOscillatorFrequency(ByVal Desired_Frequency As Double, ByVal Measured_Frequency As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustOscillatorFrequency(_handle, Desired_Frequency, Measured_Frequency)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle.
    ''' </summary>
    Public Function InitializeCalADCCalibration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.InitializeCalADCCalibration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Two Double arrays with no count: readings taken externally and readings from the CalADC.
    ''' Entries are read as pairs in the same positions, so the two arrays should be the same
    ''' length.
    ''' </summary>
    Public Function CalAdjustCalADC(ByVal Voltages_Measured_Externally() As Double, ByVal Voltages_Measured_With_CalADC() As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustCalADC(_handle, Voltages_Measured_Externally, Voltages_Measured_With_CalADC)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Return_Calibrated_Value becomes 1 or 0, and the reading comes back through Cal_ADC_Value.
    ''' Number_of_Reads_to_Average is forwarded as given.
    ''' </summary>
    Public Function ReadCalADC(ByVal Number_of_Reads_to_Average As Integer, ByVal Return_Calibrated_Value As Boolean, ByRef Cal_ADC_Value As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ReadCalADC(_handle, Number_of_Reads_to_Average, Convert.ToUInt16(Return_Calibrated_Value), Cal_ADC_Value)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle.
    ''' </summary>
    Public Function InitializeFlatnessCalibration() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.InitializeFlatnessCalibration(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Frequencies and Measured_Amplitudes are parallel, and Number_Of_Measurements says how many
    ''' pairs are read. For example, three frequencies, three amplitudes and a count of 3 are
    ''' consistent, while a count of 4 would read past both arrays.
    ''' </summary>
    Public Function CalAdjustFlatness(ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Requested_Amplitude As Double, ByVal Frequencies() As Double, ByVal Measured_Amplitudes() As Double, ByVal Number_Of_Measurements As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CalAdjustFlatness(_handle, Channel_Name, Configuration, Requested_Amplitude, Frequencies, Measured_Amplitudes, Number_Of_Measurements)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Follows the same pattern as IsDone. The driver fills a UInt16 that Convert.ToBoolean maps, 0
    ''' to False and anything else to True, and the caller's variable is assigned before
    ''' TestForError can throw.
    ''' </summary>
    Public Function GetSelfCalSupported(ByRef Self_Cal_Supported As Boolean) As Integer
        Dim errStatus As Integer
        Dim tmpSelf_Cal_Supported As UShort
        errStatus = PInvoke.GetSelfCalSupported(_handle, tmpSelf_Cal_Supported)
        Self_Cal_Supported = Convert.ToBoolean(tmpSelf_Cal_Supported)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Returns five separate ByRef Integers, and no DateTime is built here. A caller combines them,
    ''' for example New DateTime(Year, Month, Day, Hour, Minute, 0).
    ''' </summary>
    Public Function GetSelfCalLastDateAndTime(ByRef Year As Integer, ByRef Month As Integer, ByRef Day As Integer, ByRef Hour As Integer, ByRef Minute As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetSelfCalLastDateAndTime(_handle, Year, Month, Day, Hour, Minute)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Has the same five outputs as GetSelfCalLastDateAndTime, through the external-calibration
    ''' entry point.
    ''' </summary>
    Public Function GetExtCalLastDateAndTime(ByRef Year As Integer, ByRef Month As Integer, ByRef Day As Integer, ByRef Hour As Integer, ByRef Minute As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetExtCalLastDateAndTime(_handle, Year, Month, Day, Hour, Minute)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The temperature comes back as a Double through ByRef.
    ''' </summary>
    Public Function GetSelfCalLastTemp(ByRef Temperature As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetSelfCalLastTemp(_handle, Temperature)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The same as GetSelfCalLastTemp, through the external-calibration entry point.
    ''' </summary>
    Public Function GetExtCalLastTemp(ByRef Temperature As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetExtCalLastTemp(_handle, Temperature)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The interval comes back as a whole number of months through ByRef.
    ''' </summary>
    Public Function GetExtCalRecommendedInterval(ByRef Months As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetExtCalRecommendedInterval(_handle, Months)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Both passwords cross as plain ANSI strings, and the wrapper keeps no copy of either.
    ''' </summary>
    Public Function ChangeExtCalPassword(ByVal Old_Password As String, ByVal New_Password As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ChangeExtCalPassword(_handle, Old_Password, New_Password)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Info is sent as one ANSI string. GetCalUserDefinedInfoMaxSize reports a size, but this
    ''' method does not check Info against it.
    ''' </summary>
    Public Function SetCalUserDefinedInfo(ByVal Info As String) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SetCalUserDefinedInfo(_handle, Info)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    Public Function GetCalUserDefinedInfo(ByVal Info As System.Text.StringBuilder) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetCalUserDefinedInfo(_handle, Info)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The size comes back through ByRef; this class does not use it to check anything.
    ''' </summary>
    Public Function GetCalUserDefinedInfoMaxSize(ByRef Info_Size As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.GetCalUserDefinedInfoMaxSize(_handle, Info_Size)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Reads the temperature now, through ByRef, as opposed to the stored values from the last
    ''' calibrations.
    ''' </summary>
    Public Function ReadCurrentTemperature(ByRef Temperature As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ReadCurrentTemperature(_handle, Temperature)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes only the session handle.
    ''' </summary>
    Public Function RestoreLastExtCalConstants() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.RestoreLastExtCalConstants(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Trigger_Source is an integer code for the named channel.
    ''' </summary>
    Public Function ConfigureTriggerSource(ByVal Channel_Name As String, ByVal Trigger_Source As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureTriggerSource(_handle, Channel_Name, Trigger_Source)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Works like CreateWaveformF64 without a channel name. The Waveform_Size rule and the use of
    ''' the returned handle are the same.
    ''' </summary>
    Public Function CreateArbWaveform(ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateArbWaveform(_handle, Waveform_Size, Waveform_Data_Array, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' The Short-sample counterpart of CreateArbWaveform; Waveform_Size must not exceed the array's
    ''' length.
    ''' </summary>
    Public Function CreateBinary16ArbWaveform(ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Short, ByRef Waveform_Handle As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.CreateBinary16ArbWaveform(_handle, Waveform_Size, Waveform_Data_Array, Waveform_Handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes the source as an integer code, whereas ConfigureReferenceClock takes it as a string
    ''' together with a frequency.
    ''' </summary>
    Public Function ConfigureRefClockSource(ByVal Reference_Clock_Source As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureRefClockSource(_handle, Reference_Clock_Source)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Sets only the frequency, as a Double.
    ''' </summary>
    Public Function ConfigureRefClockFrequency(ByVal Reference_Clock_Frequency As Double) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureRefClockFrequency(_handle, Reference_Clock_Frequency)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Update_Clock_Source is an integer code for the whole session.
    ''' </summary>
    Public Function ConfigureUpdateClockSource(ByVal Update_Clock_Source As Integer) As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.ConfigureUpdateClockSource(_handle, Update_Clock_Source)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Takes no trigger kind or ID, unlike SendSoftwareEdgeTrigger.
    ''' </summary>
    Public Function SendSoftwareTrigger() As Integer
        Dim errStatus As Integer
        errStatus = PInvoke.SendSoftwareTrigger(_handle)
        PInvoke.TestForError(_handle, errStatus)
        Return errStatus
    End Function
    ''' <summary>
    ''' Runs Dispose(True) and then GC.SuppressFinalize. The class declares no finalizer, so
    ''' Dispose, called directly or from a Using block, is the only path that reaches close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not read, so the same steps run either way. The first call on an open
    ''' session closes it, zeroes _handle and marks it disposed. Later calls skip close, so
    ''' disposing twice closes the handle only once. The status from close does not go to
    ''' TestForError, so a failing close raises nothing.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If _disposed = False Then
            PInvoke.close(_handle)
            _handle = IntPtr.Zero
        End If
        ' Mark the handle as invalid
        _disposed = True
    End Sub
    ''' <summary>
    ''' CInt(propertyId) turns the enum member into the numeric attribute ID sent to the driver. The
    ''' status goes straight into TestForError, so a failing set throws and a successful one returns
    ''' nothing.
    ''' </summary>
    Public Sub SetInt32(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Integer)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViInt32(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub
    ''' <summary>
    ''' Fills the channel argument with an empty string. Every two-argument accessor overload below
    ''' does the same, so these overloads differ from the three-argument ones only in that string.
    ''' </summary>
    Public Sub SetInt32(ByVal propertyId As niFgenProperties, ByVal val As Integer)
        SetInt32(propertyId, "", val)
    End Sub
    ''' <summary>
    ''' val starts at 0 and is written by the driver through ByRef. It is returned only after
    ''' TestForError, so a failed read throws instead of returning a value.
    ''' </summary>
    Public Function GetInt32(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String) As Integer
        Dim val As Integer
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViInt32(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
        Return val
    End Function
    Public Function GetInt32(ByVal propertyId As niFgenProperties) As Integer
        Return GetInt32(propertyId, "")
    End Function
    ''' <summary>
    ''' Follows the same pattern as SetInt32, with the value sent as a 64-bit Double.
    ''' </summary>
    Public Sub SetDouble(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Double)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViReal64(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub
    Public Sub SetDouble(ByVal propertyId As niFgenProperties, ByVal val As Double)
        SetDouble(propertyId, "", val)
    End Sub
    ''' <summary>
    ''' Follows the same pattern as GetInt32: val starts at 0.0, and a failed read throws before
    ''' anything is returned.
    ''' </summary>
    Public Function GetDouble(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String) As Double
        Dim val As Double
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViReal64(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
        Return val
    End Function
    Public Function GetDouble(ByVal propertyId As niFgenProperties) As Double
        Return GetDouble(propertyId, "")
    End Function
    ''' <summary>
    ''' The Boolean crosses as a UInt16, True as 1 and False as 0.
    ''' </summary>
    Public Sub SetBoolean(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As Boolean)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViBoolean(_handle, repeatedCapabilityOrChannel, CInt(propertyId), Convert.ToUInt16(val)))
    End Sub
    Public Sub SetBoolean(ByVal propertyId As niFgenProperties, ByVal val As Boolean)
        SetBoolean(propertyId, "", val)
    End Sub
    ''' <summary>
    ''' The driver fills a UInt16, and Convert.ToBoolean maps 0 to False and any other value, such
    ''' as 1, to True.
    ''' </summary>
    Public Function GetBoolean(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String) As Boolean
        Dim val As UShort
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViBoolean(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
        Return Convert.ToBoolean(val)
    End Function
    Public Function GetBoolean(ByVal propertyId As niFgenProperties) As Boolean
        Return GetBoolean(propertyId, "")
    End Function
    ''' <summary>
    ''' val is sent as an ANSI string; no length is checked on this side.
    ''' </summary>
    Public Sub SetString(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As String)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub
    Public Sub SetString(ByVal propertyId As niFgenProperties, ByVal val As String)
        SetString(propertyId, "", val)
    End Sub
    ''' <summary>
    ''' Reads a string attribute in at most two driver calls. The first call always uses a
    ''' 512-character buffer. A positive result from it is taken as the size the value needs, and
    ''' the second call uses that size.
    ''' </summary>
    Public Function GetString(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String) As String
        Dim retVal As New System.Text.StringBuilder(512)
        Dim bufferSize As Integer
        ' The result of this first call is not a plain status. It is negative on failure, zero
        ' when nothing more is needed, and otherwise the size this code uses for a second read.
        bufferSize = PInvoke.GetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), 512, retVal)
        If bufferSize < 0 Then
            ' The sign is already known to be negative here, so ThrowError is called directly
            ' instead of going through TestForError.
            PInvoke.ThrowError(_handle, bufferSize)
        ElseIf bufferSize > 0 Then
            ' A positive result becomes the new capacity, and the read is repeated with it. For
            ' example, a first result of 700 sets Capacity to 700, the second call passes 700, and
            ' that call's status goes through TestForError. A first result of 0 skips this branch
            ' and keeps the text from the first read.
            retVal.Capacity = bufferSize
            PInvoke.TestForError(_handle, PInvoke.GetAttributeViString(_handle, repeatedCapabilityOrChannel, CInt(propertyId), bufferSize, retVal))
        End If
        Return retVal.ToString()
    End Function
    Public Function GetString(ByVal propertyId As niFgenProperties) As String
        Return GetString(propertyId, "")
    End Function
    ''' <summary>
    ''' val is a raw IntPtr passed unchanged; this class does not own or close it.
    ''' </summary>
    Public Sub SetSession(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String, ByVal val As IntPtr)
        PInvoke.TestForError(_handle, PInvoke.SetAttributeViSession(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
    End Sub
    Public Sub SetSession(ByVal propertyId As niFgenProperties, ByVal val As IntPtr)
        SetSession(propertyId, "", val)
    End Sub
    ''' <summary>
    ''' Returns whatever IntPtr the driver wrote, after TestForError. This class never releases that
    ''' pointer.
    ''' </summary>
    Public Function GetSession(ByVal propertyId As niFgenProperties, ByVal repeatedCapabilityOrChannel As String) As IntPtr
        Dim val As IntPtr
        PInvoke.TestForError(_handle, PInvoke.GetAttributeViSession(_handle, repeatedCapabilityOrChannel, CInt(propertyId), val))
        Return val
    End Function
    Public Function GetSession(ByVal propertyId As niFgenProperties) As IntPtr
        Return GetSession(propertyId, "")
    End Function
    ''' <summary>
    ''' Holds the native declarations and the two error helpers. Each entry point binds by its
    ''' EntryPoint string in niFgen_32.dll with StdCall. Renaming a .NET method here has no effect
    ''' on the binding, but a wrong EntryPoint raises EntryPointNotFoundException at the first call.
    ''' Strings use the default ANSI marshaling, ByRef numbers pass as pointers, and a StringBuilder
    ''' passes as a writable buffer sized by its Capacity.
    ''' </summary>
    Private Class PInvoke
        ''' <summary>
        ''' vi is ByRef, so the driver writes the new session handle straight into the caller's
        ''' variable, which here is niFgen._handle.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_init", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function init(ByVal Resource_Name As String, ByVal ID_Query As UInt16, ByVal Reset_Device As UInt16, ByRef vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitWithOptions", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitWithOptions(ByVal Resource_Name As String, ByVal ID_Query As UInt16, ByVal Reset_Device As UInt16, ByVal Option_String As String, ByRef vi As IntPtr) As Integer
        End Function
        ''' <summary>
        ''' Also writes the handle through the ByRef vi. The password crosses as an ANSI string,
        ''' like the resource name.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitExtCal", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitExtCal(ByVal Resource_Name As String, ByVal Password As String, ByRef vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_Commit", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function Commit(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_reset", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function reset(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureOperationMode", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureOperationMode(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Operation_Mode As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureOutputMode", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureOutputMode(ByVal vi As IntPtr, ByVal Output_Mode As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureChannels", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureChannels(ByVal vi As IntPtr, ByVal Channels As String) As Integer
        End Function
        ''' <summary>
        ''' Enabled is declared UInt16, which is why the public wrapper converts its Boolean with
        ''' Convert.ToUInt16.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureOutputEnabled", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureOutputEnabled(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Enabled As UInt16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureOutputImpedance", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureOutputImpedance(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Impedance As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_EnableAnalogFilter", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function EnableAnalogFilter(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Filter_Correction_Frequency As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DisableAnalogFilter", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DisableAnalogFilter(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_EnableDigitalFilter", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function EnableDigitalFilter(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DisableDigitalFilter", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DisableDigitalFilter(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_EnableDigitalPatterning", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function EnableDigitalPatterning(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DisableDigitalPatterning", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DisableDigitalPatterning(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureStandardWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureStandardWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform As Integer, ByVal Amplitude As Double, ByVal DC_Offset As Double, ByVal Frequency As Double, ByVal Start_Phase As Double) As Integer
        End Function
        ''' <summary>
        ''' A Double array passed ByVal is blittable, so the marshaler hands the driver a pointer to
        ''' its first element. The separate size argument is all the driver has to know its length.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DefineUserStandardWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DefineUserStandardWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearUserStandardWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearUserStandardWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureFrequency", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureFrequency(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Frequency As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureAmplitude", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureAmplitude(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Amplitude As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateFreqList", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateFreqList(ByVal vi As IntPtr, ByVal Waveform As Integer, ByVal Frequency_List_Length As Integer, ByVal Frequency_Array() As Double, ByVal Duration_Array() As Double, ByRef Frequency_List_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureFreqList", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureFreqList(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Frequency_List_Handle As Integer, ByVal Amplitude As Double, ByVal DC_Offset As Double, ByVal Start_Phase As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearFreqList", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearFreqList(ByVal vi As IntPtr, ByVal Frequency_List_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_QueryFreqListCapabilities", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function QueryFreqListCapabilities(ByVal vi As IntPtr, ByRef Maximum_Number_Of_Freq_Lists As Integer, ByRef Minimum_Frequency_List_Length As Integer, ByRef Maximum_Frequency_List_Length As Integer, ByRef Minimum_Frequency_List_Duration As Double, ByRef Maximum_Frequency_List_Duration As Double, ByRef Frequency_List_Duration_Quantum As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureGain", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureGain(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Gain As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureSampleRate", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureSampleRate(ByVal vi As IntPtr, ByVal Sample_Rate As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_QueryArbWfmCapabilities", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function QueryArbWfmCapabilities(ByVal vi As IntPtr, ByRef Maximum_Number_of_Waveforms As Integer, ByRef Waveform_Quantum As Integer, ByRef Minimum_Waveform_Size As Integer, ByRef Maximum_Waveform_Size As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformI16", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformI16(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Short, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformComplexF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformComplexF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Number_of_Samples As Integer, ByVal Waveform_Data_Array() As nicomplexnumber, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformFromFileI16", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformFromFileI16(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal FileName As String, ByVal Byte_Order As Integer, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformFromFileF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformFromFileF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal FileName As String, ByVal Byte_Order As Integer, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateWaveformFromFileHWS", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateWaveformFromFileHWS(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal FileName As String, ByVal Use_Rate_From_Waveform As UInt16, ByVal Use_Gain___Offset_From_Waveform As UInt16, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureArbWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureArbWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Gain As Double, ByVal Offset As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearArbWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearArbWaveform(ByVal vi As IntPtr, ByVal Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_QueryArbSeqCapabilities", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function QueryArbSeqCapabilities(ByVal vi As IntPtr, ByRef Maximum_Number_of_Sequences As Integer, ByRef Minimum_Sequence_Length As Integer, ByRef Maximum_Sequence_Length As Integer, ByRef Maximum_Loop_Count As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateArbSequence", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateArbSequence(ByVal vi As IntPtr, ByVal Sequence_Length As Integer, ByVal Waveform_Handles_Array() As Integer, ByVal Loop_Counts_Array() As Integer, ByRef Sequence_Handle As Integer) As Integer
        End Function
        ''' <summary>
        ''' The In and Out attributes on Coerced_Markers_Array make the marshaler copy the driver's
        ''' writes back into the managed array. This is the only array parameter here that declares
        ''' them.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateAdvancedArbSequence", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateAdvancedArbSequence(ByVal vi As IntPtr, ByVal Sequence_Length As Integer, ByVal Waveform_Handles_Array() As Integer, ByVal Loop_Counts_Array() As Integer, ByVal Sample_Counts_Array() As Integer, ByVal Marker_Location_Array() As Integer, <[In](), Out()> ByVal Coerced_Markers_Array() As Integer, ByRef Sequence_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureArbSequence", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureArbSequence(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Sequence_Handle As Integer, ByVal Gain As Double, ByVal Offset As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearArbSequence", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearArbSequence(ByVal vi As IntPtr, ByVal Sequence_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearArbMemory", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearArbMemory(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_AllocateWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function AllocateWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Size As Integer, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetWaveformNextWritePosition", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetWaveformNextWritePosition(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal relativeTo As Integer, ByVal offset As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteWaveformComplexF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteWaveformComplexF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Number_of_Samples As Integer, ByVal Data() As nicomplexnumber, ByVal Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteBinary16Waveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteBinary16Waveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As Short) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteComplexBinary16Waveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteComplexBinary16Waveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Handle As Integer, ByVal Size As Integer, ByVal Data() As nicomplexI16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureReferenceClock", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureReferenceClock(ByVal vi As IntPtr, ByVal Reference_Clock_Source As String, ByVal Reference_Clock_Frequency As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureSampleClockSource", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureSampleClockSource(ByVal vi As IntPtr, ByVal Sample_Clock_Source As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureClockMode", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureClockMode(ByVal vi As IntPtr, ByVal Clock_Mode As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_AdjustSampleClockRelativeDelay", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function AdjustSampleClockRelativeDelay(ByVal vi As IntPtr, ByVal Adjustment_Time As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureDigitalEdgeStartTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureDigitalEdgeStartTrigger(ByVal vi As IntPtr, ByVal Source As String, ByVal Edge As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureSoftwareEdgeStartTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureSoftwareEdgeStartTrigger(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DisableStartTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DisableStartTrigger(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureDigitalEdgeScriptTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureDigitalEdgeScriptTrigger(ByVal vi As IntPtr, ByVal Trigger_ID As String, ByVal Source As String, ByVal Edge As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureDigitalLevelScriptTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureDigitalLevelScriptTrigger(ByVal vi As IntPtr, ByVal Trigger_ID As String, ByVal Source As String, ByVal Trigger_When As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureSoftwareEdgeScriptTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureSoftwareEdgeScriptTrigger(ByVal vi As IntPtr, ByVal Trigger_ID As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DisableScriptTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DisableScriptTrigger(ByVal vi As IntPtr, ByVal Trigger_ID As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureTriggerMode", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureTriggerMode(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Trigger_Mode As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SendSoftwareEdgeTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SendSoftwareEdgeTrigger(ByVal vi As IntPtr, ByVal Trigger As Integer, ByVal Trigger_ID As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureSynchronization", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureSynchronization(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Synchronization_Source As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ExportSignal", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ExportSignal(ByVal vi As IntPtr, ByVal Signal As Integer, ByVal Signal_Identifier As String, ByVal Output_Terminal As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_RouteSignalOut", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function RouteSignalOut(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Route_Signal_From As Integer, ByVal Route_Signal_To As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_AllocateNamedWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function AllocateNamedWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Waveform_Size As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetNamedWaveformNextWritePosition", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetNamedWaveformNextWritePosition(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal relativeTo As Integer, ByVal offset As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteNamedWaveformF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteNamedWaveformF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteNamedWaveformI16", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteNamedWaveformI16(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As Short) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteNamedWaveformComplexF64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteNamedWaveformComplexF64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As nicomplexnumber) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteNamedWaveformComplexI16", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteNamedWaveformComplexI16(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String, ByVal Size As Integer, ByVal Data() As nicomplexI16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DeleteNamedWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DeleteNamedWaveform(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Waveform_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteScript", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteScript(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Script As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_DeleteScript", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function DeleteScript(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Script_Name As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureCustomFIRFilterCoefficients", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureCustomFIRFilterCoefficients(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Number_of_Coefficients As Integer, ByVal Coefficients_Array() As Double) As Integer
        End Function
        ''' <summary>
        ''' The two arrays carry no Out attribute. They are blittable and pinned, so what the driver
        ''' writes still appears in the caller's arrays.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetFIRFilterCoefficients", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetFIRFilterCoefficients(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Array_Size As Integer, ByVal Coefficients_Array() As Double, ByVal Number_of_Coefficients_Read() As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitiateGeneration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitiateGeneration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_AbortGeneration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function AbortGeneration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetHardwareState", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetHardwareState(ByVal vi As IntPtr, ByRef state As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WaitUntilDone", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WaitUntilDone(ByVal vi As IntPtr, ByVal maxTime As Integer) As Integer
        End Function
        ''' <summary>
        ''' The flag arrives as a 16-bit value; IsDone in the outer class converts it to Boolean.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_IsDone", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function IsDone(ByVal vi As IntPtr, ByRef Done As UInt16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ResetWithDefaults", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ResetWithDefaults(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ResetDevice", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ResetDevice(ByVal vi As IntPtr) As Integer
        End Function
        ''' <summary>
        ''' StringBuilder parameters such as this one are marshaled as buffers the driver can write,
        ''' and the text is copied back into the StringBuilder after the call.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetChannelName", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetChannelName(ByVal vi As IntPtr, ByVal Index As Integer, ByVal BufferSize As Integer, ByVal Channel_Name As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_Disable", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function Disable(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_self_test", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function self_test(ByVal vi As IntPtr, ByRef Self_Test_Result As Short, ByVal Self_Test_Message As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_revision_query", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function revision_query(ByVal vi As IntPtr, ByVal Instrument_Driver_Revision As System.Text.StringBuilder, ByVal Firmware_Revision As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetNextCoercionRecord", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetNextCoercionRecord(ByVal vi As IntPtr, ByVal Buffer_Size As Integer, ByVal Coercion_Record As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_error_query", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function error_query(ByVal vi As IntPtr, ByRef Error_Code As Integer, ByVal Error_Message As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ErrorHandler", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ErrorHandler(ByVal vi As IntPtr, ByVal Error_Code As Integer, ByVal Error_Message As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetNextInterchangeWarning", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetNextInterchangeWarning(ByVal vi As IntPtr, ByVal Buffer_Size As Integer, ByVal Interchange_Warning As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ClearInterchangeWarnings", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ClearInterchangeWarnings(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ResetInterchangeCheck", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ResetInterchangeCheck(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CloseExtCal", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CloseExtCal(ByVal vi As IntPtr, ByVal Action As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SelfCal", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SelfCal(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitializeAnalogOutputCalibration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitializeAnalogOutputCalibration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_WriteBinary16AnalogStaticValue", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function WriteBinary16AnalogStaticValue(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Value As Short) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustMainPathPreAmpOffset", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustMainPathPreAmpOffset(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustMainPathPreAmpGain", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustMainPathPreAmpGain(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustMainPathPostAmpGainAndOffset", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustMainPathPostAmpGainAndOffset(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Offset_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustDirectPathGain", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustDirectPathGain(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Main_DAC_Values() As Integer, ByVal Gain_DAC_Values() As Integer, ByVal Measured_Outputs() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustMainPathOutputImpedance", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustMainPathOutputImpedance(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Load_Impedance As Double, ByVal Measured_Source_Voltage As Double, ByVal Measured_Voltage_Across_Load As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustDirectPathOutputImpedance", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustDirectPathOutputImpedance(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Load_Impedance As Double, ByVal Measured_Source_Voltage As Double, ByVal Measured_Voltage_Across_Load As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitializeOscillatorFrequencyCalibration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitializeOscillatorFrequencyCalibration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustOscillatorFrequency", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustOscillatorFrequency(ByVal vi As IntPtr, ByVal Desired_Frequency As Double, ByVal Measured_Frequency As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitializeCalADCCalibration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitializeCalADCCalibration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustCalADC", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustCalADC(ByVal vi As IntPtr, ByVal Voltages_Measured_Externally() As Double, ByVal Voltages_Measured_With_CalADC() As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ReadCalADC", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ReadCalADC(ByVal vi As IntPtr, ByVal Number_of_Reads_to_Average As Integer, ByVal Return_Calibrated_Value As UInt16, ByRef Cal_ADC_Value As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_InitializeFlatnessCalibration", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function InitializeFlatnessCalibration(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CalAdjustFlatness", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CalAdjustFlatness(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Configuration As Integer, ByVal Requested_Amplitude As Double, ByVal Frequencies() As Double, ByVal Measured_Amplitudes() As Double, ByVal Number_Of_Measurements As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetSelfCalSupported", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetSelfCalSupported(ByVal vi As IntPtr, ByRef Self_Cal_Supported As UInt16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetSelfCalLastDateAndTime", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetSelfCalLastDateAndTime(ByVal vi As IntPtr, ByRef Year As Integer, ByRef Month As Integer, ByRef Day As Integer, ByRef Hour As Integer, ByRef Minute As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetExtCalLastDateAndTime", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetExtCalLastDateAndTime(ByVal vi As IntPtr, ByRef Year As Integer, ByRef Month As Integer, ByRef Day As Integer, ByRef Hour As Integer, ByRef Minute As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetSelfCalLastTemp", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetSelfCalLastTemp(ByVal vi As IntPtr, ByRef Temperature As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetExtCalLastTemp", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetExtCalLastTemp(ByVal vi As IntPtr, ByRef Temperature As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetExtCalRecommendedInterval", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetExtCalRecommendedInterval(ByVal vi As IntPtr, ByRef Months As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ChangeExtCalPassword", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ChangeExtCalPassword(ByVal vi As IntPtr, ByVal Old_Password As String, ByVal New_Password As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetCalUserDefinedInfo", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetCalUserDefinedInfo(ByVal vi As IntPtr, ByVal Info As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetCalUserDefinedInfo", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetCalUserDefinedInfo(ByVal vi As IntPtr, ByVal Info As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetCalUserDefinedInfoMaxSize", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetCalUserDefinedInfoMaxSize(ByVal vi As IntPtr, ByRef Info_Size As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ReadCurrentTemperature", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ReadCurrentTemperature(ByVal vi As IntPtr, ByRef Temperature As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_RestoreLastExtCalConstants", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function RestoreLastExtCalConstants(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureTriggerSource", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureTriggerSource(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Trigger_Source As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateArbWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateArbWaveform(ByVal vi As IntPtr, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Double, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_CreateBinary16ArbWaveform", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function CreateBinary16ArbWaveform(ByVal vi As IntPtr, ByVal Waveform_Size As Integer, ByVal Waveform_Data_Array() As Short, ByRef Waveform_Handle As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureRefClockSource", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureRefClockSource(ByVal vi As IntPtr, ByVal Reference_Clock_Source As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureRefClockFrequency", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureRefClockFrequency(ByVal vi As IntPtr, ByVal Reference_Clock_Frequency As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_ConfigureUpdateClockSource", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function ConfigureUpdateClockSource(ByVal vi As IntPtr, ByVal Update_Clock_Source As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SendSoftwareTrigger", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SendSoftwareTrigger(ByVal vi As IntPtr) As Integer
        End Function
        ''' <summary>
        ''' Called only from Dispose(disposing), which ignores its status.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_close", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function close(ByVal vi As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_error_message", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function error_message(ByVal vi As IntPtr, ByVal Error_Code As Integer, ByVal Error_Message_2 As System.Text.StringBuilder) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetAttributeViInt32(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetAttributeViReal64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As Double) As Integer
        End Function
        ''' <summary>
        ''' The return value here also carries a size: GetString reads a positive result as the
        ''' buffer length the value needs.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetAttributeViString", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetAttributeViString(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Array_Size As Integer, ByVal Attribute_Value As System.Text.StringBuilder) As Integer
        End Function
        ''' <summary>
        ''' The Boolean arrives as a 16-bit value, matching the UInt16 conversions in the outer
        ''' accessors.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetAttributeViBoolean(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As UInt16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetAttributeViSession", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetAttributeViSession(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByRef Attribute_Value As IntPtr) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetAttributeViInt32(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As Integer) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetAttributeViReal64(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As Double) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetAttributeViString", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetAttributeViString(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As String) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetAttributeViBoolean(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As UInt16) As Integer
        End Function
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_SetAttributeViSession", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function SetAttributeViSession(ByVal vi As IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Integer, ByVal Attribute_Value As IntPtr) As Integer
        End Function
        ''' <summary>
        ''' ThrowError calls this twice: first with size 0 and Nothing to learn how long the
        ''' description is, then with a buffer of that length.
        ''' </summary>
        <DllImport("niFgen_32.dll", EntryPoint:="niFgen_GetError", CallingConvention:=CallingConvention.StdCall)>
        Public Shared Function GetError(ByVal vi As IntPtr, ByRef Error_Code As Integer, ByVal Error_Description_Buffer_Size As Integer, ByVal Error_Description As System.Text.StringBuilder) As Integer
        End Function
        ''' <summary>
        ''' Lets any status of zero or above through unchanged, and hands a negative status to
        ''' ThrowError, which always throws. For example, a status of 0 or a positive warning of 5
        ''' returns as is, while -5 throws an ExternalException whose ErrorCode is -5.
        ''' </summary>
        Public Overloads Shared Function TestForError(ByVal handle As IntPtr, ByVal status As Integer) As Integer
            If status < 0 Then
                ThrowError(handle, status)
            End If
            Return status
        End Function
        Public Overloads Shared Function ThrowError(ByVal handle As IntPtr, ByVal code As Integer) As Integer
            Dim buffSize As Integer
            Dim tmpCode As Integer
            ' The first call passes a size of 0 and no buffer, so only the needed length comes
            ' back; the error code written to tmpCode is not used.
            buffSize = GetError(handle, tmpCode, 0, Nothing)
            Dim msg As New System.Text.StringBuilder()
            ' A negative length leaves msg empty, so the exception then carries an empty message
            ' but still the original code.
            If buffSize >= 0 Then
                msg.Capacity = buffSize
                ' The second call fills msg up to the capacity just set.
                GetError(handle, tmpCode, buffSize, msg)
            End If
            ' The thrown ErrorCode is the status that failed, not tmpCode from GetError, so
            ' callers can rely on it matching the value the native call returned.
            Throw New System.Runtime.InteropServices.ExternalException(msg.ToString(), code)
        End Function
    End Class
    ''' <summary>
    ''' Two 16-bit fields in declaration order, real then imaginary, since a VB Structure defaults
    ''' to sequential layout.
    ''' </summary>
    Public Structure nicomplexI16
        Public real As Short
        Public imaginary As Short
    End Structure
    ''' <summary>
    ''' Two 64-bit Double fields in sequential layout, real then imaginary, 16 bytes in all.
    ''' </summary>
    Public Structure nicomplexnumber
        Public real As Double
        Public imaginary As Double
    End Structure
End Class
''' <summary>
''' Attribute IDs for the typed Get/Set accessors of niFgen; CInt of a member is the ID sent to the
''' driver.
''' </summary>
Public Enum niFgenProperties
    OutputMode = 1
    ReferenceClockSource = 2
    OutputEnabled = 3
    OutputImpedance = 4
    FuncWaveform = 5
    FuncAmplitude = 6
    FuncDCOffset = 7
    FuncFrequency = 8
    FuncStartPhase = 9
End Enum
End Namespace
