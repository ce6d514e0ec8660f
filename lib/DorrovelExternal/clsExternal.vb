''' <summary>
''' The workstation's external-system dispatcher. Each of its four slots (numbered from 1) holds the
''' plug-in of the system that DorrovelExternal.ini beside this library names for it, and each call for
''' a slot goes to that plug-in. The plug-ins share one contract by name (GetName, Init, the Selection,
''' Text and Boolean names and values, QueryReading, CompareReading …); a member that a plug-in lacks
''' answers as "not there": an empty list, False or NotSupported. An empty slot has the name "".
''' </summary>
Public Class clsExternal
    ''' <summary>
    ''' Number of slots. Public calls number them 1 to 4, while the arrays below use 0 to 3, so
    ''' every lookup subtracts one.
    ''' </summary>
    Private Const SystemCount As Integer = 4
    ''' <summary>
    ''' Returned by the integer-valued calls when the slot number is outside 1 to 4 or the slot
    ''' holds no plug-in, so callers can tell "no system" apart from a plug-in's own result codes.
    ''' </summary>
    Private Const NoSystem As Integer = -1
    ''' <summary>
    ''' Returned by the guarded calls when the slot's plug-in has no member of the requested name,
    ''' in place of the MissingMemberException that the late-bound call raises.
    ''' </summary>
    Private Const NotSupported As Integer = 6

    ''' <summary>
    ''' Slot names as the plug-ins reported them at construction. Index i holds slot i + 1, and no
    ''' entry is Nothing once New has finished.
    ''' </summary>
    Private ReadOnly m_saNames(SystemCount - 1) As String
    ''' <summary>
    ''' The plug-in objects are typed as Object, so every call on them is late-bound by name.
    ''' Nothing marks an empty slot.
    ''' </summary>
    Private ReadOnly m_oPlugins(SystemCount - 1) As Object
    ''' <summary>
    ''' Whether the last Init on each slot returned zero. Init sets it, and Close clears it.
    ''' </summary>
    Private ReadOnly m_baInit(SystemCount - 1) As Boolean

    Public Sub New()
        ' The ini is looked up in the folder of this assembly's own file, not in the working
        ' directory, by turning the assembly's code base URI into a local path.
        Dim sFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(clsExternal).Assembly.CodeBase).LocalPath), "DorrovelExternal.ini")
        For i As Integer = 0 To SystemCount - 1
            ' Filled before the file check, so a missing or partial ini still leaves every slot
            ' answering GetName with an empty string rather than Nothing.
            m_saNames(i) = ""
        Next
        ' Without the file no plug-in is created and every slot stays empty.
        If Not IO.File.Exists(sFile) Then Return
        For Each sLine As String In IO.File.ReadAllLines(sFile)
            ' Only lines with exactly one "=" pass the length test. A blank line or a line without
            ' "=" splits into one part and is skipped, and so is a line with a second "=".
            Dim saPair As String() = sLine.Split("="c)
            If saPair.Length = 2 AndAlso saPair(0).Trim.StartsWith("System") Then
                ' The six characters of "System" are cut off and Val reads the leading number. For
                ' example, "System3 = X" goes to slot 3 (index 2), while "System" alone or
                ' "SystemA" gives 0 and is dropped by the range test.
                Dim iSystem As Integer = CInt(Val(saPair(0).Trim.Substring(6)))
                ' A later line for the same slot replaces the earlier plug-in. An unrecognised
                ' name stores Nothing, which empties the slot even if an earlier line filled it.
                If iSystem >= 1 AndAlso iSystem <= SystemCount Then m_oPlugins(iSystem - 1) = NewPlugin(saPair(1).Trim)
            End If
        Next
        For i As Integer = 0 To SystemCount - 1
            ' Names are read once, after every line is parsed, so GetName never sees a name a
            ' plug-in reports later.
            If m_oPlugins(i) IsNot Nothing Then m_saNames(i) = m_oPlugins(i).GetName()
        Next
    End Sub

    'The plug-ins in the build, by the name of their system
    Private Shared Function NewPlugin(ByVal sName As String) As Object
        ' The trimmed text after "=" must match one of these exactly. Any other name gets Nothing,
        ' which the constructor treats as an empty slot.
        Select Case sName
            Case "DSO1022A"
                Return New CymeNo.CymeNo
            Case "LCRE4980AL"
                Return New SolriZo.SolriZo
            Case "N9938A"
                Return New CyreRix.CyreRix
        End Select
        Return Nothing
    End Function

    Private Function Plugin(ByVal iSystem As Integer) As Object
        ' Slot numbers outside 1 to 4, such as 0 or 5, are treated exactly like an empty slot
        ' instead of raising an index error.
        If iSystem < 1 OrElse iSystem > SystemCount Then Return Nothing
        Return m_oPlugins(iSystem - 1)
    End Function

    'A public field or property of the slot's plug-in, the default where there is none
    Private Function Member(ByVal iSystem As Integer, ByVal sName As String, ByVal oDefault As Object) As Object
        ' An empty or out-of-range slot gives the default without any call to a plug-in.
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return oDefault
        Try
            ' CallByName with CallType.Get reads a public field or property by name at run time,
            ' so a plug-in only has to expose a member with that exact name. Only a missing member
            ' falls back to the default; any other exception from the getter passes to the caller.
            Return CallByName(oPlugin, sName, CallType.Get)
        Catch ex As MissingMemberException
            Return oDefault
        End Try
    End Function

    Private Function Names(ByVal iSystem As Integer, ByVal sName As String) As String()
        ' A plug-in without the list yields six blank entries rather than an empty array, so
        ' callers can still index 0 to 5.
        Return CType(Member(iSystem, sName, New String() {"", "", "", "", "", ""}), String())
    End Function

    Private Function Flag(ByVal iSystem As Integer, ByVal sName As String) As Boolean
        ' A missing flag reads as False, so a plug-in advertises a capability only by exposing the
        ' member with a True value.
        Return CBool(Member(iSystem, sName, False))
    End Function

    'A list of values of the slot's plug-in, by its general call for the level (range, pin, component, sequence)
    Private Function Values(ByVal iSystem As Integer, ByVal sLevel As String, ByVal iSelection As Integer) As String()
        ' The calls below pass sLevel as "", "Pin", "Component" or "Sequence".
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return New String() {""}
        Try
            ' First tries the general method. For example, level "Pin" with selection 2 calls
            ' GetPinSelectionValues(2), whose result is cast to a String array.
            Return CType(CallByName(oPlugin, "Get" & sLevel & "SelectionValues", CallType.Method, iSelection), String())
        Catch ex As MissingMemberException
            ' When that method is not there, it reads the per-index member instead, here
            ' PinSelection2Values. A plug-in lacking both gives a single empty string.
            Return CType(Member(iSystem, sLevel & "Selection" & iSelection & "Values", New String() {""}), String())
        End Try
    End Function

