Option Strict Off
Option Explicit On

' The nested types that the Prober files and their callers use. Each member has the name the
' Prober files use; the other spellings found in the callers stand beside it as aliases of the
' same value.
Partial Public Class Prober

    Public Enum ProberType
        None = 0
        ProberCustom = 1
        ProberTHP = 2
        ProberAccess = 3
        ProberAccessUSB = 4
        ProberAccessII1Pin = 5
        ProberAccessNMC = 6
        ProberAccess3 = 7
        ProberDH2 = 8
        ProberAccess2NMC = 9
        ProberAccessHF = 10

        ' Names of the same models in the callers (the serial-number prefixes of each model are
        ' in its settings routine, e.g. AccessDH2Settings or CustomProberSettings).
        PROBER_NONE = None
        Custom = ProberCustom
        PROBER_ORION = ProberCustom
        AccessDH = ProberTHP
        PROBER_GEMINI = ProberTHP
        Access = ProberAccess
        PROBER_STAR = ProberAccess
        AccessUSB = ProberAccessUSB
        PROBER_STAR2 = ProberAccessUSB
        Access2USB = ProberAccessII1Pin
        PROBER_REVOLUTION = ProberAccessII1Pin
        AccessProber = ProberAccessNMC
        NMC = ProberAccessNMC
        PolaNM = ProberAccessNMC
        Access2Prober = ProberAccess2NMC
        NMC_HPx = ProberAccess2NMC
        NMCxy = ProberAccess2NMC
        PolaV2 = ProberAccess2NMC
        PROBER_REVOLUTION4 = ProberAccess2NMC
        Access3 = ProberAccess3
        PROBER_REVOLUTION3 = ProberAccess3
        NMC_M1000 = ProberAccess3
        NMCz = ProberAccess3
        PolaLsHoC = ProberAccess3
        AccessDH2 = ProberDH2
        AccessDHProber = ProberDH2
        PROBER_REVOLUTION2 = ProberDH2
        PROBER_GEMINI2 = ProberDH2
        NMC_DTX = ProberDH2
        NMCxz = ProberDH2
        PolaLS = ProberDH2
        AccessHF = ProberAccessHF
        PROBER_ACCESSHF = ProberAccessHF
        NMCDL = ProberAccessHF
        NMCxyz = ProberAccessHF
        PolaLsVWR = ProberAccessHF

        ' Probers of other makes that the callers name; the Prober class drives none of them.
        Hopper_Genmark = 20
        Janus = 21
        NewWay = 22
        Pegasus_Tokyo_Electron_D1 = 23
        MultiTest_Wentworth = 24
        SW = 30
        SW6 = 31
        SW8 = 32
        SWManual = 33
        Auto = 34
        Auto6 = 35
        Auto8 = 36
        Prospector = 37
        RAPID = 38
        LumaVoltaics = 39
        Buehler = 40
        AP200 = 41
        CascadePA200 = 42
        APA150 = 43
        Optima = 44
        P150 = 45
        PMM8000 = 46
        S300 = 47
        Summit = 48
        H150 = 49
        H150B = 50
        H150iprime = 51
        H150iprimeB = 52
    End Enum

    Public Enum ProberError
        None = 0
        Hardware = 1
        SoftwareError = 2
        QueryInvalid = 3
        NotInit = 4
        Calibration = 5
        InvalidPositions = 6
        Timeout = 7
        InitFailure = 8
        XYPositionAccuracy = 9
        ZPositionAccuracy = 10
        ClearWrite = 11
        ClearRead = 12
        Read = 13
        PortUnavailable = 14
        BeenReset = 15
        Write = 16
        SerialNumber = 17
        NotSupported = 18
        Movement = 19
        InvalidParameter = 20
        FirmwareNotUpToDate = 21
        AlreadyInit = 22

        NoError = None
        Success = None
        perrSUCCESS = None
        ERR_NO_ERROR = None
        PROBER_ERROR_SUCCESS = None
        NO_ERRORS = None
        peNone = None
        ProberNoError = None
        Prober_Error_None = None
        ProberNone = None
        ErrorMovingTableOrTip = Movement
        FAILTO_MOVE_XY_AACALCSEARCH = Movement
        ErrorChangeFW = FirmwareNotUpToDate
        ErrorResetProbe = BeenReset
    End Enum

    ''' <summary>The Z stop a move goes to: the four stored Z limits, top to base.</summary>
    Public Enum ProberSlot
        SlotNone = 0
        Top = 1
        Middle = 2
        Bottom = 3
        Base = 4

        perrNOTHING = SlotNone
        Slot1 = Top
        SlotTop = Top
        ProbeCard = Top
        Slot2 = Middle
        SlotMiddle = Middle
        Prober_Slot_2 = Middle
        COARSE_SLOT = Middle
        Slot3 = Bottom
        SlotBottom = Bottom
        Slot4 = Base
        SlotBase = Base
        AllSlots = Base
        Both = Base
        Front = Base
        perrSLEDGE = Base
        perrHEAD = Base
        PROBER_SLOT_Z = Base
    End Enum

    Public Enum ProberPort
        None = 0
        COM1 = 1
        COM2 = 2
        COM3 = 3
        COM4 = 4
        COM5 = 5
        COM6 = 6
        COM7 = 7
        COM8 = 8
        COM9 = 9
        COM10 = 10
        COM11 = 11
    End Enum

    ''' <summary>The camera of the first head is number 0.</summary>
    Public Enum WhichCamera
        TopCamera = 0
    End Enum

    Public Enum CameraNumber
        Common = 0
    End Enum

    Public Enum TravelThroughCamera
        Camera1 = 1
        Camera2 = 2
        Both = 3
    End Enum

End Class
