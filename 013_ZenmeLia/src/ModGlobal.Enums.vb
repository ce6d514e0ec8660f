' Declares the numeric codes that the rest of ModGlobal uses for software modes, hardware kinds,
' tree and pane layout, and signature states. Several enums take their members from another enum
' or from constants, so their numbers match: HardwareUsedType and ePanes reuse HardwareUsed and
' PaneGUI values, and XTREECONTROL, enumTreeDataType and ComponentTabs reuse the TREE_ constants.
' Other hardware families start their own counts at 40, 60, 80, 90, 100 and 110. Members without
' an initializer count up by one from the member before them.
Option Strict Off
Option Explicit On

Partial Module ModGlobal

#Region "Software"
    ''' <summary>
    ''' Numbered 0 to 6 in declaration order. None = 0 is also the value of a SoftwareMode variable
    ''' that was never assigned.
    ''' </summary>
    Public Enum SoftwareMode
        None = 0
        Demo = 1
        Evaluation = 2
        Tester = 3
        Developer = 4
        TestOnly = 5
        Control = 6
    End Enum

    Public Enum SoftwareType
        Dorrovel = 0
        GoldDisk = 1
        GoldDiskUser = 2
    End Enum

    Public Enum SoftwareTester
        Normal = 0
        Tracker2800 = 1
    End Enum
#End Region

#Region "Hardware"
    ''' <summary>
    ''' The values stored in g_HardwareUsed (and in the HWUsed column of Signatures). A tracker with
    ''' a confirmed scanner is recorded one above the tracker alone (InitTracker adds 1), so each
    ''' tracker value is followed by its scanner value. Names of older hardware follow with values
    ''' that InitTracker never sets.
    ''' </summary>
    Public Enum HardwareUsed
        ''' <summary>
        ''' None is -1, not 0. A HardwareUsed variable that is never assigned holds 0, which reads
        ''' as External.
        ''' </summary>
        None = -1
        External = 0
        DS5100 = 1
        Tracker5500 = 2
        Tracker5300 = 3
        DSI700 = 4
        ProTrack = 5
        ProTrackScanner = 6
        ProTrackKeithley = 7
        Tracker30 = 8
        Tracker30AndScanner = 9
        TrackerAccess = 10
        Tracker2800 = 11
        Tracker2800S = 12
        Tracker32 = 13
        Tracker3200S = 14
        Tracker3200ShortValue = 15
        Prober = 16
        ''' <summary>
        ''' Tracker is an alias with the same value, 8, as Tracker30, so comparing against either
        ''' gives the same result. Converting 8 back to a name may yield either one.
        ''' </summary>
        Tracker = Tracker30
        ''' <summary>
        ''' Values 17 to 19 belong to no member; the scanner-style names continue from 20 to 32.
        ''' </summary>
        Tracker_Scanner_300 = 20
        Tracker_Scanner_3000 = 21
        Tracker_Scanner_5000 = 22
        Tracker_Scanner_7000 = 23
        Tracker_Scanner_300_2X = 24
        Tracker_Scanner_5000_2X = 25
        AutoTester_24 = 26
        AutoTester_48 = 27
        Probot = 28
        DoublePH = 29
        Tracker_32 = 30
        Tracker_64 = 31
        Tracker_2048 = 32
    End Enum

    ''' <summary>
    ''' The tracker kinds InitTracker records in g_HardwareUsed, on the scale of HardwareUsed.
    ''' </summary>
    Public Enum HardwareUsedType
        NONE = HardwareUsed.None
        TRACKER35AT = HardwareUsed.ProTrack
        TRACKER35MT = HardwareUsed.ProTrackKeithley
        TRACKER8500 = HardwareUsed.Tracker30
        TRACKERACCESS = HardwareUsed.TrackerAccess
        TRACKER2800 = HardwareUsed.Tracker2800
        TRACKER29000 = HardwareUsed.DS5100
        TRACKER32 = HardwareUsed.Tracker32
        TRACKER32_AND_3200S = HardwareUsed.Tracker3200S
        PROBER = HardwareUsed.Prober
    End Enum

    ' Other hardware families the code compares g_HardwareUsed with; InitTracker sets none of
    ' their values.
    Public Enum HardwareSystemType
        ''' <summary>
        ''' None reuses -1. Tracker_Dual is 40 and each following member adds one, so
        ''' Tracker_Penex_5 is 41 and Tracker_GPIB_Multiplexer is 51.
        ''' </summary>
        None = HardwareUsed.None
        Tracker_Dual = 40
        Tracker_Penex_5
        Tracker_Penex_10
        Tracker_Penex_12
        Tracker_Penex_13
        Tracker_Penex_21
        Tracker_Penex_24
        Tracker_Penex_25
        Tracker_Penex_26
        Tracker_Penex_27
        Tracker_GPIB_Standard
        Tracker_GPIB_Multiplexer
    End Enum

    Public Enum SystemType
        ''' <summary>
        ''' The first two members take HardwareUsed numbers, 10 and 9, so they compare equal to
        ''' TrackerAccess and Tracker30AndScanner. AnalogSignatureAnalyzer restarts at 60, and the
        ''' rest run up to DevKit_3 at 69.
        ''' </summary>
        Tracker = HardwareUsed.TrackerAccess
        TrackerScanner = HardwareUsed.Tracker30AndScanner
        AnalogSignatureAnalyzer = 60
        OpticalSignatureAnalyzer
        TrackerOptic
        TrackerOpticScanner
        ProbeStation100
        ProbeStation150
        ProbeStation200
        ProbeStationMEP
        Omni1
        DevKit_3
    End Enum

    Public Enum HardwareSetup
        ''' <summary>
        ''' Implicit numbering gives 80 to 85, ending with Setup_PTS500_XLINK_Births at 85.
        ''' </summary>
        Setup_PTS500 = 80
        Setup_PTS500_480A_XLINK
        Setup_PTS500_480A_RPROBE
        Setup_PTS500_480A_RPROBE_XLINK
        Setup_PTS500_Births
        Setup_PTS500_XLINK_Births
    End Enum

    Public Enum eBOARDTYPE
        ''' <summary>
        ''' The count runs from here, so eCable is 91 and HVX16_Quadruple is 94.
        ''' </summary>
        eDIP = 90
        eCable
        HVX16_Dual_1A_2B
        HVX16CL_Dual_1A_2Bvcc
        HVX16_Quadruple
    End Enum

    Public Enum SYSTEM_TYPE
        ''' <summary>
        ''' DORROVEL_3030 is 101 and DORROVEL_3030PX is 102.
        ''' </summary>
        DORROVEL_3010 = 100
        DORROVEL_3030
        DORROVEL_3030PX
    End Enum

    Public Enum enumHardware
        Model18 = 110
        Model30
    End Enum

    Public Enum eProber
        eNone = 0
        eAccess
        eAccessXL
        eDH
        eProberUSB
        eCustom
    End Enum

    Public Enum HID
        HT679 = 0
        HT2000
    End Enum

    Public Enum PulseGenerator
        One = 1
    End Enum

    Public Enum OptionalComponents
        UpCamera = 20
        DownCamera = 21
    End Enum

    Public Enum CameraIndex
        Z1 = 0
        Z2 = 1
    End Enum

    Public Enum CameraZoomEnum
        _1x = 1
    End Enum

    ''' <summary>Indexes into the hardware option string.</summary>
    Public Enum opt
        tracker_none = 0
        camera = 3
        twoprobes_left = 20
        twoprobes_right = 21
    End Enum

    Public Enum OptHardware
        optXYCameraRecognition = 29
    End Enum

    ''' <summary>Index into the global hardware defaults.</summary>
    Public Enum HWDefaults
        mono2800 = 30
    End Enum

    Public Enum PackageType
        BGA = 0
        FlipChip
        JBGA
        WLCSP
    End Enum