#Region "Connection"
    Public Function GetName(ByVal iSystem As Integer) As String
        ' The range is checked here directly because the name comes from m_saNames rather than
        ' through Plugin.
        If iSystem < 1 OrElse iSystem > SystemCount Then Return ""
        Return m_saNames(iSystem - 1)
    End Function

    Public Function Init(ByVal iSystem As Integer, ByVal sPort As String, ByVal sDevice As String, ByVal sAddress As String) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Not guarded, unlike the optional members further down, so a plug-in in a slot has to
        ' implement Init. Its return code is passed through unchanged.
        Dim iResult As Integer = oPlugin.Init(sPort, sDevice, sAddress)
        ' Every Init overwrites the flag, so a failed re-init after a successful one reports the
        ' slot as not initialised.
        m_baInit(iSystem - 1) = (iResult = 0)
        Return iResult
    End Function

    Public Function GetInit(ByVal iSystem As Integer) As Boolean
        If Plugin(iSystem) Is Nothing Then Return False
        ' Plugin has already checked the range, so the index is valid here.
        Return m_baInit(iSystem - 1)
    End Function

    Public Function Close(ByVal iSystem As Integer) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Cleared before the plug-in's Close runs, so the slot counts as closed even if Close
        ' returns an error or throws.
        m_baInit(iSystem - 1) = False
        Return oPlugin.Close()
    End Function

    Public Function GetVersion(ByVal iSystem As Integer) As String
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return ""
        Return oPlugin.GetVersion()
    End Function

    Public Function GetSerialNumber(ByVal iSystem As Integer, ByRef sSerialNumber As String) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' The serial number reaches the caller through the ByRef parameter, which the late-bound
        ' call writes back.
        Return oPlugin.GetSerialNumber(sSerialNumber)
    End Function

    Public Function ErrorMessage(ByVal iSystem As Integer, ByVal iErrorCode As Integer) As String
        Dim oPlugin As Object = Plugin(iSystem)
        ' The one message built here rather than by a plug-in. For slot 5 it reads "No external
        ' system in slot 5".
        If oPlugin Is Nothing Then Return "No external system in slot " & iSystem
        Return oPlugin.ErrorMessage(iErrorCode)
    End Function

    Public Function GetControlNames(ByVal iSystem As Integer) As String()
        ' Plug-ins without the member give three blank control names.
        Return CType(Member(iSystem, "ControlNames", New String() {"", "", ""}), String())
    End Function

    Public Function GetDeviceNumbers(ByVal iSystem As Integer) As String()
        ' A plug-in without DeviceNumbers gives an empty array, not one blank entry.
        Return CType(Member(iSystem, "DeviceNumbers", New String() {}), String())
    End Function

    Public Function GetPortTypes(ByVal iSystem As Integer) As String()
        ' Reads the member named PortType, in the singular, and defaults to the one-item list
        ' "None".
        Return CType(Member(iSystem, "PortType", New String() {"None"}), String())
    End Function

    Public Function GetConnectionType(ByVal iSystem As Integer) As String
        Return CStr(Member(iSystem, "ConnectionType", ""))
    End Function
