Option Explicit On 
Option Strict On
Imports CymeNo.VisaNS
Imports CymeNo.VisaConstants
Namespace AgilentDSO1022A
''' <summary>
''' List of all Agilent DSO1022A properties.
''' </summary>
Public Enum ag1000niProperties As Integer
    ''' <summary>
    ''' Range Check
    ''' </summary>
    RangeCheck = 1050002
    ''' <summary>
    ''' Query Instrument Status
    ''' </summary>
    QueryInstrumentStatus = 1050003
    ''' <summary>
    ''' Cache
    ''' </summary>
    Cache = 1050004
    ''' <summary>
    ''' Simulate
    ''' </summary>
    Simulate = 1050005
    ''' <summary>
    ''' RecordCoercions
    ''' </summary>
    RecordCoercions = 1050006
    ''' <summary>
    ''' Interchange Check
    ''' </summary>
    InterchangeCheck = 1050021
    ''' <summary>
    ''' Specific Driver Description
    ''' </summary>
    SpecificDriverDescription = 1050514
    ''' <summary>
    ''' Specific Driver Prefix
    ''' </summary>
    SpecificDriverPrefix = 1050302
    ''' <summary>
    ''' Specific Driver Vendor
    ''' </summary>
    SpecificDriverVendor = 1050513
    ''' <summary>
    ''' Specific Driver Revision
    ''' </summary>
    SpecificDriverRevision = 1050551
    ''' <summary>
    ''' Specific Driver Class Spec Major Version
    ''' </summary>
    SpecificDriverClassSpecMajorVersion = 1050515
    ''' <summary>
    ''' Specific Driver Class Spec Minor Version
    ''' </summary>
    SpecificDriverClassSpecMinorVersion = 1050516
    ''' <summary>
    ''' Supported Instrument Models
    ''' </summary>
    SupportedInstrumentModels = 1050327
    ''' <summary>
    ''' Group Capabilities
    ''' </summary>
    GroupCapabilities = 1050401
    ''' <summary>
    ''' Instrument Manufacturer
    ''' </summary>
    InstrumentManufacturer = 1050511
    ''' <summary>
    ''' Instrument Model
    ''' </summary>
    InstrumentModel = 1050512
    ''' <summary>
    ''' Instrument Firmware Revision
    ''' </summary>
    InstrumentFirmwareRevision = 1050510
    ''' <summary>
    ''' Logical Name
    ''' </summary>
    LogicalName = 1050305
    ''' <summary>
    ''' IO Resource Descriptor
    ''' </summary>
    IoResourceDescriptor = 1050304
    ''' <summary>
    ''' Driver Setup
    ''' </summary>
    DriverSetup = 1050007
    ''' <summary>
    ''' Acquisition Type
    ''' </summary>
    AcquisitionType = 1250101
    ''' <summary>
    ''' Initiate Continuous
    ''' </summary>
    InitiateContinuous = 1250107
    ''' <summary>
    ''' Number of Averages
    ''' </summary>
    NumAverages = 1250104
    ''' <summary>
    ''' Sample Mode
    ''' </summary>
    SampleMode = 1250106
    ''' <summary>
    ''' Horizontal Time Per Record
    ''' </summary>
    HorzTimePerRecord = 1250007
    ''' <summary>
    ''' Horizontal Min Number of Points
    ''' </summary>
    HorzMinNumPts = 1250009
    ''' <summary>
    ''' Horizontal Record Length
    ''' </summary>
    HorzRecordLength = 1250008
    ''' <summary>
    ''' Acquisition Start Time
    ''' </summary>
    AcquisitionStartTime = 1250109
    ''' <summary>
    ''' Horizontal Sample Rate
    ''' </summary>
    HorzSampleRate = 1250010
    ''' <summary>
    ''' Channel Enabled
    ''' </summary>
    ChannelEnabled = 1250005
    ''' <summary>
    ''' Probe Attenuation
    ''' </summary>
    ProbeAttenuation = 1250004
    ''' <summary>
    ''' Vertical Range
    ''' </summary>
    VerticalRange = 1250001
    ''' <summary>
    ''' Vertical Offset
    ''' </summary>
    VerticalOffset = 1250002
    ''' <summary>
    ''' Vertical Coupling
    ''' </summary>
    VerticalCoupling = 1250003
    ''' <summary>
    ''' Max Input Frequency
    ''' </summary>
    MaxInputFrequency = 1250006
    ''' <summary>
    ''' Input Impedance
    ''' </summary>
    InputImpedance = 1250103
    ''' <summary>
    ''' Input Inversion Enabled
    ''' </summary>
    InputInversionEnabled = 1151002
    ''' <summary>
    ''' Digital Filter Enabled
    ''' </summary>
    DigitalFilterEnabled = 1151003
    ''' <summary>
    ''' Trigger Type
    ''' </summary>
    TriggerType = 1250012
    ''' <summary>
    ''' Trigger Source
    ''' </summary>
    TriggerSource = 1250013
    ''' <summary>
    ''' Trigger Level
    ''' </summary>
    TriggerLevel = 1250017
    ''' <summary>
    ''' Trigger Holdoff
    ''' </summary>
    TriggerHoldoff = 1250016
    ''' <summary>
    ''' Trigger Modifier
    ''' </summary>
    TriggerModifier = 1250102
    ''' <summary>
    ''' Trigger Hf Reject Enabled
    ''' </summary>
    TriggerHfRejectEnabled = 1152002
    ''' <summary>
    ''' Trigger Sensitivity
    ''' </summary>
    TriggerSensitivity = 1152001
    ''' <summary>
    ''' Trigger Coupling
    ''' </summary>
    TriggerCoupling = 1250014
    ''' <summary>
    ''' Trigger Slope
    ''' </summary>
    TriggerSlope = 1250018
    ''' <summary>
    ''' Tv Trigger Signal Format
    ''' </summary>
    TvTriggerSignalFormat = 1250201
    ''' <summary>
    ''' Tv Trigger Event
    ''' </summary>
    TvTriggerEvent = 1250205
    ''' <summary>
    ''' Tv Trigger Line Number
    ''' </summary>
    TvTriggerLineNumber = 1250206
    ''' <summary>
    ''' Tv Trigger Polarity
    ''' </summary>
    TvTriggerPolarity = 1250204
    ''' <summary>
    ''' Tv Trigger Level
    ''' </summary>
    TvTriggerLevel = 1153001
    ''' <summary>
    ''' Pattern Trigger Level
    ''' </summary>
    PatternTriggerLevel = 1154001
    ''' <summary>
    ''' Pattern Trigger Pattern
    ''' </summary>
    PatternTriggerPattern = 1154002
    ''' <summary>
    ''' Pulse Trigger Mode
    ''' </summary>
    PulseTriggerMode = 1155001
    ''' <summary>
    ''' Pulse Trigger Width
    ''' </summary>
    PulseTriggerWidth = 1155003
    ''' <summary>
    ''' Pulse Trigger Level
    ''' </summary>
    PulseTriggerLevel = 1155002
    ''' <summary>
    ''' Alternation Trigger Type
    ''' </summary>
    AlternationTriggerType = 1156006
    ''' <summary>
    ''' Alternation Trigger Source
    ''' </summary>
    AlternationTriggerSource = 1156004
    ''' <summary>
    ''' Alternation Trigger Coupling
    ''' </summary>
    AlternationTriggerCoupling = 1156001
    ''' <summary>
    ''' Alternation Trigger Holdoff
    ''' </summary>
    AlternationTriggerHoldoff = 1156002
    ''' <summary>
    ''' Alternation Trigger Sensitivity
    ''' </summary>
    AlternationTriggerSensitivity = 1156003
    ''' <summary>
    ''' Alternation Trigger Horz Time Per Record
    ''' </summary>
    AlternationTriggerHorzTimePerRecord = 1156016
    ''' <summary>
    ''' Alternation Trigger Acquisition Start Time
    ''' </summary>
    AlternationTriggerAcquisitionStartTime = 1156015
    ''' <summary>
    ''' Alternation Edge Trigger Level
    ''' </summary>
    AlternationEdgeTriggerLevel = 1156007
    ''' <summary>
    ''' Alternation Edge Trigger Slope
    ''' </summary>
    AlternationEdgeTriggerSlope = 1156008
    ''' <summary>
    ''' Alternation Pulse Trigger Mode
    ''' </summary>
    AlternationPulseTriggerMode = 1156009
    ''' <summary>
    ''' Alternation Pulse Trigger Width
    ''' </summary>
    AlternationPulseTriggerWidth = 1156010
    ''' <summary>
    ''' Alternation Tv Trigger Event
    ''' </summary>
    AlternationTvTriggerEvent = 1156012
    ''' <summary>
    ''' Alternation Tv Trigger Line Number
    ''' </summary>
    AlternationTvTriggerLineNumber = 1156011
    ''' <summary>
    ''' Alternation Tv Trigger Polarity
    ''' </summary>
    AlternationTvTriggerPolarity = 1156013
    ''' <summary>
    ''' Alternation Tv Trigger Signal Format
    ''' </summary>
    AlternationTvTriggerSignalFormat = 1156014
    ''' <summary>
    ''' Meas High Ref
    ''' </summary>
    MeasHighRef = 1250607
    ''' <summary>
    ''' Meas Low Ref
    ''' </summary>
    MeasLowRef = 1250608
    ''' <summary>
    ''' Meas Mid Ref
    ''' </summary>
    MeasMidRef = 1250609
    ''' <summary>
    ''' Identification Query Response
    ''' </summary>
    IdQueryResponse = 1150001
End Enum
End Namespace
