Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.IO

<ComVisible(True)> _
<Guid("A2EC2DDB-6C7E-4dc2-859B-9220B9D1AC97")> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Partial Public Class DorrovelTracker
    Inherits Object

#Region " Configuration Properties "
    ' These variables used to translate the voltage array into 
    ' resistance & frequency.

    Dim gVoltage() As String
    ''' <summary>
    ''' Dim at class level makes these arrays Private, like the fields below, so COM clients never
    ''' see them. Declared without bounds, each is Nothing until an array is assigned.
    ''' </summary>
    Dim gResistance() As String
    Dim gFrequency() As String

    ' This variable used to translate the VoltageHV array into
    ' resistance & frequency.
    Dim gVoltage2800() As String
    ''' <summary>
    ''' These three likewise start as Nothing, so an array must be assigned before any element or
    ''' Length is read.
    ''' </summary>
    Dim gResistance2800() As String
    Dim gFrequency2800() As String

    ' This array holds the Diode test data for the 5100DS tracker.
    Dim baDiodeData5100DS() As Byte

    ' This array holds the Diode test data for the ProTrack tracker.
    Dim baDiodeDataProTrack() As Byte

    ' This array holds the data from the P1 sine file.
    Private baP1sine_data(,) As Byte

    ' This array holds the data from the 5100DS sine file.
    Private ba5100DSsine_data(,) As Byte

    ''' <summary>
    ''' Private fields stay out of the AutoDual class interface, so only public members reach COM
    ''' callers.
    ''' </summary>
    Private baLoopCompensation() As Byte

    Private bLineOut As Boolean

    Private bBNC As Boolean

    Private bBanana As Boolean

    Private bOpen As Boolean

    Private bABShort As Boolean

    Private bShort As Boolean

    Private bSignalOn As Boolean

    Private ctChannel As DorrovelTracker.ChannelType

    Private sFrequency As String

    Private dLevel As Double

    Private sResistance As String

    Private sVoltage As String

    ''' <summary>
    ''' Starts False, as every Boolean field here does until it is set.
    ''' </summary>
    Private gbInit As Boolean

    ''' <summary>
    ''' The Integer fields all start at 0 until assigned.
    ''' </summary>
    Private iDelay As Integer

    Private iDigitizerDelay As Integer

    Private iMaxSamples As Integer

    Private iPSC As Integer

    Private iRate As Integer

    Private iShift As Integer

    Private iWidth As Integer

    Private iYSel As Integer

    'These are the only dll variables needed for a 5100ds

    Private iCommonRelay1 As Integer
    Private iCommonRelay2 As Integer

    Private iTestRelay As Integer


    Private ptType As DorrovelTracker.PulseType

    Private tpPort As DorrovelTracker.TrackerPort

    ''' <summary>
    ''' Until it is assigned, this enum field holds the TrackerType value 0, as the other enum
    ''' fields do for their own types.
    ''' </summary>
    Private ttTracker As DorrovelTracker.TrackerType

    Private piTracker As PInterface

    Private sLoopCompFilename As String

    Private iHardwareError As Integer
    Private iHardwareTracker As DorrovelTracker.TrackerType

    ''' <summary>
    ''' Holds Nothing until an exception is stored.
    ''' </summary>
    Private exError As System.Exception

    Private Voltage() As String

    Private VoltageHV() As String

    Private Resistance() As String

    Private ResistanceHV() As String

    Private Frequency() As String

    Private Channel() As String

    Private bScannerConnected As Boolean

    Private Const ADMaxFullScaleVoltage As Double = 1.0

    ''' <summary>
    ''' Each interface constant has a distinct Integer value, 0 through 6 plus 100, so one Integer
    ''' field can hold any of them.
    ''' </summary>
    Private Const USBPXI As Integer = 0

    Private Const USB30 As Integer = 1

    Private Const USB2800 As Integer = 2

    Private Const USB32 As Integer = 3

    Private Const USB3200S As Integer = 4

    Private Const USBCYPRESS As Integer = 5

    Private Const USB3200SHV As Integer = 6

    Private Const USBANY As Integer = 100

    ''' <summary>
    ''' Left unassigned it reads 0, which compares equal to USBPXI.
    ''' </summary>
    Private giInterfaceType As Integer
#End Region

    ''' <summary>
    ''' Fills the range tables that the Convert* functions index and that SetVoltageResistance,
    ''' SetVRF and the Get* lists check against.
    ''' </summary>
    Public Sub New()
        Voltage = "0.2;0.4;0.6;0.8;1;2;3;4;5;6;7;8;9;10;11;12;13;14;15;16;17;18;19;20".Split(";"c)
        Resistance = "10;20;50;100;200;500;1K;2K;5K;10K;20K;50K;100K;54;1.2K;27K;LOW;MED1;MED2".Split(";"c)
        ResistanceHV = "10;20;50;100;200;500;1K;2K;5K;10K;20K;50K;100K;200K;500K;1M".Split(";"c)
        Frequency = "20;30;40;50;60;70;80;90;100;110;120;130;140;150;160;170;180;190;200;300;400;500;600;700;800;900;1K;1.1K;1.2K;1.3K;1.4K;1.5K;1.6K;1.7K;1.8K;1.9K;2K;3K;4K;5K".Split(";"c)
        Channel = "A;B".Split(";"c)
        gVoltage = Voltage
        gResistance = Resistance
        gFrequency = Frequency
        gVoltage2800 = "0.2;1;2;5;10;15;20".Split(";"c)
        gResistance2800 = "10;50;100;500;1K;5K;10K;50K;100K".Split(";"c)
        gFrequency2800 = "20;50;60;100;200;500;1K;2K;5K".Split(";"c)
    End Sub

End Class