#End Region

#Region "What the system supports"
    Public Function SupportsReadings(ByVal iSystem As Integer) As Boolean
        ' Capability flags are read by their m_b field names, so a plug-in must expose them
        ' publicly under exactly these names.
        Return Flag(iSystem, "m_bSupportsReadings")
    End Function

    Public Function SupportsWaveforms(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "m_bSupportsWaveforms")
    End Function

    Public Function SupportsWaveformReadings(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "m_bSupportsWaveformReadings")
    End Function

    Public Function SupportsImages(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "m_bSupportsImages")
    End Function

    Public Function RequiresStimulus(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "m_bRequiresStimulus")
    End Function

    Public Function GetDeleteScansOnChange(ByVal iSystem As Integer) As Boolean
        ' This general flag and its pin, component and sequence counterparts below are each read
        ' on their own and default to False.
        Return Flag(iSystem, "DeleteScansOnChange")
    End Function

    Public Function GetPinDeleteScansOnChange(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "PinDeleteScansOnChange")
    End Function

    Public Function GetComponentDeleteScansOnChange(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "ComponentDeleteScansOnChange")
    End Function

    Public Function GetSequenceDeleteScansOnChange(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "SequenceDeleteScansOnChange")
    End Function

    Public Function GetOnlyCompareMerges(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "OnlyCompareMerges")
    End Function

    Public Function GetNoDeleteComponentScans(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "NoDeleteComponentScans")
    End Function

    Public Function GetMergeNoPrevious(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "MergeNoPrevious")
    End Function

    Public Function GetMergeOnlyMin(ByVal iSystem As Integer) As Boolean
        Return Flag(iSystem, "MergeOnlyMin")
    End Function

    Public Function GetMergeLimit(ByVal iSystem As Integer) As Integer
        ' A plug-in without MergeLimit gives 0.
        Return CInt(Member(iSystem, "MergeLimit", 0))
    End Function
#End Region

