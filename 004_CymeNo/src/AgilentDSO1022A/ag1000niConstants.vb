Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic

Namespace AgilentDSO1022A


''' <summary>
''' Holds named Integer and Double values for oscilloscope settings, grouped by the kind of setting
''' they select, with no methods or state. Numbers repeat across groups, so a value only means
''' something together with the setting it is passed for. Because these are Const members, Visual
''' Basic copies each value into calling code when that code compiles, so changing one takes effect
''' only after callers are rebuilt.
''' </summary>
Public Class ag1000niConstants

    ''' <summary>
    ''' Values are not contiguous: Average is 4, not 2, so callers must pass the named constant
    ''' rather than a position in the list.
    ''' </summary>
    Public Const Normal As Integer = 0
    Public Const PeakDetect As Integer = 1
    Public Const Average As Integer = 4
    ''' <summary>
    ''' Coupling reuses 0 to 2, the same numbers as the acquisition modes, so a raw 0 cannot tell
    ''' which setting it came from.
    ''' </summary>
    Public Const Ac As Integer = 0
    Public Const Dc As Integer = 1
    Public Const Gnd As Integer = 2
    Public Const EdgeTrigger As Integer = 1
    Public Const TvTrigger As Integer = 5
    ''' <summary>
    ''' PulseTrigger, Single, Alternation and Palsecam all equal 1001, so one number names different
    ''' options in different groups.
    ''' </summary>
    Public Const PulseTrigger As Integer = 1001
    Public Const PatternTrigger As Integer = 1002
    Public Const AlternationTrigger As Integer = 1003
    Public Const LfReject As Integer = 4
    Public Const NoTriggerMod As Integer = 1
    Public Const Auto As Integer = 2
    Public Const [Single] As Integer = 1001
    Public Const Positive As Integer = 1
    Public Const Negative As Integer = 0
    Public Const Alternation As Integer = 1001
    Public Const Ntsc As Integer = 1
    Public Const Palsecam As Integer = 1001
    Public Const TvPositive As Integer = 1
    Public Const TvNegative As Integer = 2
    Public Const TvEventLineNumber As Integer = 5
    Public Const TvEventAllLine As Integer = 1001
    Public Const TvEventOddField As Integer = 1002
    Public Const TvEventEvenField As Integer = 1003
    Public Const PulseTriggerGtPositive As Integer = 1
    Public Const PulseTriggerLtPositive As Integer = 2
    Public Const PulseTriggerGtNegative As Integer = 3
    Public Const PulseTriggerLtNegative As Integer = 4
    ''' <summary>
    ''' Numbered 1 to 6, these cover every pair drawn from four channels, each pair listed once with
    ''' the lower channel first.
    ''' </summary>
    Public Const Ch1ch2 As Integer = 1
    Public Const Ch1ch3 As Integer = 2
    Public Const Ch1ch4 As Integer = 3
    Public Const Ch2ch3 As Integer = 4
    Public Const Ch2ch4 As Integer = 5
    Public Const Ch3ch4 As Integer = 6
    Public Const AlternationEdgeTrigger As Integer = 1
    Public Const AlternationTvTrigger As Integer = 2
    Public Const AlternationPulseTrigger As Integer = 3
    Public Const RiseTime As Integer = 0
    Public Const FallTime As Integer = 1
    Public Const Frequency As Integer = 2
    Public Const Period As Integer = 3
    Public Const VoltageRms As Integer = 4
    Public Const VoltageMax As Integer = 6
    Public Const VoltageMin As Integer = 7
    ''' <summary>
    ''' VoltagePeakToPeak is 5 although it is declared after Max and Min, and Overshoot jumps from
    ''' 15 to 18, so declaration order does not match value order.
    ''' </summary>
    Public Const VoltagePeakToPeak As Integer = 5
    Public Const VoltageHigh As Integer = 8
    Public Const VoltageLow As Integer = 9
    Public Const VoltageAverage As Integer = 10
    Public Const WidthNeg As Integer = 11
    Public Const WidthPos As Integer = 12
    Public Const DutyCycleNeg As Integer = 13
    Public Const DutyCyclePos As Integer = 14
    Public Const Amplitude As Integer = 15
    Public Const Overshoot As Integer = 18
    Public Const Preshoot As Integer = 19
    Public Const Rising As Integer = 1
    Public Const Falling As Integer = 0
    ''' <summary>
    ''' Each value doubles the one before, from 2 up to 256; the leading underscore is needed
    ''' because an identifier cannot start with a digit.
    ''' </summary>
    Public Const _2 As Integer = 2
    Public Const _4 As Integer = 4
    Public Const _8 As Integer = 8
    Public Const _16 As Integer = 16
    Public Const _32 As Integer = 32
    Public Const _64 As Integer = 64
    Public Const _128 As Integer = 128
    Public Const _256 As Integer = 256
    Public Const RealTime As Integer = 0
    ''' <summary>
    ''' These are Doubles that step by a factor of ten, from 0.001 up to 1000.0.
    ''' </summary>
    Public Const _0_001 As Double = 0.001
    Public Const _0_01 As Double = 0.01
    Public Const _0_1 As Double = 0.1
    Public Const _1_0 As Double = 1.0
    Public Const _10_0 As Double = 10.0
    Public Const _100_0 As Double = 100.0
    Public Const _1000_0 As Double = 1000.0
    ''' <summary>
    ''' Each model constant equals the four digits in its name, for example Dso1022a is 1022.
    ''' </summary>
    Public Const Dso1002a As Integer = 1002
    Public Const Dso1004a As Integer = 1004
    Public Const Dso1012a As Integer = 1012
    Public Const Dso1014a As Integer = 1014
    Public Const Dso1022a As Integer = 1022
    Public Const Dso1024a As Integer = 1024

End Class

End Namespace
