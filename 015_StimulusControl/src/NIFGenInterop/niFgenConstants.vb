Imports System.Runtime.InteropServices
Namespace NIFGenInterop

    ''' <summary>
    ''' Every member is a Const, so Visual Basic copies its value into each caller when that caller
    ''' is compiled; changing a value here has no effect on an already built caller until it is
    ''' rebuilt. The same number is reused by unrelated groups, so a code only has meaning inside
    ''' the group it is passed as.
    ''' </summary>
    Public Class niFgenConstants

        'Output Modes
        Public Const OperateContinuous As Integer = &H0
        ''' <summary>
        ''' OutputFunc and OperateContinuous both equal &amp;H0, so code that tests a mode value
        ''' must know which setting the value came from.
        ''' </summary>
        Public Const OutputFunc As Integer = &H0
        Public Const OutputFreqList As Integer = &H65
        Public Const OutputArb As Integer = &H1
        Public Const OutputSeq As Integer = &H2
        Public Const OutputScript As Integer = &H66


        'Standard Waveform Values
        Public Const WfmSine As Integer = &H1
        Public Const WfmSquare As Integer = &H2
        Public Const WfmTriangle As Integer = &H3
        Public Const WfmRampUp As Integer = &H4
        Public Const WfmRampDown As Integer = &H5
        Public Const WfmDc As Integer = &H6
        ''' <summary>
        ''' WfmUser (&amp;H66) has the same value as FallingEdge, ActiveLow, ReferenceClock and
        ''' several later codes, so a waveform value cannot be told apart from those codes by number
        ''' alone.
        ''' </summary>
        Public Const WfmUser As Integer = &H66

        'Byte Order Values
        Public Const LittleEndian As Integer = &H0
        Public Const BigEndian As Integer = &H1

        'Position Values
        Public Const WaveformPositionStart As Integer = &H0
        Public Const WaveformPositionCurrent As Integer = &H1

        'Output Rate Values
        Public Const DivideDown As Integer = &H1

        'Arbitrary Sampling Rate Resolutions
        Public Const HighResolution As Integer = &H0
        Public Const Automatic As Integer = &H2

        'Trigger Slope
        Public Const RisingEdge As Integer = &H65
        ''' <summary>
        ''' The edge pair and the active-level pair below both use &amp;H65 and &amp;H66, in the
        ''' same order.
        ''' </summary>
        Public Const FallingEdge As Integer = &H66

        Public Const ActiveHigh As Integer = &H65
        Public Const ActiveLow As Integer = &H66

        'Trigger sources
        Public Const [Single] As Integer = &H1
        ''' <summary>
        ''' Single is a Visual Basic type keyword, so the brackets are needed for it to serve as a
        ''' member name. The four modes run 1 to 4. SoftwareTrig further down also equals &amp;H2,
        ''' the same value as Continuous.
        ''' </summary>
        Public Const Continuous As Integer = &H2
        Public Const Stepped As Integer = &H3
        Public Const Burst As Integer = &H4
        ''' <summary>
        ''' StartTrigger has the same value as OutStartTrigger in the export group.
        ''' </summary>
        Public Const StartTrigger As Integer = &H3EC
        Public Const ScriptTrigger As Integer = &H67
        ''' <summary>
        ''' None (&amp;H3E8) is a different number from TrigNone (&amp;H65) in the trigger-type
        ''' group, so the two cannot be swapped for each other.
        ''' </summary>
        Public Const None As Integer = &H3E8
        ''' <summary>
        ''' Ttl0 to Ttl6 run from &amp;H6F to &amp;H75 in steps of one, and Ttl7 further down
        ''' continues the run at &amp;H76. For example, Ttl0 + 3 gives &amp;H72, which is Ttl3.
        ''' </summary>
        Public Const Ttl0 As Integer = &H6F
        Public Const Ttl1 As Integer = &H70
        Public Const Ttl2 As Integer = &H71
        Public Const Ttl3 As Integer = &H72
        Public Const Ttl4 As Integer = &H73
        Public Const Ttl5 As Integer = &H74
        Public Const Ttl6 As Integer = &H75
        ''' <summary>
        ''' Rtsi0 to Rtsi6 run from &amp;H8D to &amp;H93, but Rtsi7 in the clock-source group is
        ''' &amp;H3F2. Computing a code as Rtsi0 + n therefore holds only for n from 0 to 6.
        ''' </summary>
        Public Const Rtsi0 As Integer = &H8D
        Public Const Rtsi1 As Integer = &H8E
        Public Const Rtsi2 As Integer = &H8F
        Public Const Rtsi3 As Integer = &H90
        Public Const Rtsi4 As Integer = &H91
        Public Const Rtsi5 As Integer = &H92
        Public Const Rtsi6 As Integer = &H93

        'Sample clock
        Public Const SampleClock As Integer = &H65

        'Reference clock
        Public Const ReferenceClock As Integer = &H66
        Public Const OnboardReferenceClock As Integer = &H3FB

        'Export properties
        Public Const SyncOut As Integer = &H3EA
        Public Const MarkerEvent As Integer = &H3E9
        Public Const DataMarkerEvent As Integer = &H6C
        Public Const ReadyForStartEvent As Integer = &H69
        Public Const StartedEvent As Integer = &H6A
        Public Const DoneEvent As Integer = &H6B
        Public Const Synchronization As Integer = &H3EF
        ''' <summary>
        ''' Marker and MarkerEvent are both &amp;H3E9, so either name gives the same code.
        ''' </summary>
        Public Const Marker As Integer = &H3E9
        Public Const PllRefSource As Integer = &H3EB
        Public Const UpdateClock As Integer = &H3F9
        Public Const OutStartTrigger As Integer = &H3EC
        Public Const BoardClock As Integer = &H3EE
        Public Const SoftwareTrig As Integer = &H2
        Public Const RefOut As Integer = &H3F0

        'sample clock/reference clock sources
        Public Const PxiClk10 As Integer = &H4B1
        Public Const Pfi0 As Integer = &H3F3
        Public Const Rtsi7 As Integer = &H3F2
        Public Const RefClockRtsiClock As Integer = &H65
        Public Const ClockOut As Integer = &H3F1
        Public Const PxiStar As Integer = &H83

        'Calibration options
        Public Const ExtCalAbort As Integer = &H0
        Public Const ExtCalCommit As Integer = &H1

        'Arb alignment values
        'MainPathFilterOff (AligningToMainPath = yes or no)
        Public Const CalConfigMainPathFilterOff0db As Integer = &H0
        Public Const CalConfigMainPathFilterOff3db As Integer = &H1
        Public Const CalConfigMainPathFilterOff6db As Integer = &H2
        Public Const CalConfigMainPathFilterOff9db As Integer = &H3
        Public Const CalConfigMainPathFilterOff12db As Integer = &H4
        'MainPathFilterOn (AligningToMainPath = yes or no)
        Public Const CalConfigMainPathFilterOn0db As Integer = &H5
        Public Const CalConfigMainPathFilterOn3db As Integer = &H6
        Public Const CalConfigMainPathFilterOn6db As Integer = &H7
        Public Const CalConfigMainPathFilterOn9db As Integer = &H8
        Public Const CalConfigMainPathFilterOn12db As Integer = &H9
        'MainPathLowGain (AligningToMainPath = N/A)
        Public Const CalConfigMainPathLowGain0db As Integer = &H0
        Public Const CalConfigMainPathLowGain12db As Integer = &H1
        Public Const CalConfigMainPathLowGain24db As Integer = &H2
        Public Const CalConfigMainPathLowGain36db As Integer = &H3
        'MainPathHighGain (AligningToMainPath = N/A)
        Public Const CalConfigMainPathHighGain0db As Integer = &H4
        Public Const CalConfigMainPathHighGain12db As Integer = &H5
        Public Const CalConfigMainPathHighGain24db As Integer = &H6
        Public Const CalConfigMainPathHighGain36db As Integer = &H7
        'MainPathLowGain (AligningToMainPath = no)
        Public Const CalConfigMainPathLowGain0db50ohms As Integer = &H0
        Public Const CalConfigMainPathLowGain0db75ohms As Integer = &H1
        Public Const CalConfigMainPathLowGain12db50ohms As Integer = &H2
        Public Const CalConfigMainPathLowGain12db75ohms As Integer = &H3
        Public Const CalConfigMainPathLowGain24db50ohms As Integer = &H4
        Public Const CalConfigMainPathLowGain24db75ohms As Integer = &H5
        Public Const CalConfigMainPathLowGain36db50ohms As Integer = &H6
        Public Const CalConfigMainPathLowGain36db75ohms As Integer = &H7
        'MainPathHighGain (AligningToMainPath = no)
        Public Const CalConfigMainPathHighGain0db50ohms As Integer = &H8
        Public Const CalConfigMainPathHighGain0db75ohms As Integer = &H9
        Public Const CalConfigMainPathHighGain12db50ohms As Integer = &HA
        Public Const CalConfigMainPathHighGain12db75ohms As Integer = &HB
        Public Const CalConfigMainPathHighGain24db50ohms As Integer = &HC
        Public Const CalConfigMainPathHighGain24db75ohms As Integer = &HD
        Public Const CalConfigMainPathHighGain36db50ohms As Integer = &HE
        Public Const CalConfigMainPathHighGain36db75ohms As Integer = &HF
        'DirectPath (AligningToMainPath = no)
        Public Const CalConfigDirectPath50ohms As Integer = &H0
        Public Const CalConfigDirectPath75ohms As Integer = &H1
        'LowGainPath (AligningToMainPath = no)
        Public Const CalConfigLowGainPathPreAmp0db As Integer = &H0
        Public Const CalConfigLowGainPathPreAmp3db As Integer = &H1
        Public Const CalConfigLowGainPathPreAmp6db As Integer = &H2
        Public Const CalConfigLowGainPathPreAmp9db As Integer = &H3
        Public Const CalConfigLowGainPathPreAmp12db As Integer = &H4
        'HighGainPath (AligningToMainPath = no)
        Public Const CalConfigHighGainPathPreAmp0db As Integer = &H5
        Public Const CalConfigHighGainPathPreAmp3db As Integer = &H6
        Public Const CalConfigHighGainPathPreAmp6db As Integer = &H7
        Public Const CalConfigHighGainPathPreAmp9db As Integer = &H8
        Public Const CalConfigHighGainPathPreAmp12db As Integer = &H9

        'Generation Returns
        Public Const [External] As Integer = &H1

        'error values
        Public Const [Immediate] As Integer = &H0

        'Additional PFI values
        Public Const Pfi1 As Integer = &H3F4
        Public Const Pfi2 As Integer = &H3F5
        Public Const Pfi3 As Integer = &H3F6
        Public Const Ttl7 As Integer = &H76

        'Reference Clock Sources
        Public Const RefClockInternal As Integer = &H0
        Public Const RefClockExternal As Integer = &H1
        Public Const RefClockTtl7 As Integer = &H76

        'Additional Ref in Course values
        Public Const RefIn As Integer = &H4B0
        Public Const ClkIn As Integer = &H4B2
        Public Const DdcClkIn As Integer = &H4B3

        'Analog echoMode value
        Public Const [Internal] As Integer = &H0

        'Analog Output Path Values
        Public Const MainAnalogPath As Integer = &H0
        Public Const DirectAnalogPath As Integer = &H1
        Public Const FixedLowGainAnalogPath As Integer = &H2
        Public Const FixedHighGainAnalogPath As Integer = &H3

        ''' <summary>
        ''' These two are Double values in ohms rather than Integer codes. The leading underscore is
        ''' there because a Visual Basic identifier cannot start with a digit.
        ''' </summary>
        Public Const _50Ohms As Double = 50.0
        Public Const _75Ohms As Double = 75.0

        'Data polarity values
        Public Const SingleEnded As Integer = &H12C
        Public Const Differential As Integer = &H12D

        'Idle value behavior
        Public Const HoldLastValue As Integer = &H190
        Public Const JumpToValue As Integer = &H191

        'Output Signal Processing types
        Public Const OspReal As Integer = &H0
        Public Const OspComplex As Integer = &H1

        'Output Signal Processing domains
        Public Const OspIf As Integer = &H0
        Public Const OspBaseband As Integer = &H1

        'Output Signal Processing FIR filter types
        Public Const OspFlat As Integer = &H0
        Public Const OspRaisedCosine As Integer = &H1
        Public Const OspRootRaisedCosine As Integer = &H2
        Public Const OspGaussian As Integer = &H3
        Public Const OspCustom As Integer = &H4

        'Error reporting
        Public Const ErrorReportingError As Integer = &H0
        ''' <summary>
        ''' No &amp;H1 is declared in this group, so only 0 and 2 are named.
        ''' </summary>
        Public Const ErrorReportingDisabled As Integer = &H2

        'Output Signal Processing overflows
        Public Const OspOverflowNone As Integer = &H0
        Public Const OspOverflowPreFilterGainI As Integer = &H1
        Public Const OspOverflowPreFilterGainQ As Integer = &H2
        Public Const OspOverflowPreFilterOffsetI As Integer = &H4
        Public Const OspOverflowPreFilterOffsetQ As Integer = &H8
        Public Const OspOverflowFirFilterI As Integer = &H10
        Public Const OspOverflowFirFilterQ As Integer = &H20
        Public Const OspOverflowCicFilterI As Integer = &H40
        Public Const OspOverflowCicFilterQ As Integer = &H80
        Public Const OspOverflowComplexData As Integer = &H100

        'Standard Waveform Values
        Public Const WfmNoise As Integer = &H65
        Public Const Pulse As Integer = &H65
        Public Const Level As Integer = &H66
        Public Const SampleClockPeriods As Integer = &H65
        Public Const Seconds As Integer = &H66
        Public Const High As Integer = &H65
        Public Const Low As Integer = &H66

        'Trigger types
        Public Const TrigNone As Integer = &H65
        Public Const DigitalEdge As Integer = &H66
        Public Const SoftwareEdge As Integer = &H68
        Public Const DigitalLevel As Integer = &H67

        'Bus types
        Public Const BusInvalid As Integer = &H0
        Public Const BusAt As Integer = &H1
        Public Const BusPci As Integer = &H2
        Public Const BusPxi As Integer = &H3
        Public Const BusVxi As Integer = &H4
        Public Const BusPcmcia As Integer = &H5

        'Analog Output Configuration values
        Public Const AnalogOutput As Integer = &H0
        Public Const InternalVoltageReference As Integer = &H1
        Public Const Ground As Integer = &H2
        Public Const AnalogOutputDifferential As Integer = &H3
        Public Const AnalogOutputPlus As Integer = &H4
        Public Const AnalogOutputMinus As Integer = &H5
        Public Const AnalogOutputIdle As Integer = &H6

        'TV Standards
        Public Const PalB As Integer = &H0
        Public Const PalD As Integer = &H1
        Public Const PalG As Integer = &H2
        Public Const PalH As Integer = &H3
        Public Const PalI As Integer = &H4
        Public Const PalM As Integer = &H5
        Public Const PalN As Integer = &H6
        Public Const NtscM As Integer = &H7
    End Class

End Namespace
