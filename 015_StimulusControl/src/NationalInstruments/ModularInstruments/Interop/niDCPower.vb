' Wraps one native DC power driver session in a managed object. The shared InitializeWithChannels
' factory opens the session and passes the returned handle to the private constructor. Each
' instance method forwards _handle and its arguments to the matching entry point in the nested
' PInvoke class. It then routes the returned status through PInvoke.TestForError, which turns any
' negative status into an ExternalException carrying the driver's error text. Booleans cross the
' native boundary as UShort 0 or 1 in both directions. Dispose closes the session at most once and
' clears the handle, so the object must not be used after it.
Namespace NationalInstruments.ModularInstruments.Interop

    ''' <summary>
    ''' Wraps one NI-DCPower session (the PXI-4110 supplies) with the few calls the stimulus
    ''' settings need, in the shape of niHSDIO: a shared factory opens the session, every instance
    ''' method passes _handle to the driver and hands the status to TestForError.
    ''' </summary>
    Partial Public Class niDCPower
        Implements IDisposable

        ' Driver values for the output function, the sense and the current limit behaviour.
        Public Const DCVoltage As Int32 = 1
        Public Const DCCurrent As Int32 = 2
        Public Const SenseLocal As Int32 = 1
        Public Const SenseRemote As Int32 = 2
        ''' <summary>
        ''' Passed as the Behavior argument of ConfigureCurrentLimit when a channel sources voltage.
        ''' </summary>
        Public Const CurrentRegulate As Int32 = 0
        ' Attribute IDs read back through GetAttributeViBoolean / GetAttributeViReal64.
        Public Const AttrVoltageLevel As Int32 = 1
        Public Const AttrCurrentLimit As Int32 = 2
        Public Const AttrOutputEnabled As Int32 = 3

        ''' <summary>
        ''' Holds the raw native declarations plus the two error helpers. Every declared entry point
        ''' returns the driver's Integer status. Only a negative status is treated as a failure;
        ''' zero and positive values are handed back to the caller unchanged.
        ''' </summary>
        Private Class PInvoke

            ''' <summary>
            ''' The resource, channel list and option string are marshalled as ANSI strings, the
            ''' DllImport default. The new session handle comes back through the ByRef IntPtr, and
            ''' Reset arrives already converted to 0 or 1.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_InitializeWithChannels", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function InitializeWithChannels(ByVal Resource_Name As String, ByVal Channels As String, ByVal Reset As UShort, ByVal Option_String As String, ByRef Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' This entry point and the configure entry points after it take the session handle
            ''' first and a channel name or channel list second. The wrapper methods pass each value
            ''' through untouched.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureOutputFunction", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureOutputFunction(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal [Function] As Int32) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureVoltageLevel", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureVoltageLevel(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Level As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureVoltageLevelRange", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureVoltageLevelRange(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Range As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureCurrentLimit", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureCurrentLimit(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Behavior As Int32, ByVal Limit As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureCurrentLimitRange", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureCurrentLimitRange(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Range As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureCurrentLevel", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureCurrentLevel(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Level As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureCurrentLevelRange", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureCurrentLevelRange(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Range As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureVoltageLimit", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureVoltageLimit(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Limit As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureVoltageLimitRange", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureVoltageLimitRange(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Range As Double) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureSense", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureSense(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Sense As Int32) As Integer
            End Function
            ''' <summary>
            ''' Enabled is a 16-bit driver boolean, so the wrapper converts its Boolean argument to
            ''' 1 or 0 before this call.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_ConfigureOutputEnabled", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function ConfigureOutputEnabled(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Enabled As UShort) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_Initiate", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function Initiate(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_Abort", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function Abort(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' The driver writes a 16-bit boolean into Value. The public GetAttributeViBoolean
            ''' turns it into a managed Boolean.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_GetAttributeViBoolean", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViBoolean(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Int32, ByRef Value As UShort) As Integer
            End Function
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_GetAttributeViReal64", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetAttributeViReal64(ByVal Instrument_Handle As System.IntPtr, ByVal Channel_Name As String, ByVal Attribute_ID As Int32, ByRef Value As Double) As Integer
            End Function
            ''' <summary>
            ''' Ends the session. Dispose ignores its status, so closing never raises an exception.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_close", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function close(ByVal Instrument_Handle As System.IntPtr) As Integer
            End Function
            ''' <summary>
            ''' ThrowError calls this twice. The first call passes size 0 and no buffer to learn the
            ''' needed text length, and the second passes a buffer of that capacity to receive the
            ''' text.
            ''' </summary>
            <DllImport("nidcpower_32.dll", EntryPoint:="niDCPower_GetError", CallingConvention:=CallingConvention.StdCall)> _
            Public Shared Function GetError(ByVal Instrument_Handle As System.IntPtr, ByRef Error_Code As Int32, ByVal Error_Description_Buffer_Size As Int32, ByVal Error_Description As System.Text.StringBuilder) As Integer
            End Function

            ''' <summary>
            ''' A non-negative status is returned unchanged so that each wrapper can pass it on as
            ''' its own result. For a negative status this function never returns, because
            ''' ThrowError always throws.
            ''' </summary>
            Public Shared Function TestForError(ByVal handle As System.IntPtr, ByVal status As Integer) As Integer
                If status < 0 Then
                    ThrowError(handle, status)
                End If
                Return status
            End Function

            ''' <summary>
            ''' Always ends in an exception; the declared Integer result is never produced. The
            ''' exception's ErrorCode is the status of the failed call, not the code that GetError
            ''' reports back. Example: a failing call returns a negative status, the length query
            ''' yields 120, and the message is read into a 120-character buffer.
            ''' </summary>
            Public Shared Function ThrowError(ByVal handle As System.IntPtr, ByVal code As Integer) As Integer
                Dim ErrorCode As Integer
                ' Length query: a zero buffer size and Nothing for the buffer.
                Dim BufferLen As Integer = GetError(handle, ErrorCode, 0, Nothing)
                Dim ErrorMessage As New System.Text.StringBuilder()
                ' A negative length means GetError itself failed. In that case the second call is
                ' skipped and the exception message stays empty.
                If BufferLen >= 0 Then
                    ErrorMessage.Capacity = BufferLen
                    GetError(handle, ErrorCode, BufferLen, ErrorMessage)
                End If
                ' code is the status that TestForError received, so callers can catch
                ' ExternalException and inspect ErrorCode.
                Throw New ExternalException(ErrorMessage.ToString, code)
            End Function

        End Class

        ''' <summary>
        ''' Session handle returned by the driver, and IntPtr.Zero once Dispose has closed it.
        ''' </summary>
        Private _handle As System.IntPtr
        ''' <summary>
        ''' Starts True and becomes False only in the constructor. Dispose sets it back to True, so
        ''' a second Dispose call does not close the handle again.
        ''' </summary>
        Private _disposed As Boolean = True

        ''' <summary>
        ''' Private, so instances come only from the factory. Each instance therefore holds a handle
        ''' that was opened with a non-negative status.
        ''' </summary>
        Private Sub New(ByVal handle As System.IntPtr)
            _handle = handle
            _disposed = False
        End Sub

        Public Shared Function InitializeWithChannels(ByVal Resource_Name As String, ByVal Channels As String, ByVal Reset As Boolean, ByVal Option_String As String) As niDCPower
            Dim Instrument_Handle As System.IntPtr
            ' Convert.ToUInt16 maps True to 1 and False to 0 for the native 16-bit boolean.
            Dim status As Integer = PInvoke.InitializeWithChannels(Resource_Name, Channels, Convert.ToUInt16(Reset), Option_String, Instrument_Handle)
            ' IntPtr.Zero is passed because no session exists yet if opening failed, so the error
            ' text is fetched without one. On failure the exception leaves before any instance is
            ' built, so there is nothing to dispose.
            PInvoke.TestForError(System.IntPtr.Zero, status)
            Return New niDCPower(Instrument_Handle)
        End Function

        ''' <summary>
        ''' This configure wrapper and the ones after it share one pattern: call the native function
        ''' with _handle, throw on a negative status, and otherwise return that status.
        ''' </summary>
        Public Function ConfigureOutputFunction(ByVal Channel_Name As String, ByVal [Function] As Int32) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureOutputFunction(_handle, Channel_Name, [Function]))
        End Function
        Public Function ConfigureVoltageLevel(ByVal Channel_Name As String, ByVal Level As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureVoltageLevel(_handle, Channel_Name, Level))
        End Function
        Public Function ConfigureVoltageLevelRange(ByVal Channel_Name As String, ByVal Range As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureVoltageLevelRange(_handle, Channel_Name, Range))
        End Function
        Public Function ConfigureCurrentLimit(ByVal Channel_Name As String, ByVal Behavior As Int32, ByVal Limit As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureCurrentLimit(_handle, Channel_Name, Behavior, Limit))
        End Function
        Public Function ConfigureCurrentLimitRange(ByVal Channel_Name As String, ByVal Range As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureCurrentLimitRange(_handle, Channel_Name, Range))
        End Function
        Public Function ConfigureCurrentLevel(ByVal Channel_Name As String, ByVal Level As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureCurrentLevel(_handle, Channel_Name, Level))
        End Function
        Public Function ConfigureCurrentLevelRange(ByVal Channel_Name As String, ByVal Range As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureCurrentLevelRange(_handle, Channel_Name, Range))
        End Function
        Public Function ConfigureVoltageLimit(ByVal Channel_Name As String, ByVal Limit As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureVoltageLimit(_handle, Channel_Name, Limit))
        End Function
        Public Function ConfigureVoltageLimitRange(ByVal Channel_Name As String, ByVal Range As Double) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureVoltageLimitRange(_handle, Channel_Name, Range))
        End Function
        Public Function ConfigureSense(ByVal Channel_Name As String, ByVal Sense As Int32) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureSense(_handle, Channel_Name, Sense))
        End Function
        ''' <summary>
        ''' Converts the managed Boolean to 1 or 0, because the driver expects a 16-bit boolean.
        ''' </summary>
        Public Function ConfigureOutputEnabled(ByVal Channel_Name As String, ByVal Enabled As Boolean) As Integer
            Return PInvoke.TestForError(_handle, PInvoke.ConfigureOutputEnabled(_handle, Channel_Name, Convert.ToUInt16(Enabled)))
        End Function
        Public Function Initiate() As Integer
            Return PInvoke.TestForError(_handle, PInvoke.Initiate(_handle))
        End Function
        Public Function Abort() As Integer
            Return PInvoke.TestForError(_handle, PInvoke.Abort(_handle))
        End Function
        ''' <summary>
        ''' The 16-bit result is read into a local first, because the driver cannot write a managed
        ''' Boolean directly.
        ''' </summary>
        Public Function GetAttributeViBoolean(ByVal Channel_Name As String, ByVal Attribute_ID As Int32, ByRef Value As Boolean) As Integer
            Dim v As UShort
            Dim status As Integer = PInvoke.TestForError(_handle, PInvoke.GetAttributeViBoolean(_handle, Channel_Name, Attribute_ID, v))
            ' Value is assigned only after TestForError has passed, so the caller's variable is
            ' left untouched when the call fails. Any non-zero driver value maps to True.
            Value = (v <> 0)
            Return status
        End Function
        Public Function GetAttributeViReal64(ByVal Channel_Name As String, ByVal Attribute_ID As Int32, ByRef Value As Double) As Integer
            ' The driver writes the Double straight into the caller's Value through the ByRef
            ' parameter.
            Return PInvoke.TestForError(_handle, PInvoke.GetAttributeViReal64(_handle, Channel_Name, Attribute_ID, Value))
        End Function

        ''' <summary>
        ''' Safe to call more than once: after the first call _disposed is True and the close is
        ''' skipped.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Not _disposed Then
                ' The close status is not checked, so a driver error while closing is silently
                ' dropped.
                PInvoke.close(_handle)
                _handle = IntPtr.Zero
            End If
            _disposed = True
            GC.SuppressFinalize(Me)
        End Sub

    End Class
End Namespace