#Region "Range settings"
    Public Function GetSelectionNames(ByVal iSystem As Integer) As String()
        ' Every name, tooltip and default list of the four levels goes through Names, so each one
        ' falls back to six blanks independently of the others.
        Return Names(iSystem, "SelectionNames")
    End Function

    Public Function GetTextNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "TextNames")
    End Function

    Public Function GetBooleanNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "BooleanNames")
    End Function

    Public Function GetSelectionTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SelectionTooltips")
    End Function

    Public Function GetTextTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "TextTooltips")
    End Function

    Public Function GetBooleanTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "BooleanTooltips")
    End Function

    Public Function GetSettingDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SettingDefaults")
    End Function

    Public Function GetTextDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "TextDefaults")
    End Function

    Public Function GetBooleanDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "BooleanDefaults")
    End Function

    Public Function GetToleranceDefaults(ByVal iSystem As Integer) As String()
        ' Unlike the lists above, tolerance defaults fall back to two entries, both "0".
        Return CType(Member(iSystem, "ToleranceDefaults", New String() {"0", "0"}), String())
    End Function

    Public Function GetToleranceTooltips(ByVal iSystem As Integer) As String()
        ' Two blank tooltips, matching the two tolerance defaults.
        Return CType(Member(iSystem, "ToleranceTooltips", New String() {"", ""}), String())
    End Function

    Public Function GetSelectionValues(ByVal iSystem As Integer, ByVal iSelection As Integer) As String()
        ' An empty level makes the looked-up names GetSelectionValues and Selection{n}Values.
        Return Values(iSystem, "", iSelection)
    End Function

    Public Function GetSelection0Values(ByVal iSystem As Integer) As String()
        ' The fixed-index calls for 0 to 5 only forward to Values. An index beyond 5 is reachable
        ' only through GetSelectionValues.
        Return Values(iSystem, "", 0)
    End Function

    Public Function GetSelection1Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "", 1)
    End Function

    Public Function GetSelection2Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "", 2)
    End Function

    Public Function GetSelection3Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "", 3)
    End Function

    Public Function GetSelection4Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "", 4)
    End Function

    Public Function GetSelection5Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "", 5)
    End Function

    Public Function SetConfiguration(ByVal iSystem As Integer, ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Required like Init: a plug-in without SetConfiguration raises MissingMemberException
        ' here instead of returning NotSupported.
        Return oPlugin.SetConfiguration(saSelections, saTexts, baBooleans)
    End Function
#End Region

#Region "Pin settings"
    Public Function GetPinSelectionNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinSelectionNames")
    End Function

    Public Function GetPinTextNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinTextNames")
    End Function

    Public Function GetPinBooleanNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinBooleanNames")
    End Function

    Public Function GetPinSelectionTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinSelectionTooltips")
    End Function

    Public Function GetPinTextTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinTextTooltips")
    End Function

    Public Function GetPinBooleanTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinBooleanTooltips")
    End Function

    Public Function GetPinSettingDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinSettingDefaults")
    End Function

    Public Function GetPinTextDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinTextDefaults")
    End Function

    Public Function GetPinBooleanDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "PinBooleanDefaults")
    End Function

    Public Function GetPinSelectionValues(ByVal iSystem As Integer, ByVal iSelection As Integer) As String()
        Return Values(iSystem, "Pin", iSelection)
    End Function

    Public Function GetPinSelection0Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 0)
    End Function

    Public Function GetPinSelection1Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 1)
    End Function

    Public Function GetPinSelection2Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 2)
    End Function

    Public Function GetPinSelection3Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 3)
    End Function

    Public Function GetPinSelection4Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 4)
    End Function

    Public Function GetPinSelection5Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Pin", 5)
    End Function

    Public Function SetPinConfiguration(ByVal iSystem As Integer, ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' The pin, component and sequence setters are optional, so a plug-in without one
            ' answers NotSupported.
            Return oPlugin.SetPinConfiguration(saSelections, saTexts, baBooleans)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function
#End Region

#Region "Component settings"
    Public Function GetComponentSelectionNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentSelectionNames")
    End Function

    Public Function GetComponentTextNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentTextNames")
    End Function

    Public Function GetComponentBooleanNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentBooleanNames")
    End Function

    Public Function GetComponentSelectionTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentSelectionTooltips")
    End Function

    Public Function GetComponentTextTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentTextTooltips")
    End Function

    Public Function GetComponentBooleanTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentBooleanTooltips")
    End Function

    Public Function GetComponentSettingDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentSettingDefaults")
    End Function

    Public Function GetComponentTextDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentTextDefaults")
    End Function

    Public Function GetComponentBooleanDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "ComponentBooleanDefaults")
    End Function

    Public Function GetComponentSelectionValues(ByVal iSystem As Integer, ByVal iSelection As Integer) As String()
        ' Component values follow the same two lookups, GetComponentSelectionValues(n) and then
        ' ComponentSelection{n}Values.
        Return Values(iSystem, "Component", iSelection)
    End Function

    Public Function GetComponentSelection0Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 0)
    End Function

    Public Function GetComponentSelection1Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 1)
    End Function

    Public Function GetComponentSelection2Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 2)
    End Function

    Public Function GetComponentSelection3Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 3)
    End Function

    Public Function GetComponentSelection4Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 4)
    End Function

    Public Function GetComponentSelection5Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Component", 5)
    End Function

    Public Function SetComponentConfiguration(ByVal iSystem As Integer, ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            Return oPlugin.SetComponentConfiguration(saSelections, saTexts, baBooleans)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function
#End Region

#Region "Sequence settings"
    Public Function GetSequenceSelectionNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceSelectionNames")
    End Function

    Public Function GetSequenceTextNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceTextNames")
    End Function

    Public Function GetSequenceBooleanNames(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceBooleanNames")
    End Function

    Public Function GetSequenceSelectionTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceSelectionTooltips")
    End Function

    Public Function GetSequenceTextTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceTextTooltips")
    End Function

    Public Function GetSequenceBooleanTooltips(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceBooleanTooltips")
    End Function

    Public Function GetSequenceSettingDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceSettingDefaults")
    End Function

    Public Function GetSequenceTextDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceTextDefaults")
    End Function

    Public Function GetSequenceBooleanDefaults(ByVal iSystem As Integer) As String()
        Return Names(iSystem, "SequenceBooleanDefaults")
    End Function

    Public Function GetSequenceSelectionValues(ByVal iSystem As Integer, ByVal iSelection As Integer) As String()
        ' Sequence values use the names GetSequenceSelectionValues(n) and then
        ' SequenceSelection{n}Values.
        Return Values(iSystem, "Sequence", iSelection)
    End Function

    Public Function GetSequenceSelection0Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 0)
    End Function

    Public Function GetSequenceSelection1Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 1)
    End Function

    Public Function GetSequenceSelection2Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 2)
    End Function

    Public Function GetSequenceSelection3Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 3)
    End Function

    Public Function GetSequenceSelection4Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 4)
    End Function

    Public Function GetSequenceSelection5Values(ByVal iSystem As Integer) As String()
        Return Values(iSystem, "Sequence", 5)
    End Function

    Public Function SetSequenceConfiguration(ByVal iSystem As Integer, ByVal saSelections() As String, ByVal saTexts() As String, ByVal baBooleans() As Boolean) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            Return oPlugin.SetSequenceConfiguration(saSelections, saTexts, baBooleans)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function