#End Region

#Region "Tree and Panes"
    Public Enum PasteType
        ptNone = 0
        ptSequence
        ptComponent
        ptRange
    End Enum

    ''' <summary>The tree pane's grid tabs, in page order.</summary>
    Public Enum XTREECONTROL
        ''' <summary>
        ''' Each member takes its number from a TREE_ constant, so changing one of those constants
        ''' renumbers this enum together with enumTreeDataType and ComponentTabs.
        ''' </summary>
        eXTSequence = TREE_SEQUENCE
        eXTComponent = TREE_COMPONENT
        eXTPin = TREE_PIN
        eXTRange = TREE_RANGE
        eXTScan = TREE_SCAN
    End Enum

    Public Enum enumTreeDataType
        TREE_TYPE_SEQUENCE = TREE_SEQUENCE
        TREE_TYPE_COMPONENT_NO_CURSORS = TREE_COMPONENT
        TREE_TYPE_PIN = TREE_PIN
    End Enum

    Public Enum ComponentTabs
        enumScanTab = TREE_SCAN
    End Enum

    ''' <summary>The docking pane ids that frmDorrovel gives CreatePane.</summary>
    Public Enum PaneGUI
        TreePane = 1
        SignaturePane = 2
        ProberPane = 3
        ImagePane = 4
        TesterPane = 5
    End Enum

    Public Enum ePanes
        ''' <summary>
        ''' Each member equals its PaneGUI counterpart, so a value can be cast between ePanes and
        ''' PaneGUI without changing its number.
        ''' </summary>
        Tree = PaneGUI.TreePane
        Signature = PaneGUI.SignaturePane
        Prober = PaneGUI.ProberPane
        Image = PaneGUI.ImagePane
        Tester = PaneGUI.TesterPane
    End Enum

    Public Enum eProberTabs
        ''' <summary>
        ''' Takes the number of FormProber.Tabs.Align, so it follows any change to that tab enum.
        ''' </summary>
        PointFinder = FormProber.Tabs.Align
    End Enum

    Public Enum UnitOfMeasures
        inches = 0
        mils = 1
        mm = 2
        um = 3
    End Enum
#End Region

#Region "Signature"
    Public Enum TroubleShootingList
        ''' <summary>
        ''' None is -1, which keeps it outside the 0 to 3 range of the other states.
        ''' </summary>
        None = -1
        Failed = 0
        Removed = 1
        Passed = 2
        NoRef = 3
    End Enum

    ''' <summary>Pages of the signature pane.</summary>
    Public Enum FORM_TAB
        ComponentSigs = 0
        TroubleSheets = 2
    End Enum

    Public Enum FormCategory
        TroubleFormGrid = 0
    End Enum

    Public Enum HeaderType
        External = 1
    End Enum

    Public Enum OptTestEnum
        HWPCB_DoAnalogic = 0
    End Enum

    Public Enum OptSeqIndexCompImp
        PROC_LINE_SPACE = 0
    End Enum
#End Region

End Module
