Imports System.Runtime.InteropServices
Namespace NationalInstruments.ModularInstruments.Interop

    Partial Public Class niHSDIO
        Implements IDisposable
        Partial Private Class PInvoke

            ''' <summary>
            ''' Each declaration in this nested class binds one exported driver function by its
            ''' exact entry-point name with the stdcall convention, and takes the session as an
            ''' IntPtr. The Integer it returns is the status the wrappers pass to TestForError:
            ''' below zero is an error, zero or above is passed on. Driver booleans cross as UShort,
            ''' so callers convert with Convert.ToUInt16, which maps True to 1 and False to 0.
            ''' Instrument_Handle is ByRef so the driver can write the new session into the caller's
            ''' variable.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_InitAcquisitionSession", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function InitAcquisitionSession(ByVal Resource_Name As String, ByVal ID_Query As UShort, ByVal Reset_Instrument As UShort, ByVal Option_String As String, ByRef Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Same parameter shape as the acquisition opener, with the same 16-bit ID_Query and
            ''' Reset_Instrument flags. The handle written back is for generation, and the factory
            ''' method further down wraps it in a new niHSDIO instance exactly as it does for
            ''' acquisition.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_InitGenerationSession", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function InitGenerationSession(ByVal Resource_Name As String, ByVal ID_Query As UShort, ByVal Reset_Instrument As UShort, ByVal Option_String As String, ByRef Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' The external-calibration opener takes a password string in place of the query and
            ''' reset flags. Its handle is later ended through CloseExtCal with an Action code, and
            ''' ChangeExtCalPassword expects the old password to match what was given here.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_InitExtCal", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function InitExtCal(ByVal Resource_Name As String, ByVal Password As String, ByRef Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Channel_List is a driver channel string, so one call can set the logic family for
            ''' only some data channels. Logic_Family is an Int32 driver enumeration passed through
            ''' unchanged; no value is checked before the call.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDataVoltageLogicFamily", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDataVoltageLogicFamily(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Logic_Family As Int32) As Integer
            End Function
            ''' <summary>
            ''' Low_Level and High_Level are Doubles in volts, passed straight through. A pair the
            ''' hardware cannot produce comes back only as a negative status, which the wrapper
            ''' turns into an exception.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDataVoltageCustomLevels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDataVoltageCustomLevels(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Low_Level As Double, ByVal High_Level As Double) As Integer
            End Function
            ''' <summary>
            ''' Trigger voltage calls take no channel list, so they set every trigger line of the
            ''' session at once. The family and custom-level forms below follow the same pattern as
            ''' the data-channel pair above.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureTriggerVoltageLogicFamily", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureTriggerVoltageLogicFamily(ByVal Instrument_Handle As System.IntPtr, ByVal Logic_Family As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureTriggerVoltageCustomLevels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureTriggerVoltageCustomLevels(ByVal Instrument_Handle As System.IntPtr, ByVal Low_Level As Double, ByVal High_Level As Double) As Integer
            End Function
            ''' <summary>
            ''' Event voltage setters mirror the trigger pair: one takes an Int32 family
            ''' enumeration, the other an explicit low and high level in volts, and both apply
            ''' session-wide.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureEventVoltageLogicFamily", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureEventVoltageLogicFamily(ByVal Instrument_Handle As System.IntPtr, ByVal Logic_Family As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureEventVoltageCustomLevels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureEventVoltageCustomLevels(ByVal Instrument_Handle As System.IntPtr, ByVal Low_Level As Double, ByVal High_Level As Double) As Integer
            End Function
            ''' <summary>
            ''' Channels named here take part in clocked pattern transfers. AssignStaticChannels is
            ''' the counterpart for channels driven or read one value at a time through
            ''' ReadStaticU32 and WriteStaticU32.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_AssignDynamicChannels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function AssignDynamicChannels(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String) As Integer
            End Function
            ''' <summary>
            ''' Starts the configured acquisition or generation. Configuration calls belong before
            ''' this one, and WaitUntilDone, IsDone, the Fetch calls and Abort act on the operation
            ''' it starts.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_Initiate", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function Initiate(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Blocks the calling thread until the operation finishes or Max_Time_Milliseconds
            ''' passes. A timeout comes back as a negative status, so through the wrapper it
            ''' surfaces as an ExternalException rather than a return value.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WaitUntilDone", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WaitUntilDone(ByVal Instrument_Handle As System.IntPtr, ByVal Max_Time_Milliseconds As Int32) As Integer
            End Function
            ''' <summary>
            ''' Stops a running operation on the session without closing it; the handle stays valid
            ''' for further configuration and Initiate calls.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_Abort", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function Abort(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Samples_Per_Record times Number_Of_Records gives the total samples the hardware
            ''' collects. For example, 1000 samples per record with 4 records means 4000 samples
            ''' across the acquisition.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureAcquisitionSize", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureAcquisitionSize(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_Per_Record As Int32, ByVal Number_Of_Records As Int32) As Integer
            End Function
            ''' <summary>
            ''' Data_Interpretation is an Int32 driver enumeration applied to the listed channels;
            ''' it changes how acquired values are reported, not how many samples are taken.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDataInterpretation", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDataInterpretation(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Data_Interpretation As Int32) As Integer
            End Function
            ''' <summary>
            ''' The In/Out attributes make the marshaller copy the driver's writes back into the
            ''' caller's managed array. Data must therefore already hold at least Samples_To_Read
            ''' elements, and only the first Number_Of_Samples_Read of them are valid after the
            ''' call. Read starts the acquisition itself, so no Initiate is needed first.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadWaveformU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadWaveformU32(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Fetch retrieves samples from an acquisition already started with Initiate, waiting
            ''' up to Max_Time_Milliseconds for them. Buffer sizing and the count written back
            ''' follow the same rules as the Read form.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchWaveformU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchWaveformU32(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Samples here are 16 bits wide, but the array is declared as Int16. A pattern with
            ''' the top bit set therefore reads back negative: 0x8001 appears as -32767. Widening
            ''' the value and masking with &amp;HFFFF recovers the unsigned pattern.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadWaveformU16", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadWaveformU16(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.Int16) As Integer
            End Function
            ''' <summary>
            ''' Fetch counterpart of the 16-bit read, with the same Int16 sign behaviour. It needs
            ''' an operation already started with Initiate, as the 32-bit Fetch does.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchWaveformU16", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchWaveformU16(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.Int16) As Integer
            End Function
            ''' <summary>
            ''' One byte per sample, so a buffer for 1000 samples takes 1000 bytes instead of the
            ''' 4000 the U32 form needs. Only the low eight bits of each sample pattern fit.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadWaveformU8", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadWaveformU8(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.Byte) As Integer
            End Function
            ''' <summary>
            ''' Byte-wide Fetch form; as with the other Fetch calls, the acquisition must already be
            ''' running.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchWaveformU8", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchWaveformU8(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, <[In](), Out()> ByVal Data() As System.Byte) As Integer
            End Function
            ''' <summary>
            ''' Reads a range of records chosen by Starting_Record and Number_of_Records, with
            ''' Samples_To_Read samples per record. With 3 records of 500 samples, Data needs room
            ''' for 1500 elements. Waveform_Info takes one nihsdio_wfminfo structure, defined at the
            ''' end of this class, for each record, and the driver fills them.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadMultiRecordU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadMultiRecordU32(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.UInt32, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            ''' <summary>
            ''' Fetch form of the multi-record read, taking the same record range and sample count.
            ''' It works on an acquisition already started with Initiate.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchMultiRecordU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchMultiRecordU32(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.UInt32, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            ''' <summary>
            ''' In both 16-bit multi-record declarations the timeout comes before the sample count,
            ''' the reverse of the U32 and U8 forms. Because both arguments are Int32, swapping them
            ''' still compiles, so arguments must follow the order declared here.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadMultiRecordU16", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadMultiRecordU16(ByVal Instrument_Handle As System.IntPtr, ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Int16, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchMultiRecordU16", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchMultiRecordU16(ByVal Instrument_Handle As System.IntPtr, ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Int16, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            ''' <summary>
            ''' Byte-wide multi-record read. Data holds one byte per sample for every record
            ''' requested, so 2 records of 100 samples need 200 elements.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadMultiRecordU8", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadMultiRecordU8(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Byte, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchMultiRecordU8", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchMultiRecordU8(ByVal Instrument_Handle As System.IntPtr, ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Byte, <[In](), Out()> ByVal Waveform_Info() As nihsdio_wfminfo) As Integer
            End Function
            ''' <summary>
            ''' Buffer_Address is a raw unmanaged address that the caller allocates and owns;
            ''' nothing in this class allocates, pins or frees it. The memory must stay valid and at
            ''' least Buffer_Size large for the whole call.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_FetchWaveformDirectDMA", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function FetchWaveformDirectDMA(ByVal Instrument_Handle As System.IntPtr, ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Buffer_Size As System.UInt32, ByVal Buffer_Address As IntPtr, ByRef Waveform_Info As nihsdio_wfminfo, ByVal Offset_to_First_Sample As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Sample_Number, Error_Bits and Error_Repeat_Counts are parallel In/Out arrays: index
            ''' i in each describes the same error. Each must hold Number_of_Sample_Errors_to_Read
            ''' elements. Only the first Number_Of_Sample_Errors_Read entries are filled, and the
            ''' two Reserved values are ByRef outputs.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_HWC_FetchSampleErrors", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function HWC_FetchSampleErrors(ByVal Instrument_Handle As System.IntPtr, ByVal Number_of_Sample_Errors_to_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Sample_Errors_Read As Int32, <[In](), Out()> ByVal Sample_Number() As System.Double, <[In](), Out()> ByVal Error_Bits() As System.UInt32, <[In](), Out()> ByVal Error_Repeat_Counts() As System.UInt32, ByRef Reserved_1 As System.UInt32, ByRef Reserved_2 As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Writes the first Samples_To_Write elements of Data into the on-board waveform called
            ''' Waveform_Name. ConfigureWaveformToGenerate, or a script, later refers to the
            ''' waveform by that same name.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteNamedWaveformU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteNamedWaveformU32(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' The 16-bit write takes an Int16 array, so an unsigned pattern above 32767 must be
            ''' stored as its signed equivalent. For example, 0xFFFF goes in as -1.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteNamedWaveformU16", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteNamedWaveformU16(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.Int16) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteNamedWaveformU8", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteNamedWaveformU8(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.Byte) As Integer
            End Function
            ''' <summary>
            ''' Data is a raw byte array whose arrangement is described by the Int32 Data_Layout
            ''' enumeration. Samples_To_Write still counts samples, not bytes.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteNamedWaveformWDT", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteNamedWaveformWDT(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data_Layout As Int32, ByVal Data() As System.Byte) As Integer
            End Function
            ''' <summary>
            ''' Loads the waveform from File_Path instead of from memory. Use_Rate_From_Waveform is
            ''' a 16-bit flag, and Waveform_Size is ByRef so the driver can report the size it
            ''' wrote.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteNamedWaveformFromFileHWS", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteNamedWaveformFromFileHWS(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal File_Path As String, ByVal Use_Rate_From_Waveform As UShort, ByRef Waveform_Size As Int32) As Integer
            End Function
            ''' <summary>
            ''' Idle_State is a per-channel string for the channels in Channel_List. The U32 form
            ''' below packs the same choice into one bit pattern for the whole session.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureIdleState", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureIdleState(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Idle_State As String) As Integer
            End Function
            ''' <summary>
            ''' One UInt32 sets the idle value of all dynamic channels at once, with one bit per
            ''' channel.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureIdleStateU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureIdleStateU32(ByVal Instrument_Handle As System.IntPtr, ByVal Idle_State As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Initial state is the value driven before generation begins, and idle state the value
            ''' between or after waveforms. Both come in string-per-channel and U32 bit-pattern
            ''' forms.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureInitialState", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureInitialState(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Initial_State As String) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureInitialStateU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureInitialStateU32(ByVal Instrument_Handle As System.IntPtr, ByVal Initial_State As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Repeat_Mode is an Int32 enumeration. Repeat_Count is passed as given and is only
            ''' meaningful for a mode that counts repetitions.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureGenerationRepeat", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureGenerationRepeat(ByVal Instrument_Handle As System.IntPtr, ByVal Repeat_Mode As Int32, ByVal Repeat_Count As Int32) As Integer
            End Function
            ''' <summary>
            ''' Names a waveform already written with one of the WriteNamedWaveform calls; a name
            ''' that has not been written comes back as a driver error.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureWaveformToGenerate", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureWaveformToGenerate(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String) As Integer
            End Function
            ''' <summary>
            ''' Reserves on-board space for Size_In_Samples samples under Waveform_Name. Later
            ''' writes to that name can then fill it in pieces, placed with
            ''' SetNamedWaveformNextWritePosition.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_AllocateNamedWaveform", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function AllocateNamedWaveform(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Size_In_Samples As Int32) As Integer
            End Function
            ''' <summary>
            ''' Position is an Int32 reference enumeration and Offset a signed sample count from it.
            ''' Together they choose where the next WriteNamedWaveform call for this name starts
            ''' writing.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetNamedWaveformNextWritePosition", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetNamedWaveformNextWritePosition(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String, ByVal Position As Int32, ByVal Offset As Int32) As Integer
            End Function
            ''' <summary>
            ''' Frees the named waveform's on-board memory. A script or ConfigureWaveformToGenerate
            ''' that still names it would then refer to a waveform that no longer exists.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DeleteNamedWaveform", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DeleteNamedWaveform(ByVal Instrument_Handle As System.IntPtr, ByVal Waveform_Name As String) As Integer
            End Function
            ''' <summary>
            ''' Switches the session between its generation modes, given as an Int32 enumeration.
            ''' The mode decides whether ConfigureWaveformToGenerate or ConfigureScriptToGenerate
            ''' chooses what is generated.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureGenerationMode", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureGenerationMode(ByVal Instrument_Handle As System.IntPtr, ByVal Generation_Mode As Int32) As Integer
            End Function
            ''' <summary>
            ''' Script is the full script text, marshalled as a string. A script can name several
            ''' waveforms and triggers, so those waveforms are written and its script triggers
            ''' configured before Initiate.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteScript", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteScript(ByVal Instrument_Handle As System.IntPtr, ByVal Script As String) As Integer
            End Function
            ''' <summary>
            ''' Picks one script by name from those already written; it applies in the script
            ''' generation mode set through ConfigureGenerationMode.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureScriptToGenerate", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureScriptToGenerate(ByVal Instrument_Handle As System.IntPtr, ByVal Script_Name As String) As Integer
            End Function
            ''' <summary>
            ''' Clock_Source is a terminal or source name and Clock_Rate is in hertz. For example,
            ''' 100e6 requests 100 MHz.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSampleClock", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSampleClock(ByVal Instrument_Handle As System.IntPtr, ByVal Clock_Source As String, ByVal Clock_Rate As Double) As Integer
            End Function
            ''' <summary>
            ''' Position is an Int32 enumeration choosing where data is placed relative to the
            ''' sample clock, for the listed channels. The Delay form below sets that placement as a
            ''' Double instead.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDataPosition", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDataPosition(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Position As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDataPositionDelay", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDataPositionDelay(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Delay As Double) As Integer
            End Function
            ''' <summary>
            ''' Reference clock source and rate follow the same string-plus-hertz shape as the
            ''' sample clock.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureRefClock", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureRefClock(ByVal Instrument_Handle As System.IntPtr, ByVal Clock_Source As String, ByVal Clock_Rate As Double) As Integer
            End Function
            ''' <summary>
            ''' Adjustment_Time is a Double shift applied relative to the sample clock's current
            ''' timing, not an absolute setting.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_AdjustSampleClockRelativeDelay", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function AdjustSampleClockRelativeDelay(ByVal Instrument_Handle As System.IntPtr, ByVal Adjustment_Time As Double) As Integer
            End Function
            ''' <summary>
            ''' Start triggers in this group come in four forms: digital edge, pattern match (as a
            ''' string or a U32), software, and disable. Edge is an Int32 enumeration and Source a
            ''' terminal name.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalEdgeStartTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalEdgeStartTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Source As String, ByVal Edge As Int32) As Integer
            End Function
            ''' <summary>
            ''' Pattern is given as a string over Channel_List, and Trigger_When is an Int32
            ''' enumeration that sets the match condition.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchStartTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchStartTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer
            End Function
            ''' <summary>
            ''' The U32 variant carries the pattern as bits instead of text. The listed channels
            ''' decide which bits of the value take part in the match.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchStartTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchStartTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer
            End Function
            ''' <summary>
            ''' After this call the start trigger fires only when SendSoftwareEdgeTrigger is called
            ''' with the matching Trigger value.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSoftwareStartTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSoftwareStartTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisableStartTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisableStartTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Reference triggers add Pretrigger_Samples, the part of each record kept before the
            ''' trigger. With 1000 samples per record and 200 pretrigger samples, 200 samples
            ''' precede the trigger and 800 follow it.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalEdgeRefTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalEdgeRefTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Source As String, ByVal Edge As Int32, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            ''' <summary>
            ''' Pattern-match reference trigger: the pattern string and Trigger_When condition are
            ''' as for the start trigger, plus the pretrigger count.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchRefTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchRefTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchRefTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchRefTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            ''' <summary>
            ''' The software reference trigger still needs a pretrigger count, because the record is
            ''' split at the moment the software trigger is sent.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSoftwareRefTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSoftwareRefTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisableRefTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisableRefTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Advance triggers use the same edge, pattern, software and disable forms as start
            ''' triggers, with no pretrigger count.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalEdgeAdvanceTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalEdgeAdvanceTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Source As String, ByVal Edge As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchAdvanceTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchAdvanceTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchAdvanceTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchAdvanceTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSoftwareAdvanceTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSoftwareAdvanceTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisableAdvanceTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisableAdvanceTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Script triggers are keyed by Trigger_ID, a string identifier for that trigger, so
            ''' several can be configured and disabled one by one. Edge and level forms take a
            ''' Source terminal and an Int32 enumeration.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalEdgeScriptTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalEdgeScriptTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Trigger_ID As String, ByVal Source As String, ByVal Edge As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalLevelScriptTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalLevelScriptTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Trigger_ID As String, ByVal Source As String, ByVal Level As Int32) As Integer
            End Function
            ''' <summary>
            ''' A software script trigger is later fired by SendSoftwareEdgeTrigger, passing the
            ''' same identifier in Trigger_Identifier.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSoftwareScriptTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSoftwareScriptTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Trigger_ID As String) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisableScriptTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisableScriptTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Trigger_ID As String) As Integer
            End Function
            ''' <summary>
            ''' Pause triggers are level or pattern based, with no edge form; Level is an Int32
            ''' enumeration of the active level.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalLevelPauseTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalLevelPauseTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Source As String, ByVal Level As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchPauseTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchPauseTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigurePatternMatchPauseTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigurePatternMatchPauseTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisablePauseTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisablePauseTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Stop triggers offer only edge, software and disable forms.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureDigitalEdgeStopTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureDigitalEdgeStopTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Source As String, ByVal Edge As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureSoftwareStopTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSoftwareStopTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_DisableStopTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function DisableStopTrigger(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Trigger is an Int32 enumeration choosing which trigger type to fire.
            ''' Trigger_Identifier names the specific script trigger; the other trigger types do not
            ''' use an identifier.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SendSoftwareEdgeTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SendSoftwareEdgeTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Trigger As Int32, ByVal Trigger_Identifier As String) As Integer
            End Function
            ''' <summary>
            ''' Routes an internal signal, chosen by the Signal enumeration and Signal_Identifier,
            ''' to the terminal named by Output_Terminal.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ExportSignal", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ExportSignal(ByVal Instrument_Handle As System.IntPtr, ByVal Signal As Int32, ByVal Signal_Identifier As String, ByVal Output_Terminal As String) As Integer
            End Function
            ''' <summary>
            ''' Static channels are read and written immediately through ReadStaticU32 and
            ''' WriteStaticU32 rather than clocked.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_AssignStaticChannels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function AssignStaticChannels(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String) As Integer
            End Function
            ''' <summary>
            ''' Read_Data is ByRef, so the driver writes the current static-channel values straight
            ''' into the caller's UInt32, one bit per channel.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadStaticU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadStaticU32(ByVal Instrument_Handle As System.IntPtr, ByRef Read_Data As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' Only channels whose Channel_Mask bit is 1 take the matching bit of Write_Data. With
            ''' Write_Data &amp;H5 and Channel_Mask &amp;H3, channel 0 is driven to 1, channel 1 to
            ''' 0, and channel 2 is left alone although its data bit is set.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteStaticU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteStaticU32(ByVal Instrument_Handle As System.IntPtr, ByVal Write_Data As System.UInt32, ByVal Channel_Mask As System.UInt32) As Integer
            End Function
            ''' <summary>
            ''' The STPMU calls drive and measure pins directly. voltageLevel is in volts and
            ''' currentRange in amperes, and [sense] is an Int32 enumeration that chooses the sense
            ''' mode.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_SourceVoltage", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_SourceVoltage(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal voltageLevel As Double, ByVal [sense] As Int32, ByVal currentRange As Double) As Integer
            End Function
            ''' <summary>
            ''' currentLevel and currentLevelRange are in amperes, and the two Double limits bound
            ''' the voltage the pin may reach while sourcing that current.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_SourceCurrent", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_SourceCurrent(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal currentLevel As Double, ByVal currentLevelRange As Double, ByVal lowerVoltageLimit As Double, ByVal upperVoltageLimit As Double) As Integer
            End Function
            ''' <summary>
            ''' returnState is an Int32 enumeration choosing what state the listed channels go to
            ''' when the measurement unit is disconnected.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_DisablePMU", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_DisablePMU(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal returnState As Int32) As Integer
            End Function
            ''' <summary>
            ''' measurements is an In/Out Double array written by the driver, so it needs one
            ''' element per measured channel. numberOfMeasurements is ByRef and reports how many
            ''' entries were filled.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_MeasureVoltage", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_MeasureVoltage(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal apertureTime__4_us_ As Double, ByVal [sense] As Int32, <[In](), Out()> ByVal measurements() As System.Double, ByRef numberOfMeasurements As Int32) As Integer
            End Function
            ''' <summary>
            ''' Same array and count contract as the voltage measurement, without the sense
            ''' argument.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_MeasureCurrent", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_MeasureCurrent(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal aperture_time__4_us_ As Double, <[In](), Out()> ByVal measurements() As System.Double, ByRef numberOfMeasurements As Int32) As Integer
            End Function
            ''' <summary>
            ''' action and connector are Int32 enumerations passed through unchanged. The
            ''' sense-control call below takes a single channel rather than a list.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_ExternalForceControl", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_ExternalForceControl(ByVal Instrument_Handle As System.IntPtr, ByVal channelList As String, ByVal action As Int32, ByVal connector As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_STPMU_ExternalSenseControl", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function STPMU_ExternalSenseControl(ByVal Instrument_Handle As System.IntPtr, ByVal channel As String, ByVal action As Int32, ByVal connector As Int32) As Integer
            End Function
            ''' <summary>
            ''' Runs self-calibration on the open session; any failure comes back only through the
            ''' status code.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SelfCal", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SelfCal(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Both passwords go as plain strings. A wrong Old_Password comes back as a negative
            ''' status.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ChangeExtCalPassword", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ChangeExtCalPassword(ByVal Instrument_Handle As System.IntPtr, ByVal Old_Password As String, ByVal New_Password As String) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_CalAdjustChannelVoltage", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function CalAdjustChannelVoltage(ByVal Instrument_Handle As System.IntPtr, ByVal Channel As String) As Integer
            End Function
            ''' <summary>
            ''' Action is an Int32 enumeration passed to the driver as it ends the
            ''' external-calibration session opened by InitExtCal.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_CloseExtCal", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function CloseExtCal(ByVal Instrument_Handle As System.IntPtr, ByVal Action As Int32) As Integer
            End Function
            ''' <summary>
            ''' Self_Test_Message is a StringBuilder that the driver fills in place, so its Capacity
            ''' must be set large enough before the call. Self_Test_Result is a 16-bit code written
            ''' back through ByRef.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_self_test", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function self_test(ByVal Instrument_Handle As System.IntPtr, ByRef Self_Test_Result As System.Int16, ByVal Self_Test_Message As System.Text.StringBuilder) As Integer
            End Function
            ''' <summary>
            ''' Done arrives as a 16-bit driver boolean; the public IsDone wrapper turns it into a
            ''' .NET Boolean.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_IsDone", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function IsDone(ByVal Instrument_Handle As System.IntPtr, ByRef Done As UShort) As Integer
            End Function
            ''' <summary>
            ''' Tristate is a 16-bit flag: 1 puts the listed channels into high impedance, 0
            ''' releases them.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_TristateChannels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function TristateChannels(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Tristate As UShort) As Integer
            End Function
            ''' <summary>
            ''' The Commit calls apply pending dynamic or static settings to the hardware without
            ''' starting an operation, so setup cost can be paid before Initiate.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_CommitDynamic", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function CommitDynamic(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_CommitStatic", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function CommitStatic(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Both reset entry points take only the session handle; ResetDevice is the separate
            ''' driver entry point for resetting the device.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_reset", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function reset(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ResetDevice", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ResetDevice(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Releases the driver session. Dispose calls it once per instance, and the Init
            ''' factories call it when wrapping a new handle fails.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_close", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function close(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' Fills Error_Message_2 with the text for Error_Code. The StringBuilder must have
            ''' enough Capacity before the call, because the driver writes into it directly.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_error_message", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function error_message(ByVal Instrument_Handle As System.IntPtr, ByVal Error_Code As Int32, ByVal Error_Message_2 As System.Text.StringBuilder) As Integer
            End Function
            ''' <summary>
            ''' Attribute access is split by type: ViBoolean maps to UShort, ViInt32 to Int32,
            ''' ViReal64 to Double, ViSession to IntPtr, and ViString to String going in or
            ''' StringBuilder coming out. Attribute_ID is a numeric driver constant, and
            ''' Channel_List narrows the attribute to certain channels.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViBoolean(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByRef Value As UShort) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViInt32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByRef Value As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViReal64(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByRef Value As Double) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetAttributeViSession", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViSession(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByRef Value As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' The string getter needs Buf_Size to match the StringBuilder's capacity, so the
            ''' driver knows how many characters it may write.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetAttributeViString", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViString(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Buf_Size As Int32, ByVal Value As System.Text.StringBuilder) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetAttributeViBoolean(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As UShort) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetAttributeViInt32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetAttributeViInt32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetAttributeViReal64(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As Double) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetAttributeViSession", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetAttributeViSession(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As System.IntPtr) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_SetAttributeViString", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function SetAttributeViString(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As String) As Integer
            End Function
            ''' <summary>
            ''' GetError is used in two passes by ThrowError: first with size 0 and no buffer, to
            ''' learn the length of the description, then with a buffer of that length. Error_Code
            ''' is ByRef and receives the driver's stored error.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_GetError", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetError(ByVal Instrument_Handle As System.IntPtr, ByRef Error_Code As Int32, ByVal Error_Description_Buffer_Size As Int32, ByVal Error_Description As System.Text.StringBuilder) As Integer
            End Function
            ''' <summary>
            ''' Multi-sample pattern triggers match a sequence of consecutive samples rather than
            ''' one sample. The string form encodes the whole sequence in Pattern.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchStartTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchStartTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String) As Integer
            End Function
            ''' <summary>
            ''' The U32 form passes the sequence as an array with numberOfPatterns elements, so
            ''' numberOfPatterns must not exceed Pattern.Length. For example, a two-sample match of
            ''' &amp;H1 followed by &amp;H2 is {&amp;H1UI, &amp;H2UI} with a count of 2.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchStartTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchStartTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchRefTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchRefTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchRefTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchRefTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32, ByVal Pretrigger_Samples As Int32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchAdvanceTrigger", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchAdvanceTrigger(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern As String) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ConfigureMultiSamplePatternMatchAdvanceTriggerU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureMultiSamplePatternMatchAdvanceTriggerU32(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32) As Integer
            End Function
            ''' <summary>
            ''' The PFI static read and write mirror ReadStaticU32 and WriteStaticU32, using the
            ''' same ByRef read and data-plus-mask write contract.
            ''' </summary>
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_ReadStaticPFIU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ReadStaticPFIU32(ByVal Instrument_Handle As System.IntPtr, ByRef Read_Data As System.UInt32) As Integer
            End Function
            <DllImport("niHSDIO.dll", EntryPoint:="niHSDIO_WriteStaticPFIU32", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function WriteStaticPFIU32(ByVal Instrument_Handle As System.IntPtr, ByVal Write_Data As System.UInt32, ByVal Channel_Mask As System.UInt32) As Integer
            End Function
#Region "Error Handling"

            ''' <summary>
            ''' Every public wrapper routes its status through this method. It returns only when the
            ''' status is zero or positive, so a caller that receives a value never sees an error
            ''' code.
            ''' </summary>
            Public Shared Function TestForError(ByVal handle As System.IntPtr, ByVal status As Integer) As Integer
                ' Only negative codes are errors. A positive warning such as 1 is returned to the
                ' caller unchanged and raises nothing.
                If status < 0 Then
                    ThrowError(handle, status)
                End If

                Return status
            End Function

            ''' <summary>
            ''' Declared as returning Integer, but every path ends in Throw, so it never returns a
            ''' value. The handle lets GetError look up the description stored for that session; the
            ''' Init factories pass IntPtr.Zero because no session exists yet.
            ''' </summary>
            Public Shared Function ThrowError(ByVal handle As System.IntPtr, ByVal code As Integer) As Integer

                Dim ErrorCode As Integer
                ' Sizing pass: with a size of 0 and no buffer, the call returns the length of the
                ' description, not an error.
                Dim BufferLen As Integer = GetError(handle, ErrorCode, 0, Nothing)
                Dim ErrorMessage As New System.Text.StringBuilder()
                ' A negative result from the sizing pass skips the second call, so the exception
                ' is thrown with an empty message but still carries the original code.
                If BufferLen >= 0 Then
                    ' Capacity is set to the reported length so the second GetError call has room
                    ' to write the whole description into the StringBuilder.
                    ErrorMessage.Capacity = BufferLen
                    GetError(handle, ErrorCode, BufferLen, ErrorMessage)
                End If

                ' ExternalException carries the status from the failing call as its ErrorCode, not
                ' the ErrorCode value GetError wrote back. Callers can therefore match it against
                ' the code of the operation that failed.
                Throw New ExternalException(ErrorMessage.ToString, code)

            End Function
#End Region

        End Class
        ''' <summary>
        ''' The native session handle shared by every instance method; each wrapper passes it to the
        ''' driver and to TestForError. It becomes IntPtr.Zero after Dispose.
        ''' </summary>
        Private _handle As System.IntPtr
        ''' <summary>
        ''' The field starts as True and only the constructor sets it to False, so an instance
        ''' counts as open only once it actually holds a handle. Dispose checks this field so close
        ''' runs at most once.
        ''' </summary>
        Private _disposed As Boolean = True

        ''' <summary>
        ''' Private, so instances come only from the three Init factory methods, each of which
        ''' passes in a handle the driver has just opened.
        ''' </summary>
        Private Sub New(ByVal handle As System.IntPtr)

            _handle = handle
            _disposed = False

        End Sub

        ''' <summary>
        ''' Opens the driver session first, then wraps the handle. The handle passes to the new
        ''' object only if construction succeeds; otherwise it is closed here so it is not left open
        ''' with no owner.
        ''' </summary>
        Public Shared Function InitAcquisitionSession(ByVal Resource_Name As String, ByVal ID_Query As Boolean, ByVal Reset_Instrument As Boolean, ByVal Option_String As String) As niHSDIO

            Dim Instrument_Handle As System.IntPtr

            Dim status As Integer = PInvoke.InitAcquisitionSession(Resource_Name, Convert.ToUInt16(ID_Query), Convert.ToUInt16(Reset_Instrument), Option_String, Instrument_Handle)
            ' IntPtr.Zero is passed because the open failed and there is no session to ask for
            ' error text. A negative status throws before any object is built.
            PInvoke.TestForError(System.IntPtr.Zero, status)

            Dim newHI As niHSDIO

            ' The Try covers only the constructor, the one step between opening the handle and
            ' handing it to an object that can close it.
            Try
                newHI = New niHSDIO(Instrument_Handle)
            Catch ex As Exception
                ' The handle is closed before the exception is rethrown; close's own status is
                ' ignored so it cannot hide the original failure.
                PInvoke.close(Instrument_Handle)
                Throw ex
            End Try

            Return newHI

        End Function

        ''' <summary>
        ''' Same open, check, wrap and close-on-failure sequence as the acquisition factory; only
        ''' the driver entry point differs.
        ''' </summary>
        Public Shared Function InitGenerationSession(ByVal Resource_Name As String, ByVal ID_Query As Boolean, ByVal Reset_Instrument As Boolean, ByVal Option_String As String) As niHSDIO

            Dim Instrument_Handle As System.IntPtr

            Dim status As Integer = PInvoke.InitGenerationSession(Resource_Name, Convert.ToUInt16(ID_Query), Convert.ToUInt16(Reset_Instrument), Option_String, Instrument_Handle)
            PInvoke.TestForError(System.IntPtr.Zero, status)

            Dim newHI As niHSDIO

            Try
                newHI = New niHSDIO(Instrument_Handle)
            Catch ex As Exception
                PInvoke.close(Instrument_Handle)
                Throw ex
            End Try

            Return newHI

        End Function

        ''' <summary>
        ''' The calibration factory takes Resource_Name and Password with no Boolean flags to
        ''' convert. Otherwise it follows the same sequence, so a failed open throws and a failed
        ''' wrap closes the handle.
        ''' </summary>
        Public Shared Function InitExtCal(ByVal Resource_Name As String, ByVal Password As String) As niHSDIO

            Dim Instrument_Handle As System.IntPtr

            Dim status As Integer = PInvoke.InitExtCal(Resource_Name, Password, Instrument_Handle)
            PInvoke.TestForError(System.IntPtr.Zero, status)

            Dim newHI As niHSDIO

            Try
                newHI = New niHSDIO(Instrument_Handle)
            Catch ex As Exception
                PInvoke.close(Instrument_Handle)
                Throw ex
            End Try

            Return newHI

        End Function

        ''' <summary>
        ''' This and the other instance wrappers share one shape: call the driver with _handle, let
        ''' TestForError throw on a negative status, then return the zero-or-positive status. A
        ''' positive return is a driver warning the caller may inspect.
        ''' </summary>
        Public Function ConfigureDataVoltageLogicFamily(ByVal Channel_List As String, ByVal Logic_Family As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDataVoltageLogicFamily(_handle, Channel_List, Logic_Family)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Low_Level and High_Level go to the driver unchanged; a rejected pair reaches the caller
        ''' as an ExternalException carrying the driver's text.
        ''' </summary>
        Public Function ConfigureDataVoltageCustomLevels(ByVal Channel_List As String, ByVal Low_Level As Double, ByVal High_Level As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureDataVoltageCustomLevels(_handle, Channel_List, Low_Level, High_Level)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureTriggerVoltageLogicFamily(ByVal Logic_Family As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureTriggerVoltageLogicFamily(_handle, Logic_Family)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureTriggerVoltageCustomLevels(ByVal Low_Level As Double, ByVal High_Level As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureTriggerVoltageCustomLevels(_handle, Low_Level, High_Level)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureEventVoltageLogicFamily(ByVal Logic_Family As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureEventVoltageLogicFamily(_handle, Logic_Family)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureEventVoltageCustomLevels(ByVal Low_Level As Double, ByVal High_Level As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureEventVoltageCustomLevels(_handle, Low_Level, High_Level)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' After Dispose, _handle is IntPtr.Zero and no wrapper checks _disposed, so calls made
        ''' after Dispose pass a zero handle to the driver.
        ''' </summary>
        Public Function AssignDynamicChannels(ByVal Channel_List As String) As Integer

            Dim status As Integer = PInvoke.AssignDynamicChannels(_handle, Channel_List)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Called after the channel, clock, trigger and size settings. Settings changed afterwards
        ''' are not part of the operation already started.
        ''' </summary>
        Public Function Initiate() As Integer

            Dim status As Integer = PInvoke.Initiate(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Throws an ExternalException if the operation is not done within Max_Time_Milliseconds,
        ''' because the driver reports the timeout as a negative status.
        ''' </summary>
        Public Function WaitUntilDone(ByVal Max_Time_Milliseconds As Int32) As Integer

            Dim status As Integer = PInvoke.WaitUntilDone(_handle, Max_Time_Milliseconds)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Pairs with Initiate; after it the session can be configured again and initiated once
        ''' more.
        ''' </summary>
        Public Function Abort() As Integer

            Dim status As Integer = PInvoke.Abort(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' For example, ConfigureAcquisitionSize(2048, 2) sets up two records of 2048 samples, so a
        ''' single Fetch covering both needs a 4096-element buffer.
        ''' </summary>
        Public Function ConfigureAcquisitionSize(ByVal Samples_Per_Record As Int32, ByVal Number_Of_Records As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureAcquisitionSize(_handle, Samples_Per_Record, Number_Of_Records)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDataInterpretation(ByVal Channel_List As String, ByVal Data_Interpretation As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDataInterpretation(_handle, Channel_List, Data_Interpretation)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Data is passed by reference to the same array object, so the samples land in the
        ''' caller's array. Number_Of_Samples_Read is ByRef and tells the caller how many entries to
        ''' use.
        ''' </summary>
        Public Function ReadWaveformU32(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.UInt32) As Integer

            Dim status As Integer = PInvoke.ReadWaveformU32(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Samples_To_Read may be smaller than the buffer; only the first Number_Of_Samples_Read
        ''' elements change meaning after the call.
        ''' </summary>
        Public Function FetchWaveformU32(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.UInt32) As Integer

            Dim status As Integer = PInvoke.FetchWaveformU32(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The caller's Int16 array receives 16-bit samples; reinterpret any negative value as
        ''' unsigned when comparing bit patterns.
        ''' </summary>
        Public Function ReadWaveformU16(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.Int16) As Integer

            Dim status As Integer = PInvoke.ReadWaveformU16(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function FetchWaveformU16(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.Int16) As Integer

            Dim status As Integer = PInvoke.FetchWaveformU16(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ReadWaveformU8(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.Byte) As Integer

            Dim status As Integer = PInvoke.ReadWaveformU8(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function FetchWaveformU8(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Samples_Read As Int32, ByVal Data() As System.Byte) As Integer

            Dim status As Integer = PInvoke.FetchWaveformU8(_handle, Samples_To_Read, Max_Time_Milliseconds, Number_Of_Samples_Read, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ReadMultiRecordU32(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.UInt32, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.ReadMultiRecordU32(_handle, Samples_To_Read, Max_Time_Milliseconds, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function FetchMultiRecordU32(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.UInt32, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.FetchMultiRecordU32(_handle, Samples_To_Read, Max_Time_Milliseconds, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Argument order here matches the underlying declaration, with Max_Time_Milliseconds first
        ''' and Samples_To_Read second, unlike ReadMultiRecordU32 and ReadMultiRecordU8.
        ''' </summary>
        Public Function ReadMultiRecordU16(ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Int16, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.ReadMultiRecordU16(_handle, Max_Time_Milliseconds, Samples_To_Read, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The 16-bit Fetch keeps the same timeout-first order as the 16-bit Read.
        ''' </summary>
        Public Function FetchMultiRecordU16(ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Int16, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.FetchMultiRecordU16(_handle, Max_Time_Milliseconds, Samples_To_Read, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ReadMultiRecordU8(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Byte, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.ReadMultiRecordU8(_handle, Samples_To_Read, Max_Time_Milliseconds, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function FetchMultiRecordU8(ByVal Samples_To_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByVal Starting_Record As Int32, ByVal Number_of_Records As Int32, ByVal Data() As System.Byte, ByVal Waveform_Info() As nihsdio_wfminfo) As Integer

            Dim status As Integer = PInvoke.FetchMultiRecordU8(_handle, Samples_To_Read, Max_Time_Milliseconds, Starting_Record, Number_of_Records, Data, Waveform_Info)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Buffer_Address goes to the driver untouched. The caller is responsible for memory that
        ''' is at least Buffer_Size large and stays allocated until the call returns.
        ''' </summary>
        Public Function FetchWaveformDirectDMA(ByVal Max_Time_Milliseconds As Int32, ByVal Samples_To_Read As Int32, ByVal Buffer_Size As System.UInt32, ByVal Buffer_Address As IntPtr, ByRef Waveform_Info As nihsdio_wfminfo, ByVal Offset_to_First_Sample As System.UInt32) As Integer

            Dim status As Integer = PInvoke.FetchWaveformDirectDMA(_handle, Max_Time_Milliseconds, Samples_To_Read, Buffer_Size, Buffer_Address, Waveform_Info, Offset_to_First_Sample)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The three arrays and two reserved values pass straight through. Sizing each array to
        ''' Number_of_Sample_Errors_to_Read keeps the parallel entries aligned.
        ''' </summary>
        Public Function HWC_FetchSampleErrors(ByVal Number_of_Sample_Errors_to_Read As Int32, ByVal Max_Time_Milliseconds As Int32, ByRef Number_Of_Sample_Errors_Read As Int32, ByVal Sample_Number() As System.Double, ByVal Error_Bits() As System.UInt32, ByVal Error_Repeat_Counts() As System.UInt32, ByRef Reserved_1 As System.UInt32, ByRef Reserved_2 As System.UInt32) As Integer

            Dim status As Integer = PInvoke.HWC_FetchSampleErrors(_handle, Number_of_Sample_Errors_to_Read, Max_Time_Milliseconds, Number_Of_Sample_Errors_Read, Sample_Number, Error_Bits, Error_Repeat_Counts, Reserved_1, Reserved_2)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Samples_To_Write may be less than Data.Length; only that many leading elements are
        ''' written to the named waveform.
        ''' </summary>
        Public Function WriteNamedWaveformU32(ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.UInt32) As Integer

            Dim status As Integer = PInvoke.WriteNamedWaveformU32(_handle, Waveform_Name, Samples_To_Write, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function WriteNamedWaveformU16(ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.Int16) As Integer

            Dim status As Integer = PInvoke.WriteNamedWaveformU16(_handle, Waveform_Name, Samples_To_Write, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function WriteNamedWaveformU8(ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data() As System.Byte) As Integer

            Dim status As Integer = PInvoke.WriteNamedWaveformU8(_handle, Waveform_Name, Samples_To_Write, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function WriteNamedWaveformWDT(ByVal Waveform_Name As String, ByVal Samples_To_Write As Int32, ByVal Data_Layout As Int32, ByVal Data() As System.Byte) As Integer

            Dim status As Integer = PInvoke.WriteNamedWaveformWDT(_handle, Waveform_Name, Samples_To_Write, Data_Layout, Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The .NET Boolean is converted to 1 or 0 before the call. Waveform_Size stays ByRef all
        ''' the way through, so the caller's variable receives the driver's value.
        ''' </summary>
        Public Function WriteNamedWaveformFromFileHWS(ByVal Waveform_Name As String, ByVal File_Path As String, ByVal Use_Rate_From_Waveform As Boolean, ByRef Waveform_Size As Int32) As Integer

            Dim status As Integer = PInvoke.WriteNamedWaveformFromFileHWS(_handle, Waveform_Name, File_Path, Convert.ToUInt16(Use_Rate_From_Waveform), Waveform_Size)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureIdleState(ByVal Channel_List As String, ByVal Idle_State As String) As Integer

            Dim status As Integer = PInvoke.ConfigureIdleState(_handle, Channel_List, Idle_State)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' For example, &amp;HFFUI sets channels 0 to 7 idle high and every higher channel idle
        ''' low, because each bit stands for one channel.
        ''' </summary>
        Public Function ConfigureIdleStateU32(ByVal Idle_State As System.UInt32) As Integer

            Dim status As Integer = PInvoke.ConfigureIdleStateU32(_handle, Idle_State)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureInitialState(ByVal Channel_List As String, ByVal Initial_State As String) As Integer

            Dim status As Integer = PInvoke.ConfigureInitialState(_handle, Channel_List, Initial_State)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Same bit-per-channel encoding as the idle-state U32 form: bit n holds channel n's
        ''' initial value.
        ''' </summary>
        Public Function ConfigureInitialStateU32(ByVal Initial_State As System.UInt32) As Integer

            Dim status As Integer = PInvoke.ConfigureInitialStateU32(_handle, Initial_State)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureGenerationRepeat(ByVal Repeat_Mode As Int32, ByVal Repeat_Count As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureGenerationRepeat(_handle, Repeat_Mode, Repeat_Count)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureWaveformToGenerate(ByVal Waveform_Name As String) As Integer

            Dim status As Integer = PInvoke.ConfigureWaveformToGenerate(_handle, Waveform_Name)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Reserving space first lets a long waveform be written in several WriteNamedWaveform
        ''' calls under one name, moving the write position between them.
        ''' </summary>
        Public Function AllocateNamedWaveform(ByVal Waveform_Name As String, ByVal Size_In_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.AllocateNamedWaveform(_handle, Waveform_Name, Size_In_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Combined with AllocateNamedWaveform, this lets a caller overwrite part of an existing
        ''' waveform without rewriting the whole of it.
        ''' </summary>
        Public Function SetNamedWaveformNextWritePosition(ByVal Waveform_Name As String, ByVal Position As Int32, ByVal Offset As Int32) As Integer

            Dim status As Integer = PInvoke.SetNamedWaveformNextWritePosition(_handle, Waveform_Name, Position, Offset)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DeleteNamedWaveform(ByVal Waveform_Name As String) As Integer

            Dim status As Integer = PInvoke.DeleteNamedWaveform(_handle, Waveform_Name)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureGenerationMode(ByVal Generation_Mode As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureGenerationMode(_handle, Generation_Mode)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' A script that fails to compile comes back as a negative status, so the driver's
        ''' description of the problem arrives in the exception message through ThrowError.
        ''' </summary>
        Public Function WriteScript(ByVal Script As String) As Integer

            Dim status As Integer = PInvoke.WriteScript(_handle, Script)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The name must match a script already written with WriteScript on this session.
        ''' </summary>
        Public Function ConfigureScriptToGenerate(ByVal Script_Name As String) As Integer

            Dim status As Integer = PInvoke.ConfigureScriptToGenerate(_handle, Script_Name)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Clock_Rate is a Double in hertz; for an external source it tells the driver the expected
        ''' rate.
        ''' </summary>
        Public Function ConfigureSampleClock(ByVal Clock_Source As String, ByVal Clock_Rate As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureSampleClock(_handle, Clock_Source, Clock_Rate)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDataPosition(ByVal Channel_List As String, ByVal Position As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDataPosition(_handle, Channel_List, Position)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDataPositionDelay(ByVal Channel_List As String, ByVal Delay As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureDataPositionDelay(_handle, Channel_List, Delay)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureRefClock(ByVal Clock_Source As String, ByVal Clock_Rate As Double) As Integer

            Dim status As Integer = PInvoke.ConfigureRefClock(_handle, Clock_Source, Clock_Rate)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function AdjustSampleClockRelativeDelay(ByVal Adjustment_Time As Double) As Integer

            Dim status As Integer = PInvoke.AdjustSampleClockRelativeDelay(_handle, Adjustment_Time)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Each trigger wrapper forwards its source or pattern and its enumeration unchanged.
        ''' Configuring a trigger type again replaces that type's earlier setting, and the Disable
        ''' wrappers turn it off.
        ''' </summary>
        Public Function ConfigureDigitalEdgeStartTrigger(ByVal Source As String, ByVal Edge As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalEdgeStartTrigger(_handle, Source, Edge)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchStartTrigger(ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchStartTrigger(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchStartTriggerU32(ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchStartTriggerU32(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureSoftwareStartTrigger() As Integer

            Dim status As Integer = PInvoke.ConfigureSoftwareStartTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisableStartTrigger() As Integer

            Dim status As Integer = PInvoke.DisableStartTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Pretrigger_Samples must fit within the record length set by ConfigureAcquisitionSize; a
        ''' larger value is rejected by the driver as a negative status.
        ''' </summary>
        Public Function ConfigureDigitalEdgeRefTrigger(ByVal Source As String, ByVal Edge As Int32, ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalEdgeRefTrigger(_handle, Source, Edge, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchRefTrigger(ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32, ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchRefTrigger(_handle, Channel_List, Pattern, Trigger_When, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchRefTriggerU32(ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32, ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchRefTriggerU32(_handle, Channel_List, Pattern, Trigger_When, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureSoftwareRefTrigger(ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureSoftwareRefTrigger(_handle, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisableRefTrigger() As Integer

            Dim status As Integer = PInvoke.DisableRefTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDigitalEdgeAdvanceTrigger(ByVal Source As String, ByVal Edge As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalEdgeAdvanceTrigger(_handle, Source, Edge)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchAdvanceTrigger(ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchAdvanceTrigger(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchAdvanceTriggerU32(ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchAdvanceTriggerU32(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureSoftwareAdvanceTrigger() As Integer

            Dim status As Integer = PInvoke.ConfigureSoftwareAdvanceTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisableAdvanceTrigger() As Integer

            Dim status As Integer = PInvoke.DisableAdvanceTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Trigger_ID ties this configuration to the trigger named in the script.
        ''' DisableScriptTrigger and SendSoftwareEdgeTrigger use the same identifier.
        ''' </summary>
        Public Function ConfigureDigitalEdgeScriptTrigger(ByVal Trigger_ID As String, ByVal Source As String, ByVal Edge As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalEdgeScriptTrigger(_handle, Trigger_ID, Source, Edge)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDigitalLevelScriptTrigger(ByVal Trigger_ID As String, ByVal Source As String, ByVal Level As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalLevelScriptTrigger(_handle, Trigger_ID, Source, Level)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureSoftwareScriptTrigger(ByVal Trigger_ID As String) As Integer

            Dim status As Integer = PInvoke.ConfigureSoftwareScriptTrigger(_handle, Trigger_ID)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisableScriptTrigger(ByVal Trigger_ID As String) As Integer

            Dim status As Integer = PInvoke.DisableScriptTrigger(_handle, Trigger_ID)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDigitalLevelPauseTrigger(ByVal Source As String, ByVal Level As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalLevelPauseTrigger(_handle, Source, Level)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchPauseTrigger(ByVal Channel_List As String, ByVal Pattern As String, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchPauseTrigger(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchPauseTriggerU32(ByVal Channel_List As String, ByVal Pattern As System.UInt32, ByVal Trigger_When As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigurePatternMatchPauseTriggerU32(_handle, Channel_List, Pattern, Trigger_When)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisablePauseTrigger() As Integer

            Dim status As Integer = PInvoke.DisablePauseTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureDigitalEdgeStopTrigger(ByVal Source As String, ByVal Edge As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureDigitalEdgeStopTrigger(_handle, Source, Edge)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureSoftwareStopTrigger() As Integer

            Dim status As Integer = PInvoke.ConfigureSoftwareStopTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function DisableStopTrigger() As Integer

            Dim status As Integer = PInvoke.DisableStopTrigger(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' With a software trigger configured, this is what fires it. Trigger selects the trigger
        ''' type, and Trigger_Identifier names a script trigger when one is meant.
        ''' </summary>
        Public Function SendSoftwareEdgeTrigger(ByVal Trigger As Int32, ByVal Trigger_Identifier As String) As Integer

            Dim status As Integer = PInvoke.SendSoftwareEdgeTrigger(_handle, Trigger, Trigger_Identifier)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ExportSignal(ByVal Signal As Int32, ByVal Signal_Identifier As String, ByVal Output_Terminal As String) As Integer

            Dim status As Integer = PInvoke.ExportSignal(_handle, Signal, Signal_Identifier, Output_Terminal)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function AssignStaticChannels(ByVal Channel_List As String) As Integer

            Dim status As Integer = PInvoke.AssignStaticChannels(_handle, Channel_List)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Read_Data is ByRef at both layers, so the value the driver writes reaches the caller's
        ''' variable directly.
        ''' </summary>
        Public Function ReadStaticU32(ByRef Read_Data As System.UInt32) As Integer

            Dim status As Integer = PInvoke.ReadStaticU32(_handle, Read_Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' For example, WriteStaticU32(&amp;H0UI, &amp;H1UI) drives channel 0 low and leaves every
        ''' other static channel as it was.
        ''' </summary>
        Public Function WriteStaticU32(ByVal Write_Data As System.UInt32, ByVal Channel_Mask As System.UInt32) As Integer

            Dim status As Integer = PInvoke.WriteStaticU32(_handle, Write_Data, Channel_Mask)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' [sense] is bracketed as an escaped identifier. Volts and amperes pass through with no
        ''' range check.
        ''' </summary>
        Public Function STPMU_SourceVoltage(ByVal channelList As String, ByVal voltageLevel As Double, ByVal [sense] As Int32, ByVal currentRange As Double) As Integer

            Dim status As Integer = PInvoke.STPMU_SourceVoltage(_handle, channelList, voltageLevel, [sense], currentRange)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function STPMU_SourceCurrent(ByVal channelList As String, ByVal currentLevel As Double, ByVal currentLevelRange As Double, ByVal lowerVoltageLimit As Double, ByVal upperVoltageLimit As Double) As Integer

            Dim status As Integer = PInvoke.STPMU_SourceCurrent(_handle, channelList, currentLevel, currentLevelRange, lowerVoltageLimit, upperVoltageLimit)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function STPMU_DisablePMU(ByVal channelList As String, ByVal returnState As Int32) As Integer

            Dim status As Integer = PInvoke.STPMU_DisablePMU(_handle, channelList, returnState)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' measurements must be allocated by the caller, one element per channel in channelList.
        ''' numberOfMeasurements is updated through ByRef.
        ''' </summary>
        Public Function STPMU_MeasureVoltage(ByVal channelList As String, ByVal apertureTime__4_us_ As Double, ByVal [sense] As Int32, ByVal measurements() As System.Double, ByRef numberOfMeasurements As Int32) As Integer

            Dim status As Integer = PInvoke.STPMU_MeasureVoltage(_handle, channelList, apertureTime__4_us_, [sense], measurements, numberOfMeasurements)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function STPMU_MeasureCurrent(ByVal channelList As String, ByVal aperture_time__4_us_ As Double, ByVal measurements() As System.Double, ByRef numberOfMeasurements As Int32) As Integer

            Dim status As Integer = PInvoke.STPMU_MeasureCurrent(_handle, channelList, aperture_time__4_us_, measurements, numberOfMeasurements)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function STPMU_ExternalForceControl(ByVal channelList As String, ByVal action As Int32, ByVal connector As Int32) As Integer

            Dim status As Integer = PInvoke.STPMU_ExternalForceControl(_handle, channelList, action, connector)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function STPMU_ExternalSenseControl(ByVal channel As String, ByVal action As Int32, ByVal connector As Int32) As Integer

            Dim status As Integer = PInvoke.STPMU_ExternalSenseControl(_handle, channel, action, connector)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Self-calibration failure raises an ExternalException like any other call; a positive
        ''' warning status is returned instead.
        ''' </summary>
        Public Function SelfCal() As Integer

            Dim status As Integer = PInvoke.SelfCal(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ChangeExtCalPassword(ByVal Old_Password As String, ByVal New_Password As String) As Integer

            Dim status As Integer = PInvoke.ChangeExtCalPassword(_handle, Old_Password, New_Password)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function CalAdjustChannelVoltage(ByVal Channel As String) As Integer

            Dim status As Integer = PInvoke.CalAdjustChannelVoltage(_handle, Channel)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Action is forwarded unchanged. The session object is still open afterwards as far as
        ''' this class knows, so Dispose will still call close on the handle.
        ''' </summary>
        Public Function CloseExtCal(ByVal Action As Int32) As Integer

            Dim status As Integer = PInvoke.CloseExtCal(_handle, Action)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The caller's StringBuilder receives the message text in place; give it enough Capacity
        ''' first, because the driver writes directly into it.
        ''' </summary>
        Public Function self_test(ByRef Self_Test_Result As System.Int16, ByVal Self_Test_Message As System.Text.StringBuilder) As Integer

            Dim status As Integer = PInvoke.self_test(_handle, Self_Test_Result, Self_Test_Message)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Converts the 16-bit driver flag into a .NET Boolean for the caller.
        ''' </summary>
        Public Function IsDone(ByRef Done As Boolean) As Integer

            Dim DoneValue As UShort
            Dim status As Integer = PInvoke.IsDone(_handle, DoneValue)
            ' The conversion runs before the status check, so Done is already set even when
            ' TestForError then throws. Any nonzero value becomes True.
            Done = Convert.ToBoolean(DoneValue)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' True is sent as 1, putting the listed channels into high impedance; False is sent as 0.
        ''' </summary>
        Public Function TristateChannels(ByVal Channel_List As String, ByVal Tristate As Boolean) As Integer

            Dim status As Integer = PInvoke.TristateChannels(_handle, Channel_List, Convert.ToUInt16(Tristate))
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Applies pending dynamic settings without starting an operation, so setup errors surface
        ''' here rather than at Initiate.
        ''' </summary>
        Public Function CommitDynamic() As Integer

            Dim status As Integer = PInvoke.CommitDynamic(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function CommitStatic() As Integer

            Dim status As Integer = PInvoke.CommitStatic(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Resets the session's settings; the handle stays open and the object is not disposed.
        ''' </summary>
        Public Function reset() As Integer

            Dim status As Integer = PInvoke.reset(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ResetDevice() As Integer

            Dim status As Integer = PInvoke.ResetDevice(_handle)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureMultiSamplePatternMatchStartTrigger(ByVal Channel_List As String, ByVal Pattern As String) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchStartTrigger(_handle, Channel_List, Pattern)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' The Pattern array and numberOfPatterns go through together, so the count must match how
        ''' many leading array elements form the sequence.
        ''' </summary>
        Public Function ConfigureMultiSamplePatternMatchStartTriggerU32(ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchStartTriggerU32(_handle, Channel_List, Pattern, numberOfPatterns)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureMultiSamplePatternMatchRefTrigger(ByVal Channel_List As String, ByVal Pattern As String, ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchRefTrigger(_handle, Channel_List, Pattern, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureMultiSamplePatternMatchRefTriggerU32(ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32, ByVal Pretrigger_Samples As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchRefTriggerU32(_handle, Channel_List, Pattern, numberOfPatterns, Pretrigger_Samples)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigureMultiSamplePatternMatchAdvanceTrigger(ByVal Channel_List As String, ByVal Pattern As String) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchAdvanceTrigger(_handle, Channel_List, Pattern)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function ConfigurePatternMatchAdvanceTriggerU32(ByVal Channel_List As String, ByVal Pattern() As System.UInt32, ByVal numberOfPatterns As Int32) As Integer

            Dim status As Integer = PInvoke.ConfigureMultiSamplePatternMatchAdvanceTriggerU32(_handle, Channel_List, Pattern, numberOfPatterns)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Same ByRef read contract as ReadStaticU32, applied to the PFI lines.
        ''' </summary>
        Public Function ReadStaticPFIU32(ByRef Read_Data As System.UInt32) As Integer

            Dim status As Integer = PInvoke.ReadStaticPFIU32(_handle, Read_Data)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        Public Function WriteStaticPFIU32(ByVal Write_Data As System.UInt32, ByVal Channel_Mask As System.UInt32) As Integer

            Dim status As Integer = PInvoke.WriteStaticPFIU32(_handle, Write_Data, Channel_Mask)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function
        ''' <summary>
        ''' Value is a VB Integer, which is Int32, so it matches the ViInt32 entry point exactly.
        ''' Attribute_ID and Channel_List go through unchanged.
        ''' </summary>
        Public Function SetAttributeInt32(ByVal Channel_List As String, ByVal Attribute_ID As Int32, ByVal Value As Integer) As Integer

            Dim status As Integer = PInvoke.SetAttributeViInt32(_handle, Channel_List, Attribute_ID, Value)
            PInvoke.TestForError(_handle, status)
            Return status

        End Function

        ''' <summary>
        ''' Closes the session at most once and tells the runtime not to run a finalizer for this
        ''' object afterwards.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' The same path runs whatever the disposing flag says. The _disposed check keeps a second
        ''' Dispose call from passing an already-closed handle to close.
        ''' </summary>
        Private Sub Dispose(ByVal disposing As Boolean)
            If Not _disposed Then
                ' close's status is ignored, so Dispose itself never throws even if the driver
                ' reports a failure while closing.
                PInvoke.close(_handle)
                _handle = IntPtr.Zero
            End If
            ' Set outside the If, so the object counts as disposed after any Dispose call,
            ' including one made when the check above found it already disposed.
            _disposed = True
        End Sub

        ''' <summary>
        ''' Filled by the driver, so the field order and types set the native memory layout.
        ''' Reordering fields or changing their types would misalign every value read back.
        ''' </summary>
        Public Structure nihsdio_wfminfo

            ''' <summary>
            ''' Both timestamps are 64-bit integers read from the driver as they are. This class
            ''' does not convert them to any date or time unit.
            ''' </summary>
            Public absoluteTimestamp As Int64
            Public relativeTimestamp As Int64
            Public dt As Int64
            ''' <summary>
            ''' The only 32-bit field in the structure, placed between 64-bit fields; its width and
            ''' position are part of the layout the driver expects.
            ''' </summary>
            Public actualSamplesRead As Int32
            ''' <summary>
            ''' The reserved fields keep the structure at the size the driver writes, even though no
            ''' code here reads them.
            ''' </summary>
            Public reserved1 As Int64
            Public reserved2 As Int64

        End Structure
    End Class
End Namespace