#End Region

#Region "Measurements"
    Public Function QueryReading(ByVal iSystem As Integer, ByRef dReading As Double, ByRef dReading2 As Double, ByRef dReading3 As Double,
                                 ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String, ByVal iDelay As Integer) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Readings and units come back through the ByRef parameters. iDelay is passed on as given,
        ' and there is no guard, so every plug-in must have QueryReading.
        Return oPlugin.QueryReading(dReading, dReading2, dReading3, sUnits, sUnits2, sUnits3, iDelay)
    End Function

    Public Function QueryWaveform(ByVal iSystem As Integer, ByRef daWaveform() As Double, ByVal iDelay As Integer) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Also unguarded, so a plug-in without QueryWaveform raises MissingMemberException. The
        ' samples come back in daWaveform.
        Return oPlugin.QueryWaveform(daWaveform, iDelay)
    End Function

    Public Function QueryWaveformReading(ByVal iSystem As Integer, ByRef daWaveform() As Double, ByVal iDelay As Integer, ByRef dReading As Double, ByRef dReading2 As Double,
                                         ByRef dReading3 As Double, ByRef sUnits As String, ByRef sUnits2 As String, ByRef sUnits3 As String) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' Optional. Without the member, the ByRef outputs keep the caller's values and
            ' NotSupported is returned.
            Return oPlugin.QueryWaveformReading(daWaveform, iDelay, dReading, dReading2, dReading3, sUnits, sUnits2, sUnits3)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Function QueryImage(ByVal iSystem As Integer, ByRef bmpImage As Image) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' The image comes back through bmpImage. A plug-in without QueryImage leaves it as the
            ' caller passed it.
            Return oPlugin.QueryImage(bmpImage)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Sub GetWaveformLimits(ByVal iSystem As Integer, ByRef dMaxX As Double, ByRef dMinX As Double, ByRef dMaxY As Double, ByRef dMinY As Double,
                                 ByRef iWaveformValuesX As Integer, ByRef iWaveformValuesY As Integer, ByRef bWaveformOverTime As Boolean,
                                 ByRef iVerticalDivisions As Integer, ByRef iHorizontalDivisions As Integer)
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return
        Try
            ' A Sub with no result code, so an empty slot or an absent member is silent: every
            ' ByRef argument keeps whatever the caller put in, and the caller's starting values
            ' act as the defaults.
            oPlugin.GetWaveformLimits(dMaxX, dMinX, dMaxY, dMinY, iWaveformValuesX, iWaveformValuesY, bWaveformOverTime, iVerticalDivisions, iHorizontalDivisions)
        Catch ex As MissingMemberException
        End Try
    End Sub

    Public Sub GetWaveformUnits(ByVal iSystem As Integer, ByRef sVerticalUnits As String, ByRef sHorizontalUnits As String, ByRef dVerticalMaxUnits As Double,
                                ByRef dVerticalMinUnits As Double, ByRef dHorizontalMaxUnits As Double, ByRef dHorizontalMinUnits As Double)
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return
        Try
            ' Works like GetWaveformLimits: an absent member leaves the units and ranges as the
            ' caller passed them.
            oPlugin.GetWaveformUnits(sVerticalUnits, sHorizontalUnits, dVerticalMaxUnits, dVerticalMinUnits, dHorizontalMaxUnits, dHorizontalMinUnits)
        Catch ex As MissingMemberException
        End Try
    End Sub

    Public Function GetMeasurementTime(ByVal iSystem As Integer, ByRef iMilliseconds As Integer) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' The time in milliseconds comes back by ByRef. With NotSupported or NoSystem,
            ' iMilliseconds is left untouched.
            Return oPlugin.GetMeasurementTime(iMilliseconds)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Sub GetProberOffset(ByVal iSystem As Integer, ByRef dXOffset As Double, ByRef dYOffset As Double)
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return
        Try
            ' The offsets stay unchanged when the slot is empty or the plug-in has no
            ' GetProberOffset.
            oPlugin.GetProberOffset(dXOffset, dYOffset)
        Catch ex As MissingMemberException
        End Try
    End Sub

    Public Function GetSignatureFields(ByVal iSystem As Integer, ByRef sField1 As String, ByRef sField2 As String, ByRef sField3 As String, ByRef sField4 As String) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' The four fields come back through ByRef. An empty slot gives NoSystem and an absent
            ' member gives NotSupported.
            Return oPlugin.GetSignatureFields(sField1, sField2, sField3, sField4)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function
