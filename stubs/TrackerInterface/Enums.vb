' Stand-in for the enums of the tracker vendor interface layer (namespace LDS); members as 006 names them.

''' <summary>Trim DACs that GetTrimDACSetting / SetTrimDACSetting address (numbers as the Model 32 alignment writes them).</summary>
Public Enum TrimDACs As Integer
    XDAC = 0
    YDAC = 1
    XOffset = 2
    YOffset = 3
    YOffsetSHV = 4
    YDACSHV = 5
    SineOffset = 6
    SynthOffset = 7
End Enum

''' <summary>Interface board of a USB tracker: 0 = Cypress/NXP/Xilinx, 1 = the SD-card (TrackerBoot/TrackerMain/Efinix) board.</summary>
Public Enum InterfaceType As Integer
    PXIBOARD = 0
    USB = 1
End Enum

''' <summary>ProTrack packet command classes.</summary>
Public Enum CommandCLassCode As Byte
    SIGNAL = 1
    CHANNEL = 2
End Enum

''' <summary>ProTrack packet command ids.</summary>
Public Enum CommandIdCode As Byte
    CONTROL = 1
    ATTEN = 2
    FILTER = 3
    SHORT_CONTROL = 4
    CHANNEL = 5
End Enum

''' <summary>ProTrack channel selection.</summary>
Public Enum ChanSelect As Byte
    SET_BY_ATTEN_VALUE = 0
End Enum