#End Region

#Region "Comparisons and merges"
    Public Function CompareReading(ByVal iSystem As Integer, ByVal dRefMinReading As Double, ByVal dRefMaxReading As Double, ByVal dTestReading As Double,
                                   ByVal dNominal As Double, ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double,
                                   ByVal bCompareMerge As Boolean, ByRef dDeviation As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Required member with no MissingMemberException guard. dDeviation comes back ByRef, and
        ' the whole comparison rule lives in the plug-in.
        Return oPlugin.CompareReading(dRefMinReading, dRefMaxReading, dTestReading, dNominal, dPositiveTolerance, dNegativeTolerance, bCompareMerge, dDeviation, bNoRef, dNoRefTolerance)
    End Function

    Public Function CompareWaveforms(ByVal iSystem As Integer, ByVal daRefMinWaveform() As Double, ByVal daRefMaxWaveform() As Double, ByVal daTestWaveform() As Double,
                                     ByVal dPositiveTolerance As Double, ByVal dNegativeTolerance As Double, ByVal bCompareMerge As Boolean,
                                     ByRef dDeviation As Double, ByRef dArea As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        ' Also required. The deviation and area come back ByRef.
        Return oPlugin.CompareWaveforms(daRefMinWaveform, daRefMaxWaveform, daTestWaveform, dPositiveTolerance, dNegativeTolerance, bCompareMerge, dDeviation, dArea, bNoRef, dNoRefTolerance)
    End Function

    Public Function CompareImages(ByVal iSystem As Integer, ByVal bmpRefImage As Image, ByVal bmpTestImage As Image, ByVal dPositiveTolerance As Double,
                                  ByVal dNegativeTolerance As Double, ByRef dDeviation As Double, ByRef dArea As Double, ByVal bNoRef As Boolean, ByVal dNoRefTolerance As Double) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' Optional, unlike the reading and waveform comparisons above.
            Return oPlugin.CompareImages(bmpRefImage, bmpTestImage, dPositiveTolerance, dNegativeTolerance, dDeviation, dArea, bNoRef, dNoRefTolerance)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Function MergeScan(ByVal iSystem As Integer, ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' The DataTables are passed ByRef, so a plug-in may fill, change or replace any of
            ' them and the caller sees the result.
            Return oPlugin.MergeScan(dtInfo, dtSeqExt, dtCompExt, dtPinExt)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Function ProcessTroublesheet(ByVal iSystem As Integer, ByRef dtInfo As DataTable, ByRef dtSeqExt As DataTable, ByRef dtCompExt As DataTable, ByRef dtPinExt As DataTable) As Integer
        Dim oPlugin As Object = Plugin(iSystem)
        If oPlugin Is Nothing Then Return NoSystem
        Try
            ' Follows the same optional pattern as MergeScan.
            Return oPlugin.ProcessTroublesheet(dtInfo, dtSeqExt, dtCompExt, dtPinExt)
        Catch ex As MissingMemberException
            Return NotSupported
        End Try
    End Function

    Public Function GetGridColor(ByVal iSystem As Integer, ByVal dValue As Double) As Color
        ' The three colour calls differ only in the method name they hand to PluginColor.
        Return PluginColor(iSystem, "GetGridColor", dValue)
    End Function

    Public Function GetComponentColor(ByVal iSystem As Integer, ByVal dValue As Double) As Color
        Return PluginColor(iSystem, "GetComponentColor", dValue)
    End Function

    Public Function GetDifferenceGridColor(ByVal iSystem As Integer, ByVal dValue As Double) As Color
        Return PluginColor(iSystem, "GetDifferenceGridColor", dValue)
    End Function

    Private Function PluginColor(ByVal iSystem As Integer, ByVal sName As String, ByVal dValue As Double) As Color
        Dim oPlugin As Object = Plugin(iSystem)
        ' Color.Empty stands for "no colour" from an empty slot or a plug-in without the method,
        ' so callers can test IsEmpty before drawing.
        If oPlugin Is Nothing Then Return Color.Empty
        Try
            ' The method is called late-bound with dValue as its single argument, and its result
            ' is cast to Color.
            Return CType(CallByName(oPlugin, sName, CallType.Method, dValue), Color)
        Catch ex As MissingMemberException
            Return Color.Empty
        End Try
    End Function
#End Region
End Class
