Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Holds every option group of the workstation as one tab-separated string per group, read from the
''' registry when the object is built and written back by the save methods. Each Def function builds
''' the starting string for its group and picks values by g_SoftwareType. The matching Load routine
''' reads the registry key with that string as the fallback argument, then compares the field count
''' with the group's Count constant and either pads or replaces the string. Callers read a group
''' through its Get function, change it through a Set overload that rebuilds the whole string in a
''' fixed field order, and persist it with SaveOptions, SaveImageOptions or SaveMRUFiles. General
''' must load first, because the hardware, sequence and component defaults read the unit of measure
''' at field 3 of OptGeneral to work out travel, sort width and pin spacing.
''' </summary>
Public Class ClsDefaults
    ''' <summary>
    ''' Five colour fields in the order SetColorDefaults writes them: stored signature, current
    ''' signature, hardware signature, graticule, then signature background. DefColor fills them
    ''' from ARGB integers, and SetColorDefaults stores whatever text it is given.
    ''' </summary>
    Private OptColor As String
    ''' <summary>
    ''' Twenty-six fields. Index 3 holds the unit of measure, which GetXYandZTravel, GetXYTravel2,
    ''' GetSortWidth and GetDefaultPinSpacing all split out of this string, so every default that
    ''' carries a length depends on this field being loaded first.
    ''' </summary>
    Private OptGeneral As String
    ''' <summary>
    ''' Thirty-five fields. Indices 8 and 9 are the XY and Z travel that GetXYandZTravel returns as
    ''' one tab-joined pair, and index 18 is the single value from GetXYTravel2.
    ''' </summary>
    Private OptHardware As String
    ''' <summary>
    ''' Thirty-two fields: card, slot, signal and pin list, repeated for eight switch cards.
    ''' </summary>
    Private OptSwitchCard As String
    ''' <summary>
    ''' Eighteen scan fields: three update flags, a delete flag, the field and string delimiter
    ''' names, then twelve more flags.
    ''' </summary>
    Private OptScan As String
    ''' <summary>
    ''' Twelve prober fields: six offset limits written through DoubleToString, then six flags.
    ''' </summary>
    Private OptProber As String
    ''' <summary>
    ''' Three flags that say which other tabs the tree view updates.
    ''' </summary>
    Private OptTree As String
    ''' <summary>
    ''' Four fields: three update flags and an image file path. Only SaveImageOptions writes this
    ''' group back.
    ''' </summary>
    Private OptImage As String
    ''' <summary>
    ''' Signature type, on-top choice and style as text, followed by flags; SignatureCount sets the
    ''' length the loader accepts.
    ''' </summary>
    Private OptSignature As String
    ''' <summary>
    ''' One hundred and fourteen fields: 18 leading settings, then four blocks of 18 for the
    ''' external devices (six settings, six texts, six flags), then eight names, eight paths and
    ''' eight instruction strings.
    ''' </summary>
    Private OptSequence As String
    ''' <summary>
    ''' Eighty-five fields: 13 component settings followed by the same four 18-field external blocks
    ''' that the sequence group uses. Index 10 is the pin spacing.
    ''' </summary>
    Private OptComponent As String
    ''' <summary>
    ''' Eight net fields. Index 6 is the free-text net instructions.
    ''' </summary>
    Private OptNet As String
    ''' <summary>
    ''' Eighty-one fields: eight pin settings, the four 18-field external blocks, and a final pulse
    ''' value at index 80.
    ''' </summary>
    Private OptPin As String
    ''' <summary>
    ''' Forty fields: four eight-field range blocks (enable, voltage, resistance, frequency, filter,
    ''' samples, tolerance, delay), then four tester names and four drain flags.
    ''' </summary>
    Private OptRange As String
    ''' <summary>
    ''' Twenty-eight fields: one seven-field block per range, holding crop size, region-of-interest
    ''' size, score, minimum contrast and a subpixel flag.
    ''' </summary>
    Private OptRangeImage As String
    ''' <summary>
    ''' Sixteen drive flags (four per range, for two 5 V and two 24 V drives), followed by a Z1 and
    ''' a Z2 tracker entry for each of the four ranges.
    ''' </summary>
    Private OptRangeTHP As String
    ''' <summary>
    ''' Four eight-field blocks, one per range: positive and negative tolerance, two settings, two
    ''' texts, two flags. The other three external range groups use the same layout.
    ''' </summary>
    Private OptRangeExternal1 As String
    Private OptRangeExternal2 As String
    Private OptRangeExternal3 As String
    Private OptRangeExternal4 As String
    ''' <summary>
    ''' Seven test fields. Index 5 is the test-sheet detail name, and the rest are flags.
    ''' </summary>
    Private OptTest As String
    ''' <summary>
    ''' Four fields for the first external device: device number, port, connection and address. The
    ''' next three fields follow the same layout.
    ''' </summary>
    Private OptExternal1 As String
    Private OptExternal2 As String
    Private OptExternal3 As String
    Private OptExternal4 As String

    ''' <summary>
    ''' Recent file paths joined by tabs. This list is kept apart from the option groups under the
    ''' empty section name, and no count check is ever applied to it.
    ''' </summary>
    Private MRUFiles As String
    ''' <summary>
    ''' Each Count constant is the number of tab-separated fields its group must contain. The Load
    ''' routines and VerifyFixOptions compare the Split length against it. The Def string and the
    ''' matching Set overload must produce exactly this many fields, or the stored value is treated
    ''' as damaged and padded or replaced on the next load.
    ''' </summary>
    Public Const GeneralCount As Integer = 26
    Public Const ScanCount As Integer = 18
    Public Const HardwareCount As Integer = 35
    Public Const SwitchCardCount As Integer = 32
    Public Const ColorCount As Integer = 5
    Public Const TreeCount As Integer = 3
    Public Const SignatureCount As Integer = 11
    Public Const ProberCount As Integer = 12
    Public Const ImageCount As Integer = 4
    ''' <summary>
    ''' Eighteen leading fields, plus 4 × 18 external fields, plus 3 × 8 slot fields, gives 114.
    ''' </summary>
    Public Const SequenceCount As Integer = 114
    ''' <summary>
    ''' Thirteen component fields plus 4 × 18 external fields gives 85.
    ''' </summary>
    Public Const ComponentCount As Integer = 85
    Public Const NetCount As Integer = 8
    ''' <summary>
    ''' Eight pin fields, plus 72 external fields, plus one pulse field, gives 81.
    ''' </summary>
    Public Const PinCount As Integer = 81
    ''' <summary>
    ''' Four blocks of eight range fields, plus four testers and four drain flags, gives 40.
    ''' </summary>
    Public Const RangeCount As Integer = 40
    Public Const RangeCountImage As Integer = 28
    Public Const RangeCountTHP As Integer = 24
    Public Const RangeCountExternal1 As Integer = 32
    Public Const RangeCountExternal2 As Integer = 32
    Public Const RangeCountExternal3 As Integer = 32
    Public Const RangeCountExternal4 As Integer = 32
    Public Const TestCount As Integer = 7
    Public Const External1Count As Integer = 4
    Public Const External2Count As Integer = 4
    Public Const External3Count As Integer = 4
    Public Const External4Count As Integer = 4
    ''' <summary>
    ''' Builds the 26-field general default in the order SetGeneralDefaults takes its parameters.
    ''' The temp path at index 0 comes from GetCurrentDirectory. Index 3 is the starting unit of
    ''' measure, which every later unit-dependent default reads back out of OptGeneral. The library
    ''' path at index 10 is empty in both branches.
    ''' </summary>
    Public Function DefGeneral() As String
        ' Every Def function groups GoldDisk and GoldDiskUser into one branch, and every other
        ' value of g_SoftwareType falls to Case Else.
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions start in Microns, compare to Component/Net depth, disable
                ' maintenance warnings, set a fixed board path at index 15, and leave PCB view and
                ' CAD off.
                DefGeneral = GetCurrentDirectory & vbTab & "FAILED" & vbTab & "PASSED" & vbTab & "Microns" & vbTab & "0" & vbTab & "10" & vbTab & "True" & vbTab & "True" & vbTab & "0" & vbTab & "True" & vbTab & vbTab & "Component/Net" & vbTab & "5" & vbTab & "True" & vbTab & "True" & vbTab & "C:\MtrSuite\MtrTest" & vbTab & "50" & vbTab & "False" & vbTab & "False" & vbTab & "3" & vbTab & "False" & vbTab & "False" & vbTab & "1" & vbTab & "False" & vbTab & "False" & vbTab & "False"
            Case Else
                ' Differs from the GoldDisk branch only in these ways: the unit is Mils, compare
                ' depth is Range, maintenance warnings stay enabled, the board path at index 15 is
                ' empty, and PCB view and CAD at indices 20 and 21 are on.
                DefGeneral = GetCurrentDirectory & vbTab & "FAILED" & vbTab & "PASSED" & vbTab & "Mils" & vbTab & "0" & vbTab & "10" & vbTab & "True" & vbTab & "True" & vbTab & "0" & vbTab & "True" & vbTab & vbTab & "Range" & vbTab & "5" & vbTab & "False" & vbTab & "True" & vbTab & vbTab & "50" & vbTab & "False" & vbTab & "False" & vbTab & "3" & vbTab & "True" & vbTab & "True" & vbTab & "1" & vbTab & "False" & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds 18 scan fields in SetScanDefaults order. The delimiters at indices 4 and 5 are stored
    ''' as the words Tab and Double Quote. A literal tab character in that slot would split into an
    ''' extra field and fail the ScanCount check.
    ''' </summary>
    Public Function DefScan() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions set the last two flags (select test sheet after scan, and last
                ' scan on component change) to True. The other branch leaves all twelve trailing
                ' flags False.
                DefScan = "True" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "Tab" & vbTab & "Double Quote" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "True" & vbTab & "True"
            Case Else
                DefScan = "True" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "Tab" & vbTab & "Double Quote" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds 35 hardware fields in SetHardwareDefaults order. The single call to GetXYandZTravel
    ''' returns two tab-joined values and so fills indices 8 and 9, while GetXYTravel2 fills index
    ''' 18. Both helpers read the unit from OptGeneral, which is why the constructor loads General
    ''' before Hardware.
    ''' </summary>
    Public Function DefHardware() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions take the first Tracker and Scanner entries and tracker port 1.
                ' Both branches then share correction steps 3, auto-align contrast 0, score 800,
                ' search size 160 by 120, subpixel on, and the 12mm lens name in the last field.
                DefHardware = Tracker(1) & vbTab & Scanner(1) & vbTab & "0" & vbTab & "0" & vbTab & "1" & vbTab & "0" & vbTab & "0" & vbTab & "3" & vbTab & GetXYandZTravel() & vbTab & "0" & vbTab & "800" & vbTab & "160" & vbTab & "120" & vbTab & "True" & vbTab & "0" & vbTab & "0" & vbTab & "False" & vbTab & GetXYTravel2() & vbTab & "False" & vbTab & "True" & vbTab & "True" & vbTab & "1" & vbTab & "3000" & vbTab & "16000" & vbTab & "10" & vbTab & "50" & vbTab & "True" & vbTab & "10" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "False" & vbTab & "12mm"
            Case Else
                ' Other editions name neither tracker nor scanner (None) and use tracker port 0.
                ' Every field from index 5 onward matches the GoldDisk branch.
                DefHardware = "None" & vbTab & "None" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "3" & vbTab & GetXYandZTravel() & vbTab & "0" & vbTab & "800" & vbTab & "160" & vbTab & "120" & vbTab & "True" & vbTab & "0" & vbTab & "0" & vbTab & "False" & vbTab & GetXYTravel2() & vbTab & "False" & vbTab & "True" & vbTab & "True" & vbTab & "1" & vbTab & "3000" & vbTab & "16000" & vbTab & "10" & vbTab & "50" & vbTab & "True" & vbTab & "10" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "False" & vbTab & "12mm"
        End Select
    End Function
    ''' <summary>
    ''' Builds 32 fields: eight groups of card, slot and signal set to 0, each followed by an empty
    ''' pin list. The final vbTab creates the eighth group's empty pin field; without it Split would
    ''' return 31 fields and LoadOptSwitchCard would discard the value. Both branches produce the
    ''' same string.
    ''' </summary>
    Public Function DefSwitchCard() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                Return "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab
            Case Else
                Return "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Builds five ARGB values as text in SetColorDefaults order. The two hex literals are signed
    ''' 32-bit Integer values in VB, so after CLng they carry the same sign convention as the ToArgb
    ''' results next to them.
    ''' </summary>
    Public Function DefColor() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions use literal colours for the stored signature and the
                ' graticule, red and blue for the current and hardware signatures, and black for
                ' the background.
                DefColor = ConvertToString(CLng(&HFF00FF00))
                DefColor = DefColor & vbTab & ConvertToString((Color.Red.ToArgb))
                DefColor = DefColor & vbTab & ConvertToString((Color.Blue.ToArgb))
                DefColor = DefColor & vbTab & ConvertToString(CLng(&HFFC0C0C0))
                DefColor = DefColor & vbTab & ConvertToString((Color.Black.ToArgb))
            Case Else
                ' Other editions use green, red and blue signatures, a black graticule and a white
                ' background.
                DefColor = ConvertToString(Color.Green.ToArgb)
                DefColor = DefColor & vbTab & ConvertToString((Color.Red.ToArgb))
                DefColor = DefColor & vbTab & ConvertToString((Color.Blue.ToArgb))
                DefColor = DefColor & vbTab & ConvertToString((Color.Black.ToArgb))
                DefColor = DefColor & vbTab & ConvertToString((Color.White.ToArgb))
        End Select
    End Function
    ''' <summary>
    ''' Three update flags in SetTreeDefaults order: signature tab, prober tab, image tab. Both
    ''' branches produce the same string.
    ''' </summary>
    Public Function DefTree() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefTree = "True" & vbTab & "False" & vbTab & "True"
            Case Else
                DefTree = "True" & vbTab & "False" & vbTab & "True"
        End Select
    End Function
    ''' <summary>
    ''' Builds eleven fields: signature type Signatures, on-top Current, style Line, then eight flags.
    ''' The result matches SignatureCount, and both editions agree.
    ''' </summary>
    Public Function DefSignature() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefSignature = "Signatures" & vbTab & "Current" & vbTab & "Line" & vbTab & "True" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "False"
            Case Else
                DefSignature = "Signatures" & vbTab & "Current" & vbTab & "Line" & vbTab & "True" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds twelve prober fields: six offset limits, each 100000 in size with a sign, then six
    ''' flags with only the update-preview flag at index 7 set. Both branches produce the same
    ''' string.
    ''' </summary>
    Public Function DefProber() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefProber = "-100000" & vbTab & "100000" & vbTab & "-100000" & vbTab & "100000" & vbTab & "100000" & vbTab & "-100000" & vbTab & "False" & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
            Case Else
                DefProber = "-100000" & vbTab & "100000" & vbTab & "-100000" & vbTab & "100000" & vbTab & "100000" & vbTab & "-100000" & vbTab & "False" & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"

        End Select
    End Function
    ''' <summary>
    ''' Builds three update flags, all off, and an empty image file path. Both editions agree.
    ''' </summary>
    Public Function DefImage() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' The trailing vbTab is the empty path field. Split counts it, so this string
                ' yields the four fields that ImageCount expects.
                DefImage = "False" & vbTab & "False" & vbTab & "False" & vbTab
            Case Else
                DefImage = "False" & vbTab & "False" & vbTab & "False" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Builds 114 fields in SetSequenceDefaults order. Index 11 is the sort width from
    ''' GetSortWidth, which reads the unit from OptGeneral with no fallback, so General must already
    ''' be loaded. The runs of vbTab are the empty setting and text fields of each external block,
    ''' and the 24 empty slot names, paths and instructions at the end.
    ''' </summary>
    Public Function DefSequence() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions leave Z homing between components off (index 2) and use
                ' compare priority Merge (index 7). The other branch turns Z homing on and uses
                ' All.
                DefSequence = "Components" & vbTab & "Top" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Top" & vbTab & "Merge" & vbTab & "False" & vbTab & "Sequence" & vbTab & vbTab & GetSortWidth() & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab
            Case Else
                DefSequence = "Components" & vbTab & "Top" & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Top" & vbTab & "All" & vbTab & "False" & vbTab & "Sequence" & vbTab & vbTab & GetSortWidth() & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Builds 85 fields in SetComponentDefaults order. Index 10 is GetDefaultPinSpacing's text for
    ''' the current unit, for example 100 in Mils or 2540 in Microns, so this also needs OptGeneral
    ''' loaded.
    ''' </summary>
    Public Function DefComponent() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions start with package 4, one pin, connection Probes and open
                ' check None. Both branches then share correction steps 3, the two build flags on,
                ' and every external flag off.
                DefComponent = "4" & vbTab & "1" & vbTab & "Probes" & vbTab & "0" & vbTab & "None" & vbTab & "None" & vbTab & "True" & vbTab & "False" & vbTab & vbTab & "3" & vbTab & GetDefaultPinSpacing() & vbTab & "True" & vbTab & "True" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
            Case Else
                ' Other editions start with package 1, 16 pins, connection Prober and open check
                ' Recheck. Every field from index 5 onward matches the GoldDisk branch.
                DefComponent = "1" & vbTab & "16" & vbTab & "Prober" & vbTab & "0" & vbTab & "Recheck" & vbTab & "None" & vbTab & "True" & vbTab & "False" & vbTab & vbTab & "3" & vbTab & GetDefaultPinSpacing() & vbTab & "True" & vbTab & "True" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds eight net fields in SetNetDefaults order. The empty field at index 6 is the net
    ''' instructions text.
    ''' </summary>
    Public Function DefNet() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions connect through Scanner with open check None. Other editions
                ' use Prober and Recheck, and both use three correction steps.
                DefNet = "1" & vbTab & "Scanner" & vbTab & "0" & vbTab & "None" & vbTab & "3" & vbTab & "False" & vbTab & vbTab & "False"
            Case Else
                DefNet = "1" & vbTab & "Prober" & vbTab & "0" & vbTab & "Recheck" & vbTab & "3" & vbTab & "False" & vbTab & vbTab & "False"

        End Select
    End Function
    ''' <summary>
    ''' Builds 81 pin fields in SetPinDefaults order: auto-range off, channel A, correction steps 0,
    ''' empty instructions, then scan pin, Z1 signal and Z1 image on and get image off. The four
    ''' external blocks follow, and pulse 0 is last. Both editions agree.
    ''' </summary>
    Public Function DefPin() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefPin = "False" & vbTab & "A" & vbTab & "0" & vbTab & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "True" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "0"
            Case Else
                DefPin = "False" & vbTab & "A" & vbTab & "0" & vbTab & vbTab & "True" & vbTab & "True" & vbTab & "False" & vbTab & "True" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "0"
        End Select
    End Function
    ''' <summary>
    ''' Builds 40 fields: four eight-field range blocks, then four tester names (all Tracker) and
    ''' four drain flags (all off). Resistances are kept as text with suffixes, such as 2k or 50K.
    ''' </summary>
    Public Function DefRange() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                ' GoldDisk editions enable all four ranges at voltages 3, 5, 7 and 12 with
                ' resistances 100, 500, 2k and 10K. Every range uses frequency 20, filter off, 5
                ' samples, tolerance 7 and delay 0.
                DefRange = "True" & vbTab & "3" & vbTab & "100" & vbTab & "20" & vbTab & "False" & vbTab & "5" & vbTab & "7" & vbTab & "0" & vbTab & "True" & vbTab & "5" & vbTab & "500" & vbTab & "20" & vbTab & "False" & vbTab & "5" & vbTab & "7" & vbTab & "0" & vbTab & "True" & vbTab & "7" & vbTab & "2k" & vbTab & "20" & vbTab & "False" & vbTab & "5" & vbTab & "7" & vbTab & "0" & vbTab & "True" & vbTab & "12" & vbTab & "10K" & vbTab & "20" & vbTab & "False" & vbTab & "5" & vbTab & "7" & vbTab & "0" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
            Case Else
                ' Other editions use 3 volts for every range, resistances 50K, 1K, 50 and 100K,
                ' and frequencies 500, 200, 60 and 200. Filters are on and tolerance is 5, and the
                ' fourth range starts disabled.
                DefRange = "True" & vbTab & "3" & vbTab & "50K" & vbTab & "500" & vbTab & "True" & vbTab & "5" & vbTab & "5" & vbTab & "0" & vbTab & "True" & vbTab & "3" & vbTab & "1K" & vbTab & "200" & vbTab & "True" & vbTab & "5" & vbTab & "5" & vbTab & "0" & vbTab & "True" & vbTab & "3" & vbTab & "50" & vbTab & "60" & vbTab & "True" & vbTab & "5" & vbTab & "5" & vbTab & "0" & vbTab & "False" & vbTab & "3" & vbTab & "100K" & vbTab & "200" & vbTab & "True" & vbTab & "5" & vbTab & "5" & vbTab & "0" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "Tracker" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds 28 fields as four identical seven-field blocks: crop 1024 by 768, region of interest
    ''' 320 by 240, score 800, minimum contrast 0, subpixel off. Both editions agree.
    ''' </summary>
    Public Function DefRangeImage() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeImage = "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False"
            Case Else
                DefRangeImage = "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False" & vbTab & "1024" & vbTab & "768" & vbTab & "320" & vbTab & "240" & vbTab & "800" & vbTab & "0" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds sixteen drive flags, all off, then the Z1 and Z2 tracker entries for ranges one to
    ''' four. The Z1 entries use TrackerConnections(4) and the Z2 entries TrackerConnections(5).
    ''' Both branches produce the same string.
    ''' </summary>
    Public Function DefRangeTHP() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeTHP = "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5)
            Case Else
                DefRangeTHP = "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5) & vbTab & "" & TrackerConnections(4) & vbTab & "" & TrackerConnections(5)
        End Select
    End Function
    ''' <summary>
    ''' Builds four eight-field blocks in SetRangeExternal1Defaults order. Each block has two
    ''' tolerance fields, four empty setting and text fields, and two False flags.
    ''' </summary>
    Public Function DefRangeExternal1() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeExternal1 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
            Case Else
                DefRangeExternal1 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Same layout as the first external range group, with tolerance 0 and 0 in all four blocks.
    ''' Both branches produce the same string.
    ''' </summary>
    Public Function DefRangeExternal2() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeExternal2 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
            Case Else
                DefRangeExternal2 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Same layout and values as the second external range group.
    ''' </summary>
    Public Function DefRangeExternal3() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeExternal3 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
            Case Else
                DefRangeExternal3 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Same layout and values as the second and third external range groups.
    ''' </summary>
    Public Function DefRangeExternal4() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefRangeExternal4 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
            Case Else
                DefRangeExternal4 = "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False" & vbTab & "0" & vbTab & "0" & vbTab & vbTab & vbTab & vbTab & vbTab & "False" & vbTab & "False"
        End Select
    End Function
    ''' <summary>
    ''' Builds seven fields in SetTestDefaults order. Only the sequence flag at index 1 starts True.
    ''' The test-sheet detail at index 5 is Range w/Signatures for GoldDisk editions and
    ''' Component/Net otherwise.
    ''' </summary>
    Public Function DefTest() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefTest = "False" & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Range w/Signatures" & vbTab & "False"
            Case Else
                DefTest = "False" & vbTab & "True" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Component/Net" & vbTab & "False"

        End Select
    End Function
    ''' <summary>
    ''' Builds device number None, an empty port, connection None and an empty address. The trailing
    ''' vbTab supplies the fourth, empty field.
    ''' </summary>
    Public Function DefExternal1() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefExternal1 = "None" & vbTab & vbTab & "None" & vbTab
            Case Else
                DefExternal1 = "None" & vbTab & vbTab & "None" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Same four-field default as the first external device.
    ''' </summary>
    Public Function DefExternal2() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefExternal2 = "None" & vbTab & vbTab & "None" & vbTab
            Case Else
                DefExternal2 = "None" & vbTab & vbTab & "None" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Same four-field default as the first external device.
    ''' </summary>
    Public Function DefExternal3() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefExternal3 = "None" & vbTab & vbTab & "None" & vbTab
            Case Else
                DefExternal3 = "None" & vbTab & vbTab & "None" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Same four-field default as the first external device.
    ''' </summary>
    Public Function DefExternal4() As String
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                DefExternal4 = "None" & vbTab & vbTab & "None" & vbTab
            Case Else
                DefExternal4 = "None" & vbTab & vbTab & "None" & vbTab
        End Select
    End Function
    ''' <summary>
    ''' Loads every group in a fixed order. MRU files come first, and General must come before
    ''' Hardware, Sequence and Component, whose Def functions read the unit of measure from
    ''' OptGeneral. Each Load routine catches its own exceptions, so a damaged key leaves only its
    ''' own group affected and the rest still load. The outer handler covers anything raised outside
    ''' them.
    ''' </summary>
    Public Sub New()
        Try

            ' MRUFiles lives outside the Options section and has an empty fallback, so it does not
            ' depend on the unit of measure.
            LoadMRUFiles()
            ' Must run before LoadOptHardware. Otherwise the travel helpers would have to read the
            ' General key themselves through their empty-string guard, without the padding this
            ' routine applies.
            LoadOptGeneral()
            ' Evaluates DefHardware, which calls both travel helpers against the OptGeneral just
            ' loaded.
            LoadOptHardware()
            LoadOptSwitchCard()
            LoadOptScan()
            LoadOptColor()
            LoadOptProber()
            LoadOptTree()
            LoadOptImage()
            LoadOptSignature()
            ' Needs OptGeneral in place for GetSortWidth, which has no reload guard of its own.
            LoadOptSequence()
            ' Needs OptGeneral in place for GetDefaultPinSpacing.
            LoadOptComponent()
            LoadOptNet()
            LoadOptPin()
            LoadOptRange()
            LoadOptRangeExternal1()
            LoadOptRangeExternal2()
            LoadOptRangeExternal3()
            LoadOptRangeExternal4()
            LoadOptRangeImage()
            LoadOptRangeTHP()
            LoadOptTest()
            LoadOptExternal1()
            LoadOptExternal2()
            LoadOptExternal3()
            LoadOptExternal4()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the General key and repairs a short string by appending default fields, keeping what
    ''' was already stored. A string longer than 26 fields skips the loop, because a For whose start
    ''' exceeds its end runs zero times, and is left as loaded; VerifyFixOptions replaces such a
    ''' string. Finally the unit at index 3 is copied into g_PinSpacing.strUOM.
    ''' </summary>
    Private Sub LoadOptGeneral()
        Try

            ' DefGeneral is evaluated before GetRegKey is called, so GetCurrentDirectory runs even
            ' when a stored value exists.
            OptGeneral = GetRegKey("General", DefGeneral, "Options", Nothing)

            Dim OptLoaded() As String
            Dim OptDefault() As String
            Dim count As Integer

            OptLoaded = Split(OptGeneral, vbTab)

            ' An exact count of 26 skips the padding entirely.
            If OptLoaded.Length <> GeneralCount Then
                OptDefault = Split(DefGeneral, vbTab)
                ' Padding starts at the first missing index and copies matching default fields.
                ' Example: a stored string of 24 fields gets DefGeneral's fields 24 and 25, the
                ' new-instructions and tree-instructions flags, appended. OptDefault always has 26
                ' entries, so every index used here is in range.
                For count = OptLoaded.Length To GeneralCount - 1
                    OptGeneral = OptGeneral & vbTab & OptDefault(count)
                Next
            End If

            'SET UOM ON STARTUP
            g_PinSpacing.strUOM = Split(OptGeneral, vbTab)(3)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the root of the process's working directory with Temp appended. For a working
    ''' directory of C:\Work\Bin the root is C:\, so the result is C:\Temp. On an exception the
    ''' error is shown and the function falls through to an empty string, which becomes DefGeneral's
    ''' temp path.
    ''' </summary>
    Private Function GetCurrentDirectory() As String
        Try
            ' Directory.GetCurrentDirectory is qualified by the class name, so it calls the
            ' framework method and not this private function of the same name.
            Return Directory.GetDirectoryRoot(Directory.GetCurrentDirectory) & "Temp"
        Catch ex As Exception
            DisplayException(ex)
        End Try
        GetCurrentDirectory = ""
    End Function
    ''' <summary>
    ''' Unlike the General group, a scan string of the wrong length is not padded but replaced whole
    ''' by DefScan. A count off by even one therefore resets all eighteen scan settings.
    ''' </summary>
    Private Sub LoadOptScan()
        Try

            ' DefScan is evaluated for the fallback argument whether or not the key exists.
            OptScan = GetRegKey("Scan", DefScan, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptScan, vbTab)

            ' Any count other than 18, shorter or longer, triggers the reset.
            If OptLoaded.Length <> ScanCount Then
                OptScan = DefScan()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the Hardware key. Evaluating DefHardware calls both travel helpers, so OptGeneral
    ''' should already hold the general string. If the count is not HardwareCount, the stored string
    ''' is given up in favour of the default built from the current unit.
    ''' </summary>
    Private Sub LoadOptHardware()
        Try

            OptHardware = GetRegKey("Hardware", DefHardware, "Options", Nothing)

            Dim OptLoaded() As String
            Dim OptDefault() As String
            Dim count As Integer

            OptLoaded = Split(OptHardware, vbTab)

            If OptLoaded.Length <> HardwareCount Then
                ' DefHardware is called again here, so the travel fields reflect the unit in
                ' OptGeneral at this moment, not when the key was written.
                OptHardware = DefHardware()
                OptDefault = Split(DefHardware, vbTab)
                For count = Split(OptHardware, vbTab).Length To HardwareCount - 1
                    OptHardware = OptHardware & vbTab & OptDefault(count)
                Next
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the default XY and Z travel as two tab-joined numbers. The base values are 2 for XY
    ''' and 128 for Z, converted into the unit at OptGeneral field 3. The Inches case leaves XY
    ''' alone and the Mils case leaves Z alone, so the XY base is in inches and the Z base in mils.
    ''' On an exception the function returns an empty string.
    ''' </summary>
    Private Function GetXYandZTravel() As String
        Try
            ' This guard lets DefHardware work before LoadOptGeneral has run. It reads the General
            ' key directly with DefGeneral as fallback, but does not apply LoadOptGeneral's
            ' padding.
            If OptGeneral = "" Then OptGeneral = GetRegKey("General", DefGeneral, "Options", Nothing)
            Dim mygeneral() As String = Split(OptGeneral, vbTab)
            Dim SelectedUnits As String = mygeneral(3)
            Dim MotionX, MotionY As Double
            MotionX = 2
            MotionY = 128
            ' Worked values: Inches gives 2 and 0.128; Mils 2000 and 128; MM 50.8 and 3.2512;
            ' Microns 50800 and 3251.2.
            Select Case SelectedUnits
                Case "Inches"
                    MotionY = MotionY / 1000
                Case "Mils"
                    MotionX = MotionX * 1000
                Case "MM"
                    MotionX = MotionX * 25.4
                    MotionY = MotionY * 0.0254
                Case "Microns"
                    MotionX = MotionX * 25400
                    MotionY = MotionY * 25.4 'or multiply by 25400/1000
                ' Any unit text other than the four recognised names yields travel 0 and 0.
                Case Else
                    MotionX = 0
                    MotionY = 0
            End Select

            ' DoubleToString formats each value, and the tab between them makes the pair fill two
            ' adjacent hardware fields.
            GetXYandZTravel = DoubleToString(MotionX) & vbTab & DoubleToString(MotionY)
        Catch ex As Exception
            DisplayException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Converts a base of 0.001 inch into the current unit: 0.001 for Inches, 1 for Mils, 0.0254
    ''' for MM, 25.4 for Microns, and 0 for any other unit text. It uses the same OptGeneral guard
    ''' as GetXYandZTravel and returns an empty string on an exception.
    ''' </summary>
    Private Function GetXYTravel2() As String
        Try
            If OptGeneral = "" Then OptGeneral = GetRegKey("General", DefGeneral, "Options", Nothing)
            Dim mygeneral() As String = Split(OptGeneral, vbTab)
            Dim SelectedUnits As String = mygeneral(3)
            Dim MotionX As Double
            ' 1.0# is a Double literal, so the division is done in floating point and gives 0.001,
            ' not 0.
            MotionX = 1.0# / 1000
            Select Case SelectedUnits
                Case "Inches"
                    'leave as is
                Case "Mils"
                    MotionX = MotionX * 1000
                Case "MM"
                    MotionX = MotionX * 25.4
                Case "Microns"
                    MotionX = MotionX * 25400
                Case Else
                    MotionX = 0
            End Select
            GetXYTravel2 = DoubleToString(MotionX)
        Catch ex As Exception
            DisplayException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the SwitchCard key and replaces any string whose count is not 32 with the default. The
    ''' literal 32 equals SwitchCardCount, which VerifyFixOptions uses for the same check, so both
    ''' values must change together.
    ''' </summary>
    Private Sub LoadOptSwitchCard()
        Try
            OptSwitchCard = GetRegKey("SwitchCard", DefSwitchCard, "Options", Nothing)
            Dim OptLoaded() As String
            OptLoaded = Split(OptSwitchCard, vbTab)
            If OptLoaded.Length <> 32 Then OptSwitchCard = DefSwitchCard()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces rather than pads: a colour string with any count other than five reverts to the
    ''' edition's default colours.
    ''' </summary>
    Private Sub LoadOptColor()
        Try
            OptColor = GetRegKey("Color", DefColor, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptColor, vbTab)

            If OptLoaded.Length <> ColorCount Then OptColor = DefColor()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A tree string with any count other than three reverts to DefTree.
    ''' </summary>
    Private Sub LoadOptTree()
        Try

            OptTree = GetRegKey("Tree", DefTree, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptTree, vbTab)

            If OptLoaded.Length <> TreeCount Then OptTree = DefTree()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces rather than pads: any count other than SignatureCount brings back the eleven-field
    ''' default.
    ''' </summary>
    Private Sub LoadOptSignature()
        Try

            OptSignature = GetRegKey("Signature", DefSignature, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptSignature, vbTab)

            If OptLoaded.Length <> SignatureCount Then OptSignature = DefSignature()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A prober string with any count other than twelve reverts to DefProber, including all six
    ''' offset limits.
    ''' </summary>
    Private Sub LoadOptProber()
        Try

            OptProber = GetRegKey("Prober", DefProber, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptProber, vbTab)

            If OptLoaded.Length <> ProberCount Then OptProber = DefProber()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The image string is compared with ImageCount, which includes the trailing empty path field.
    ''' A missing trailing tab therefore counts as damage.
    ''' </summary>
    Private Sub LoadOptImage()
        Try

            OptImage = GetRegKey("Image", DefImage, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptImage, vbTab)

            If OptLoaded.Length <> ImageCount Then OptImage = DefImage()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pads a short sequence string from DefSequence in the same way as LoadOptGeneral, keeping the
    ''' stored leading fields. A string longer than 114 fields is kept as loaded until
    ''' VerifyFixOptions replaces it.
    ''' </summary>
    Private Sub LoadOptSequence()
        Try

            ' Evaluating DefSequence calls GetSortWidth, which indexes OptGeneral without a
            ' fallback, so General must already be loaded.
            OptSequence = GetRegKey("Sequence", DefSequence, "Options", Nothing)

            Dim OptLoaded() As String
            Dim OptDefault() As String
            Dim count As Integer

            OptLoaded = Split(OptSequence, vbTab)

            If OptLoaded.Length <> SequenceCount Then
                OptDefault = Split(DefSequence, vbTab)
                ' Example: a 90-field string that ends after the fourth external block receives
                ' default fields 90 to 113. All of those are empty in DefSequence, so the eight
                ' slot names, paths and instructions start blank.
                For count = OptLoaded.Length To SequenceCount - 1
                    OptSequence = OptSequence & vbTab & OptDefault(count)
                Next
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Converts a base sort width of 2 inches into the current unit: 2 for Inches, 2000 for Mils,
    ''' 50.8 for MM, 50800 for Microns, and 0 for other unit text. It reads OptGeneral as it stands,
    ''' without the reload guard of the travel helpers. It returns an empty string if splitting or
    ''' indexing fails.
    ''' </summary>
    Private Function GetSortWidth() As String
        Try
            Dim mygeneral() As String = Split(OptGeneral, vbTab)
            Dim SelectedUnits As String = mygeneral(3)
            Dim SortWidth As Double = 2
            Select Case SelectedUnits
                Case "Inches"
                    'leave as is
                Case "Mils"
                    SortWidth = SortWidth * 1000
                Case "MM"
                    SortWidth = SortWidth * 25.4
                Case "Microns"
                    SortWidth = SortWidth * 25400
                Case Else
                    SortWidth = 0
            End Select
            ' The value is formatted through DoubleToString, matching how the travel helpers
            ' format their numbers.
            GetSortWidth = DoubleToString(SortWidth)
        Catch ex As Exception
            DisplayException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Pads a short component string from DefComponent, as LoadOptSequence does. DefComponent calls
    ''' GetDefaultPinSpacing, which also reads OptGeneral, so General must be loaded first.
    ''' </summary>
    Private Sub LoadOptComponent()
        Try

            OptComponent = GetRegKey("Component", DefComponent, "Options", Nothing)

            Dim OptLoaded() As String
            Dim OptDefault() As String
            Dim count As Integer

            OptLoaded = Split(OptComponent, vbTab)

            If OptLoaded.Length <> ComponentCount Then
                OptDefault = Split(DefComponent, vbTab)
                ' Example: a 13-field string holding only the component settings receives default
                ' fields 13 to 84, which are the four external blocks with empty settings and
                ' texts and False flags.
                For count = OptLoaded.Length To ComponentCount - 1
                    OptComponent = OptComponent & vbTab & OptDefault(count)
                Next
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces rather than pads: a net string of any count other than eight reverts to the
    ''' edition's default.
    ''' </summary>
    Private Sub LoadOptNet()
        Try

            OptNet = GetRegKey("Net", DefNet, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptNet, vbTab)

            If OptLoaded.Length <> NetCount Then OptNet = DefNet()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A pin string of the wrong length is replaced whole by DefPin. The component and sequence
    ''' groups, which share the same external block layout, are padded instead.
    ''' </summary>
    Private Sub LoadOptPin()
        Try

            OptPin = GetRegKey("Pin", DefPin, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptPin, vbTab)

            If OptLoaded.Length <> PinCount Then OptPin = DefPin()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces a range string of any count other than 40 with DefRange. When the count is right,
    ''' the four delay fields of the split copy are checked for emptiness.
    ''' </summary>
    Private Sub LoadOptRange()
        Try

            OptRange = GetRegKey("Range", DefRange, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRange, vbTab)

            If OptLoaded.Length <> RangeCount Then
                OptRange = DefRange()
            Else
                ' Indices 7, 15, 23 and 31 are the delay fields that close each eight-field range
                ' block, in the order SetRangeDefaults writes.
                If OptLoaded(7) = "" Then OptLoaded(7) = "0"
                If OptLoaded(15) = "" Then OptLoaded(15) = "0"
                If OptLoaded(23) = "" Then OptLoaded(23) = "0"
                If OptLoaded(31) = "" Then OptLoaded(31) = "0"
                OptRange = Join(OptLoaded, vbTab)
            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any count other than 28 brings back four copies of the default crop, region and score block.
    ''' </summary>
    Private Sub LoadOptRangeImage()
        Try

            OptRangeImage = GetRegKey("RangeImage", DefRangeImage, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRangeImage, vbTab)

            If OptLoaded.Length <> RangeCountImage Then OptRangeImage = DefRangeImage()


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Compares the stored THP string with RangeCountTHP and replaces it with DefRangeTHP when the
    ''' counts differ.
    ''' </summary>
    Private Sub LoadOptRangeTHP()
        Try

            OptRangeTHP = GetRegKey("RangeTHP", DefRangeTHP, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRangeTHP, vbTab)

            If OptLoaded.Length <> RangeCountTHP Then OptRangeTHP = DefRangeTHP()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The literal 32 equals RangeCountExternal1, which VerifyFixOptions uses for the same test on
    ''' this group.
    ''' </summary>
    Private Sub LoadOptRangeExternal1()
        Try
            OptRangeExternal1 = GetRegKey("RangeExternal1", DefRangeExternal1, "Options", Nothing)

            Dim OptLoaded() As String
            OptLoaded = Split(OptRangeExternal1, vbTab)
            If OptLoaded.Length <> 32 Then OptRangeExternal1 = DefRangeExternal1()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same replace-on-mismatch rule as the first external range group, using the literal 32 in
    ''' place of RangeCountExternal2.
    ''' </summary>
    Private Sub LoadOptRangeExternal2()
        Try
            OptRangeExternal2 = GetRegKey("RangeExternal2", DefRangeExternal2, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRangeExternal2, vbTab)

            If OptLoaded.Length <> 32 Then OptRangeExternal2 = DefRangeExternal2()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same replace-on-mismatch rule, using the literal 32 in place of RangeCountExternal3.
    ''' </summary>
    Private Sub LoadOptRangeExternal3()
        Try
            OptRangeExternal3 = GetRegKey("RangeExternal3", DefRangeExternal3, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRangeExternal3, vbTab)

            If OptLoaded.Length <> 32 Then OptRangeExternal3 = DefRangeExternal3()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same replace-on-mismatch rule, using the literal 32 in place of RangeCountExternal4.
    ''' </summary>
    Private Sub LoadOptRangeExternal4()
        Try
            OptRangeExternal4 = GetRegKey("RangeExternal4", DefRangeExternal4, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptRangeExternal4, vbTab)

            If OptLoaded.Length <> 32 Then OptRangeExternal4 = DefRangeExternal4()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A test string of any count other than seven reverts to DefTest.
    ''' </summary>
    Private Sub LoadOptTest()
        Try

            OptTest = GetRegKey("Test", DefTest, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptTest, vbTab)

            If OptLoaded.Length <> TestCount Then OptTest = DefTest()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces an external device string of any count other than four. An empty port or address
    ''' still counts as a field, so None, empty, None, empty passes.
    ''' </summary>
    Private Sub LoadOptExternal1()
        Try
            OptExternal1 = GetRegKey("External1", DefExternal1, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptExternal1, vbTab)

            If OptLoaded.Length <> External1Count Then OptExternal1 = DefExternal1()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field rule as the first external device.
    ''' </summary>
    Private Sub LoadOptExternal2()
        Try
            OptExternal2 = GetRegKey("External2", DefExternal2, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptExternal2, vbTab)

            If OptLoaded.Length <> External2Count Then OptExternal2 = DefExternal2()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field rule as the first external device.
    ''' </summary>
    Private Sub LoadOptExternal3()
        Try
            OptExternal3 = GetRegKey("External3", DefExternal3, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptExternal3, vbTab)

            If OptLoaded.Length <> External3Count Then OptExternal3 = DefExternal3()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field rule as the first external device.
    ''' </summary>
    Private Sub LoadOptExternal4()
        Try
            OptExternal4 = GetRegKey("External4", DefExternal4, "Options", Nothing)

            Dim OptLoaded() As String

            OptLoaded = Split(OptExternal4, vbTab)

            If OptLoaded.Length <> External4Count Then OptExternal4 = DefExternal4()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the MRUFiles key from the empty section with an empty fallback. No field count is
    ''' checked, so any number of entries, including none, is accepted.
    ''' </summary>
    Private Sub LoadMRUFiles()
        Try
            MRUFiles = GetRegKey("MRUFiles", "", "", Nothing)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Every Get function returns the in-memory string, which includes Set calls not yet saved.
    ''' Nothing is reread from the registry, and callers split the result on vbTab by field index.
    ''' </summary>
    Public Function GetGeneralDefaults() As String
        GetGeneralDefaults = OptGeneral
    End Function
    ''' <summary>
    ''' Thirty-five fields; travel at indices 8, 9 and 18 is in the unit current when the value was
    ''' built or set.
    ''' </summary>
    Public Function GetHardwareDefaults() As String
        GetHardwareDefaults = OptHardware
    End Function
    ''' <summary>
    ''' Thirty-two fields in card, slot, signal and pin-list groups of four.
    ''' </summary>
    Public Function GetSwitchCardDefaults() As String
        GetSwitchCardDefaults = OptSwitchCard
    End Function
    ''' <summary>
    ''' Five ARGB values as text, in stored, current, hardware, graticule, background order.
    ''' </summary>
    Public Function GetColorDefaults() As String
        GetColorDefaults = OptColor
    End Function
    Public Function GetScanDefaults() As String
        GetScanDefaults = OptScan
    End Function
    Public Function GetProberDefaults() As String
        GetProberDefaults = OptProber
    End Function
    Public Function GetTreeDefaults() As String
        GetTreeDefaults = OptTree
    End Function
    Public Function GetImageDefaults() As String
        GetImageDefaults = OptImage
    End Function
    Public Function GetSignatureDefaults() As String
        GetSignatureDefaults = OptSignature
    End Function
    ''' <summary>
    ''' One hundred and fourteen fields; the sort width at index 11 is in the unit current when the
    ''' value was built or set.
    ''' </summary>
    Public Function GetSequenceDefaults() As String
        GetSequenceDefaults = OptSequence
    End Function
    ''' <summary>
    ''' Eighty-five fields; the pin spacing at index 10 is in the unit current when the value was
    ''' built or set.
    ''' </summary>
    Public Function GetComponentDefaults() As String
        GetComponentDefaults = OptComponent
    End Function
    Public Function GetNetDefaults() As String
        GetNetDefaults = OptNet
    End Function
    Public Function GetPinDefaults() As String
        GetPinDefaults = OptPin
    End Function
    ''' <summary>
    ''' Forty fields; the four delay fields sit at indices 7, 15, 23 and 31.
    ''' </summary>
    Public Function GetRangeDefaults() As String
        GetRangeDefaults = OptRange
    End Function
    Public Function GetRangeImageDefaults() As String
        GetRangeImageDefaults = OptRangeImage
    End Function
    Public Function GetRangeTHPDefaults() As String
        GetRangeTHPDefaults = OptRangeTHP
    End Function
    Public Function GetRangeExternal1Defaults() As String
        Return OptRangeExternal1
    End Function
    Public Function GetRangeExternal2Defaults() As String
        Return OptRangeExternal2
    End Function
    Public Function GetRangeExternal3Defaults() As String
        Return OptRangeExternal3
    End Function
    Public Function GetRangeExternal4Defaults() As String
        Return OptRangeExternal4
    End Function
    Public Function GetTestDefaults() As String
        GetTestDefaults = OptTest
    End Function
    Public Function GetExternal1Defaults() As String
        Return OptExternal1
    End Function
    Public Function GetExternal2Defaults() As String
        Return OptExternal2
    End Function
    Public Function GetExternal3Defaults() As String
        Return OptExternal3
    End Function
    Public Function GetExternal4Defaults() As String
        Return OptExternal4
    End Function

    ''' <summary>
    ''' Returns the tab-joined recent file list, which holds ten entries after SetMRUFiles and
    ''' whatever was stored otherwise.
    ''' </summary>
    Public Function GetMRUFiles() As String
        GetMRUFiles = MRUFiles
    End Function
    ''' <summary>
    ''' Returns a 0.1 inch pin pitch in the unit at OptGeneral field 3: 100 for Mils, 2540 for
    ''' Microns, 2.54 for MM, 0.1 for Inches. The values are fixed text, not computed, so no
    ''' DoubleToString formatting applies. Any other unit text, or an exception while splitting or
    ''' indexing, falls through to 0.
    ''' </summary>
    Public Function GetDefaultPinSpacing() As String
        Try

            Dim Options() As String

            Options = Split(OptGeneral, vbTab)

            ' Each matching case assigns its result and leaves immediately through Exit Function.
            Select Case Options(3)
                Case "Mils"
                    GetDefaultPinSpacing = "100"
                    Exit Function
                Case "Microns"
                    GetDefaultPinSpacing = "2540"
                    Exit Function
                Case "MM"
                    GetDefaultPinSpacing = "2.54"
                    Exit Function
                Case "Inches"
                    GetDefaultPinSpacing = "0.1"
                    Exit Function
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only when no case matched or an exception was caught, since each successful case
        ' exits first.
        GetDefaultPinSpacing = "0"
    End Function
    ''' <summary>
    ''' Rebuilds all 26 general fields in the order DefGeneral uses, passing Booleans and the
    ''' interval through ConvertToString. Text arguments are joined unchanged, so a value containing
    ''' a tab would add a field and fail the GeneralCount check on the next load. This overload does
    ''' not update g_PinSpacing.strUOM; LoadOptGeneral does that.
    ''' </summary>
    Public Sub SetGeneralDefaults(ByVal TempPath As String, ByVal FailedText As String, ByVal PassedText As String, ByVal UnitOfMeasure As String, ByVal MinShort As String, ByVal MaxShort As String, ByVal Audio As Boolean, ByVal AutoSave As Boolean, ByVal AutoSaveInterval As Integer, ByVal AutoSavePrompt As Boolean, ByVal LibraryPath As String, ByVal CompareDepth As String, ByVal ReprobeTimes As String, ByVal DisableMaintenanceWarnings As Boolean, ByVal LoadPreviousBoardAtStartup As Boolean, ByVal BoardPath As String, ByVal DrainTime As String, ByVal ShowImageLocation As Boolean, ByVal CADTabAtStartup As Boolean, ByVal SignatureScale As String, ByVal EnableViewPCB As Boolean, ByVal EnableCAD As Boolean, ByVal LogNumber As String, ByVal NewInstructions As Boolean, ByVal TreeInstructions As Boolean, ByVal ScanInstructions As Boolean)
        Try

            OptGeneral = TempPath & vbTab & FailedText & vbTab & PassedText & vbTab & UnitOfMeasure & vbTab & MinShort & vbTab & MaxShort & vbTab & ConvertToString((Audio)) & vbTab & ConvertToString(AutoSave) & vbTab & ConvertToString(AutoSaveInterval) & vbTab & ConvertToString(AutoSavePrompt) & vbTab & LibraryPath & vbTab & CompareDepth & vbTab & ReprobeTimes & vbTab & ConvertToString(DisableMaintenanceWarnings) & vbTab & ConvertToString(LoadPreviousBoardAtStartup) & vbTab & BoardPath & vbTab & DrainTime & vbTab & ConvertToString(ShowImageLocation) & vbTab & ConvertToString(CADTabAtStartup) & vbTab & SignatureScale & vbTab & ConvertToString(EnableViewPCB) & vbTab & ConvertToString(EnableCAD) & vbTab & LogNumber & vbTab & ConvertToString(NewInstructions) & vbTab & ConvertToString(TreeInstructions) & vbTab & ConvertToString(ScanInstructions)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the array as it is. Its length is not checked here, so the count is next examined when
    ''' the group is loaded again or when VerifyFixOptions runs.
    ''' </summary>
    Public Sub SetGeneralDefaults(ByVal g() As String)
        Try

            OptGeneral = Join(g, vbTab)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the array without checking for 114 entries. A shorter array is padded from DefSequence
    ''' on the next load, and a longer one is replaced only by VerifyFixOptions.
    ''' </summary>
    Public Sub SetSequenceDefaults(ByVal s() As String)
        Try

            OptSequence = Join(s, vbTab)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the array without checking for 85 entries. The next LoadOptComponent pads a short
    ''' result from DefComponent.
    ''' </summary>
    Public Sub SetComponentDefaults(ByVal c() As String)
        Try

            OptComponent = Join(c, vbTab)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the array without checking for 35 entries. LoadOptHardware later resets the group to
    ''' DefHardware on any mismatch.
    ''' </summary>
    Public Sub SetHardwareDefaults(ByVal h() As String)
        Try

            OptHardware = Join(h, vbTab)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the array without checking for 32 entries. LoadOptSwitchCard later resets the group to
    ''' DefSwitchCard on any mismatch.
    ''' </summary>
    Public Sub SetSwitchCardDefaults(ByVal h() As String)
        Try
            OptSwitchCard = Join(h, vbTab)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 35 fields in DefHardware's order. XYTravel and ZTravel land at indices 8 and 9, where
    ''' GetXYandZTravel's pair sits in the default, and XYTravel2 lands at index 18. Integers and
    ''' Booleans go through ConvertToString, and text arguments are written as they are.
    ''' </summary>
    Public Sub SetHardwareDefaults(ByVal sTracker As String, ByVal sScanner As String, ByVal Prober As Integer, ByVal FrameGrabber As Integer, ByVal TrackerPort As Integer, ByVal SerialPort As Integer, ByVal PXITrackerSlotNumber As String, ByVal CorrectionSteps As String, ByVal XYTravel As String, ByVal ZTravel As String, ByVal AAMinContrast As String, ByVal AAScore As String, ByVal AAXSixe As String, ByVal AAYSize As String, ByVal AASubPixel As Boolean, ByVal Scanners As Integer, ByVal Channels As Integer, ByVal NFSAMounted As Boolean, ByVal XYTravel2 As String, ByVal Z2NFSAMounted As Boolean, ByVal Z1Enabled As Boolean, ByVal Z2Enabled As Boolean, ByVal ZCorrectionSteps As String, ByVal Z1StepsPerSecond As String, ByVal Z2StepsPerSecond As String, ByVal XYAccuracy As String, ByVal ZAccuracy As String, ByVal IncrementProbePackage As Boolean, ByVal AutoAlignAccuracy As String, ByVal GreyCamera As Boolean, ByVal Tracker2800Ranges As Boolean, ByVal AccuracyErrors As Boolean, ByVal MinimumSpacing As Double, ByVal EnableNIVision As Boolean, ByVal DH2Lens As String)
        Try

            OptHardware = sTracker & vbTab & sScanner & vbTab & ConvertToString(Prober) & vbTab & ConvertToString(FrameGrabber) & vbTab & ConvertToString(TrackerPort) & vbTab & ConvertToString(SerialPort) & vbTab & PXITrackerSlotNumber & vbTab & CorrectionSteps & vbTab & XYTravel & vbTab & ZTravel & vbTab & AAMinContrast & vbTab & AAScore & vbTab & AAXSixe & vbTab & AAYSize & vbTab & ConvertToString(AASubPixel) & vbTab & ConvertToString(Scanners) & vbTab & ConvertToString(Channels) & vbTab & ConvertToString(NFSAMounted) & vbTab & XYTravel2 & vbTab & ConvertToString(Z2NFSAMounted) & vbTab & ConvertToString(Z1Enabled) & vbTab & ConvertToString(Z2Enabled) & vbTab & ZCorrectionSteps & vbTab & Z1StepsPerSecond & vbTab & Z2StepsPerSecond & vbTab & XYAccuracy & vbTab & ZAccuracy & vbTab & ConvertToString(IncrementProbePackage) & vbTab & AutoAlignAccuracy & vbTab & ConvertToString(GreyCamera) & vbTab & ConvertToString(Tracker2800Ranges) & vbTab & ConvertToString(AccuracyErrors) & vbTab & ConvertToString(MinimumSpacing) & vbTab & ConvertToString(EnableNIVision) & vbTab & DH2Lens
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Writes 32 fields as card, slot, signal and pin list for each of eight cards. Pin lists are
    ''' free text joined unchanged, so a tab inside one would shift every later field.
    ''' </summary>
    Public Sub SetSwitchCardDefaults(ByVal Card1 As Integer, ByVal Slot1 As Integer, ByVal Signal1 As Integer, ByVal Pins1 As String, ByVal Card2 As Integer, ByVal Slot2 As Integer, ByVal Signal2 As Integer, ByVal Pins2 As String, ByVal Card3 As Integer, ByVal Slot3 As Integer, ByVal Signal3 As Integer, ByVal Pins3 As String, ByVal Card4 As Integer, ByVal Slot4 As Integer, ByVal Signal4 As Integer, ByVal Pins4 As String, ByVal Card5 As Integer, ByVal Slot5 As Integer, ByVal Signal5 As Integer, ByVal Pins5 As String, ByVal Card6 As Integer, ByVal Slot6 As Integer, ByVal Signal6 As Integer, ByVal Pins6 As String, ByVal Card7 As Integer, ByVal Slot7 As Integer, ByVal Signal7 As Integer, ByVal Pins7 As String, ByVal Card8 As Integer, ByVal Slot8 As Integer, ByVal Signal8 As Integer, ByVal Pins8 As String)
        Try
            OptSwitchCard = ConvertToString(Card1) & vbTab & ConvertToString(Slot1) & vbTab & ConvertToString(Signal1) & vbTab & Pins1 & vbTab & ConvertToString(Card2) & vbTab & ConvertToString(Slot2) & vbTab & ConvertToString(Signal2) & vbTab & Pins2 & vbTab & ConvertToString(Card3) & vbTab & ConvertToString(Slot3) & vbTab & ConvertToString(Signal3) & vbTab & Pins3 & vbTab & ConvertToString(Card4) & vbTab & ConvertToString(Slot4) & vbTab & ConvertToString(Signal4) & vbTab & Pins4 & vbTab & ConvertToString(Card5) & vbTab & ConvertToString(Slot5) & vbTab & ConvertToString(Signal5) & vbTab & Pins5 & vbTab & ConvertToString(Card6) & vbTab & ConvertToString(Slot6) & vbTab & ConvertToString(Signal6) & vbTab & Pins6 & vbTab & ConvertToString(Card7) & vbTab & ConvertToString(Slot7) & vbTab & ConvertToString(Signal7) & vbTab & Pins7 & vbTab & ConvertToString(Card8) & vbTab & ConvertToString(Slot8) & vbTab & ConvertToString(Signal8) & vbTab & Pins8
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Takes the five colours as text and stores them unchanged, whereas DefColor converts ARGB
    ''' integers to text itself. The argument order must match the stored, current, hardware,
    ''' graticule, background layout.
    ''' </summary>
    Public Sub SetColorDefaults(ByVal StoredSigColor As String, ByVal CurrentSigColor As String, ByVal HardwareSigColor As String, ByVal GraticuleColor As String, ByVal SigBackgroundColor As String)
        Try

            OptColor = StoredSigColor & vbTab & CurrentSigColor & vbTab & HardwareSigColor & vbTab & GraticuleColor & vbTab & SigBackgroundColor

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 18 fields. The two delimiter names at indices 4 and 5 are stored as given, like the
    ''' Tab and Double Quote words in DefScan.
    ''' </summary>
    Public Sub SetScanDefaults(ByVal UpdateSigTab As Boolean, ByVal UpdateTreeTab As Boolean, ByVal UpdateImageTab As Boolean, ByVal DeletePreviousScan As Boolean, ByVal AutoStoreDelimiter As String, ByVal AutoStoreStrDelimiter As String, ByVal AutoAlign As Boolean, ByVal NumericTroublesheetPin As Boolean, ByVal HomeAfterScan As Boolean, ByVal NumericTroublesheetRange As Boolean, ByVal DoNotStoreScan As Boolean, ByVal NumericTroublesheetCompNet As Boolean, ByVal GridOnGridTab As Boolean, ByVal GridOnImageTab As Boolean, ByVal ComponentsOnImageTab As Boolean, ByVal ShowComponentsOnImage As Boolean, ByVal SelectTSAfterScan As Boolean, ByVal LastScanOnCompChange As Boolean)
        Try

            OptScan = ConvertToString(UpdateSigTab) & vbTab & ConvertToString(UpdateTreeTab) & vbTab & ConvertToString(UpdateImageTab) & vbTab & ConvertToString(DeletePreviousScan) & vbTab & AutoStoreDelimiter & vbTab & AutoStoreStrDelimiter & vbTab & ConvertToString(AutoAlign) & vbTab & ConvertToString(NumericTroublesheetPin) & vbTab & ConvertToString(HomeAfterScan) & vbTab & ConvertToString(NumericTroublesheetRange) & vbTab & ConvertToString(DoNotStoreScan) & vbTab & ConvertToString(NumericTroublesheetCompNet) & vbTab & ConvertToString(GridOnGridTab) & vbTab & ConvertToString(GridOnImageTab) & vbTab & ConvertToString(ComponentsOnImageTab) & vbTab & ConvertToString(ShowComponentsOnImage) & vbTab & ConvertToString(SelectTSAfterScan) & vbTab & ConvertToString(LastScanOnCompChange)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the three tree update flags, matching TreeCount.
    ''' </summary>
    Public Sub SetTreeDefaults(ByVal UpdateSigTab As Boolean, ByVal UpdateProberTab As Boolean, ByVal UpdateImageTab As Boolean)
        Try
            OptTree = ConvertToString(UpdateSigTab) & vbTab & ConvertToString(UpdateProberTab) & vbTab & ConvertToString(UpdateImageTab)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes signature type, on-top choice and style as text, then the flags, in parameter order.
    ''' </summary>
    Public Sub SetSignatureDefaults(ByVal SigType As String, ByVal OnTop As String, ByVal SigStyle As String, ByVal Graticule As Boolean, ByVal SigAssist As Boolean, ByVal SigUpdateTreeTab As Boolean, ByVal SigUpdateProberTab As Boolean, ByVal SigUpdateImageTab As Boolean, ByVal RangeMode As Boolean, ByVal SyncPinRange As Boolean, ByVal ZMotorPowerMeasurement As Boolean)
        Try

            OptSignature = SigType & vbTab & OnTop & vbTab & SigStyle & vbTab & ConvertToString(Graticule) & vbTab & ConvertToString(SigAssist) & vbTab & ConvertToString(SigUpdateTreeTab) & vbTab & ConvertToString(SigUpdateProberTab) & vbTab & ConvertToString(SigUpdateImageTab) & vbTab & ConvertToString(RangeMode) & vbTab & ConvertToString(SyncPinRange) & vbTab & ConvertToString(ZMotorPowerMeasurement)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the six offset limits through DoubleToString and the six flags through
    ''' ConvertToString, giving the twelve fields that ProberCount expects.
    ''' </summary>
    Public Sub SetProberDefaults(ByVal XOffsetMin As Double, ByVal XOffsetMax As Double, ByVal YOffsetMin As Double, ByVal YOffsetMax As Double, ByVal ZOffsetMin As Double, ByVal ZOffsetMax As Double, ByVal AlignZHeads As Boolean, ByVal UpdatePreview As Boolean, ByVal UpdateTravel As Boolean, ByVal UpdateImageCursor As Boolean, ByVal ZMotorMeasurement As Boolean, ByVal ProbeBlock As Boolean)
        Try


            OptProber = DoubleToString(XOffsetMin) & vbTab & DoubleToString(XOffsetMax) & vbTab & DoubleToString(YOffsetMin) & vbTab & DoubleToString(YOffsetMax) & vbTab & DoubleToString(ZOffsetMin) & vbTab & DoubleToString(ZOffsetMax) & vbTab & ConvertToString(AlignZHeads) & vbTab & ConvertToString(UpdatePreview) & vbTab & ConvertToString(UpdateTravel) & vbTab & ConvertToString(UpdateImageCursor) & vbTab & ConvertToString(ZMotorMeasurement) & vbTab & ConvertToString(ProbeBlock)


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes three flags and the image path. The path goes through ConvertToString, giving four
    ''' fields; SaveImageOptions is the method that stores them.
    ''' </summary>
    Public Sub SetImageDefaults(ByVal UpdateTreeTab As Boolean, ByVal UpdateSigTab As Boolean, ByVal UpdateProberTab As Boolean, ByVal ImageFilePath As String)
        Try
            OptImage = ConvertToString(UpdateTreeTab) & vbTab & ConvertToString(UpdateSigTab) & vbTab & ConvertToString(UpdateProberTab) & vbTab & ConvertToString((ImageFilePath))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 114 fields: 18 sequence settings, 72 external fields in four blocks of six settings,
    ''' six texts and six flags, then eight slot names, eight paths and eight instructions.
    ''' SortWidth is stored as given and is not recomputed from the unit.
    ''' </summary>
    Public Sub SetSequenceDefaults(ByVal ComponentSequence As String, ByVal TopSide As String, ByVal ZHomeBetweenComponent As Boolean, ByVal ShowInstructions As Boolean, ByVal AutoStoreASCII As Boolean, ByVal AutoStorePassed As Boolean, ByVal Slot As String, ByVal ComparePriority As String, ByVal StopOnFailedComponent As Boolean, ByVal AutoStoreLevel As String, ByVal Instructions As String, ByVal SortWidth As String, ByVal TrackerEnable As Boolean, ByVal External1Enable As Boolean, ByVal External2Enable As Boolean, ByVal External3Enable As Boolean, ByVal External4Enable As Boolean, ByVal THPEnable As Boolean, ByVal E1Set0 As String, ByVal E1Set1 As String, ByVal E1Set2 As String, ByVal E1Set3 As String, ByVal E1Set4 As String, ByVal E1Set5 As String, ByVal E1Text0 As String, ByVal E1Text1 As String, ByVal E1Text2 As String, ByVal E1Text3 As String, ByVal E1Text4 As String, ByVal E1Text5 As String, ByVal E1Bool0 As Boolean, ByVal E1Bool1 As Boolean, ByVal E1Bool2 As Boolean, ByVal E1Bool3 As Boolean, ByVal E1Bool4 As Boolean, ByVal E1Bool5 As Boolean, ByVal E2Set0 As String, ByVal E2Set1 As String, ByVal E2Set2 As String, ByVal E2Set3 As String, ByVal E2Set4 As String, ByVal E2Set5 As String, ByVal E2Text0 As String, ByVal E2Text1 As String, ByVal E2Text2 As String, ByVal E2Text3 As String, ByVal E2Text4 As String, ByVal E2Text5 As String, ByVal E2Bool0 As Boolean, ByVal E2Bool1 As Boolean, ByVal E2Bool2 As Boolean, ByVal E2Bool3 As Boolean, ByVal E2Bool4 As Boolean, ByVal E2Bool5 As Boolean, ByVal E3Set0 As String, ByVal E3Set1 As String, ByVal E3Set2 As String, ByVal E3Set3 As String, ByVal E3Set4 As String, ByVal E3Set5 As String, ByVal E3Text0 As String, ByVal E3Text1 As String, ByVal E3Text2 As String, ByVal E3Text3 As String, ByVal E3Text4 As String, ByVal E3Text5 As String, ByVal E3Bool0 As Boolean, ByVal E3Bool1 As Boolean, ByVal E3Bool2 As Boolean, ByVal E3Bool3 As Boolean, ByVal E3Bool4 As Boolean, ByVal E3Bool5 As Boolean, ByVal E4Set0 As String, ByVal E4Set1 As String, ByVal E4Set2 As String, ByVal E4Set3 As String, ByVal E4Set4 As String, ByVal E4Set5 As String, ByVal E4Text0 As String, ByVal E4Text1 As String, ByVal E4Text2 As String, ByVal E4Text3 As String, ByVal E4Text4 As String, ByVal E4Text5 As String, ByVal E4Bool0 As Boolean, ByVal E4Bool1 As Boolean, ByVal E4Bool2 As Boolean, ByVal E4Bool3 As Boolean, ByVal E4Bool4 As Boolean, ByVal E4Bool5 As Boolean, ByVal SName1 As String, ByVal SName2 As String, ByVal SName3 As String, ByVal SName4 As String, ByVal SName5 As String, ByVal SName6 As String, ByVal SName7 As String, ByVal SName8 As String, ByVal SPath1 As String, ByVal SPath2 As String, ByVal SPath3 As String, ByVal SPath4 As String, ByVal SPath5 As String, ByVal SPath6 As String, ByVal SPath7 As String, ByVal SPath8 As String, ByVal SInstr1 As String, ByVal SInstr2 As String, ByVal SInstr3 As String, ByVal SInstr4 As String, ByVal SInstr5 As String, ByVal SInstr6 As String, ByVal SInstr7 As String, ByVal SInstr8 As String)

        Try

            OptSequence = ComponentSequence & vbTab & TopSide & vbTab & ConvertToString(ZHomeBetweenComponent) & vbTab & ConvertToString(ShowInstructions) & vbTab & ConvertToString(AutoStoreASCII) & vbTab & ConvertToString(AutoStorePassed) & vbTab & ConvertToString((Slot)) & vbTab & ConvertToString((ComparePriority)) & vbTab & ConvertToString(StopOnFailedComponent) & vbTab & ConvertToString((AutoStoreLevel)) & vbTab & Instructions & vbTab & SortWidth & vbTab & ConvertToString(TrackerEnable) & vbTab & ConvertToString(External1Enable) & vbTab & ConvertToString(External2Enable) & vbTab & ConvertToString(External3Enable) & vbTab & ConvertToString(External4Enable) & vbTab & ConvertToString(THPEnable) & vbTab & ConvertToString((E1Set0)) & vbTab & ConvertToString((E1Set1)) & vbTab & ConvertToString((E1Set2)) & vbTab & ConvertToString((E1Set3)) & vbTab & ConvertToString((E1Set4)) & vbTab & ConvertToString((E1Set5)) & vbTab & ConvertToString((E1Text0)) & vbTab & ConvertToString((E1Text1)) & vbTab & ConvertToString((E1Text2)) & vbTab & ConvertToString((E1Text3)) & vbTab & ConvertToString((E1Text4)) & vbTab & ConvertToString((E1Text5)) & vbTab & ConvertToString((E1Bool0)) & vbTab & ConvertToString((E1Bool1)) & vbTab & ConvertToString((E1Bool2)) & vbTab & ConvertToString((E1Bool3)) & vbTab & ConvertToString((E1Bool4)) & vbTab & ConvertToString((E1Bool5)) & vbTab & ConvertToString((E2Set0)) & vbTab & ConvertToString((E2Set1)) & vbTab & ConvertToString((E2Set2)) & vbTab & ConvertToString((E2Set3)) & vbTab & ConvertToString((E2Set4)) & vbTab & ConvertToString((E2Set5)) & vbTab & ConvertToString((E2Text0)) & vbTab & ConvertToString((E2Text1)) & vbTab & ConvertToString((E2Text2)) & vbTab & ConvertToString((E2Text3)) & vbTab & ConvertToString((E2Text4)) & vbTab & ConvertToString((E2Text5)) & vbTab & ConvertToString((E2Bool0)) & vbTab & ConvertToString((E2Bool1)) & vbTab & ConvertToString((E2Bool2)) & vbTab & ConvertToString((E2Bool3)) & vbTab & ConvertToString((E2Bool4)) & vbTab & ConvertToString((E2Bool5)) & vbTab & ConvertToString((E3Set0)) & vbTab & ConvertToString((E3Set1)) & vbTab & ConvertToString((E3Set2)) & vbTab & ConvertToString((E3Set3)) & vbTab & ConvertToString((E3Set4)) & vbTab & ConvertToString((E3Set5)) & vbTab & ConvertToString((E3Text0)) & vbTab & ConvertToString((E3Text1)) & vbTab & ConvertToString((E3Text2)) & vbTab & ConvertToString((E3Text3)) & vbTab & ConvertToString((E3Text4)) & vbTab & ConvertToString((E3Text5)) & vbTab & ConvertToString((E3Bool0)) & vbTab & ConvertToString((E3Bool1)) & vbTab & ConvertToString((E3Bool2)) & vbTab & ConvertToString((E3Bool3)) & vbTab & ConvertToString((E3Bool4)) & vbTab & ConvertToString((E3Bool5)) & vbTab & ConvertToString((E4Set0)) & vbTab & ConvertToString((E4Set1)) & vbTab & ConvertToString((E4Set2)) & vbTab & ConvertToString((E4Set3)) & vbTab & ConvertToString((E4Set4)) & vbTab & ConvertToString((E4Set5)) & vbTab & ConvertToString((E4Text0)) & vbTab & ConvertToString((E4Text1)) & vbTab & ConvertToString((E4Text2)) & vbTab & ConvertToString((E4Text3)) & vbTab & ConvertToString((E4Text4)) & vbTab & ConvertToString((E4Text5)) & vbTab & ConvertToString((E4Bool0)) & vbTab & ConvertToString((E4Bool1)) & vbTab & ConvertToString((E4Bool2)) & vbTab & ConvertToString((E4Bool3)) & vbTab & ConvertToString((E4Bool4)) & vbTab & ConvertToString((E4Bool5)) & vbTab & ConvertToString((SName1)) & vbTab & ConvertToString((SName2)) & vbTab & ConvertToString((SName3)) & vbTab & ConvertToString((SName4)) & vbTab & ConvertToString((SName5)) & vbTab & ConvertToString((SName6)) & vbTab & ConvertToString((SName7)) & vbTab & ConvertToString((SName8)) & vbTab & ConvertToString((SPath1)) & vbTab & ConvertToString((SPath2)) & vbTab & ConvertToString((SPath3)) & vbTab & ConvertToString((SPath4)) & vbTab & ConvertToString((SPath5)) & vbTab & ConvertToString((SPath6)) & vbTab & ConvertToString((SPath7)) & vbTab & ConvertToString((SPath8)) & vbTab & ConvertToString((SInstr1)) & vbTab & ConvertToString((SInstr2)) & vbTab & ConvertToString((SInstr3)) & vbTab & ConvertToString((SInstr4)) & vbTab & ConvertToString((SInstr5)) & vbTab & ConvertToString((SInstr6)) & vbTab & ConvertToString((SInstr7)) & vbTab & ConvertToString((SInstr8))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 85 fields: 13 component settings followed by the same four 18-field external blocks
    ''' as the sequence group. PinSpacing is stored as given, not taken from GetDefaultPinSpacing.
    ''' </summary>
    Public Sub SetComponentDefaults(ByVal Package As Integer, ByVal NumberofPins As Integer, ByVal ConnectionType As String, ByVal OpenRecheckDepth As String, ByVal OpenCheckType As String, ByVal Shorts As String, ByVal RangesThenPin As Boolean, ByVal Pause As Boolean, ByVal CompInstructions As String, ByVal ProberCorrectionSteps As String, ByVal PinSpacing As String, ByVal BuildClearXY As Boolean, ByVal NoScansWithBuildRepeatCopyPaste As Boolean, ByVal E1Set0 As String, ByVal E1Set1 As String, ByVal E1Set2 As String, ByVal E1Set3 As String, ByVal E1Set4 As String, ByVal E1Set5 As String, ByVal E1Text0 As String, ByVal E1Text1 As String, ByVal E1Text2 As String, ByVal E1Text3 As String, ByVal E1Text4 As String, ByVal E1Text5 As String, ByVal E1Bool0 As Boolean, ByVal E1Bool1 As Boolean, ByVal E1Bool2 As Boolean, ByVal E1Bool3 As Boolean, ByVal E1Bool4 As Boolean, ByVal E1Bool5 As Boolean, ByVal E2Set0 As String, ByVal E2Set1 As String, ByVal E2Set2 As String, ByVal E2Set3 As String, ByVal E2Set4 As String, ByVal E2Set5 As String, ByVal E2Text0 As String, ByVal E2Text1 As String, ByVal E2Text2 As String, ByVal E2Text3 As String, ByVal E2Text4 As String, ByVal E2Text5 As String, ByVal E2Bool0 As Boolean, ByVal E2Bool1 As Boolean, ByVal E2Bool2 As Boolean, ByVal E2Bool3 As Boolean, ByVal E2Bool4 As Boolean, ByVal E2Bool5 As Boolean, ByVal E3Set0 As String, ByVal E3Set1 As String, ByVal E3Set2 As String, ByVal E3Set3 As String, ByVal E3Set4 As String, ByVal E3Set5 As String, ByVal E3Text0 As String, ByVal E3Text1 As String, ByVal E3Text2 As String, ByVal E3Text3 As String, ByVal E3Text4 As String, ByVal E3Text5 As String, ByVal E3Bool0 As Boolean, ByVal E3Bool1 As Boolean, ByVal E3Bool2 As Boolean, ByVal E3Bool3 As Boolean, ByVal E3Bool4 As Boolean, ByVal E3Bool5 As Boolean, ByVal E4Set0 As String, ByVal E4Set1 As String, ByVal E4Set2 As String, ByVal E4Set3 As String, ByVal E4Set4 As String, ByVal E4Set5 As String, ByVal E4Text0 As String, ByVal E4Text1 As String, ByVal E4Text2 As String, ByVal E4Text3 As String, ByVal E4Text4 As String, ByVal E4Text5 As String, ByVal E4Bool0 As Boolean, ByVal E4Bool1 As Boolean, ByVal E4Bool2 As Boolean, ByVal E4Bool3 As Boolean, ByVal E4Bool4 As Boolean, ByVal E4Bool5 As Boolean)
        Try

            OptComponent = ConvertToString(Package) & vbTab & ConvertToString(NumberofPins) & vbTab & ConnectionType & vbTab & OpenRecheckDepth & vbTab & OpenCheckType & vbTab & Shorts & vbTab & ConvertToString(RangesThenPin) & vbTab & ConvertToString(Pause) & vbTab & CompInstructions & vbTab & ProberCorrectionSteps & vbTab & PinSpacing & vbTab & ConvertToString(BuildClearXY) & vbTab & ConvertToString(NoScansWithBuildRepeatCopyPaste) & vbTab & ConvertToString(E1Set0) & vbTab & ConvertToString(E1Set1) & vbTab & ConvertToString(E1Set2) & vbTab & ConvertToString(E1Set3) & vbTab & ConvertToString(E1Set4) & vbTab & ConvertToString(E1Set5) & vbTab & ConvertToString(E1Text0) & vbTab & ConvertToString(E1Text1) & vbTab & ConvertToString(E1Text2) & vbTab & ConvertToString(E1Text3) & vbTab & ConvertToString(E1Text4) & vbTab & ConvertToString(E1Text5) & vbTab & ConvertToString(E1Bool0) & vbTab & ConvertToString(E1Bool1) & vbTab & ConvertToString(E1Bool2) & vbTab & ConvertToString(E1Bool3) & vbTab & ConvertToString(E1Bool4) & vbTab & ConvertToString(E1Bool5) & vbTab & ConvertToString(E2Set0) & vbTab & ConvertToString(E2Set1) & vbTab & ConvertToString(E2Set2) & vbTab & ConvertToString(E2Set3) & vbTab & ConvertToString(E2Set4) & vbTab & ConvertToString(E2Set5) & vbTab & ConvertToString(E2Text0) & vbTab & ConvertToString(E2Text1) & vbTab & ConvertToString(E2Text2) & vbTab & ConvertToString(E2Text3) & vbTab & ConvertToString(E2Text4) & vbTab & ConvertToString(E2Text5) & vbTab & ConvertToString(E2Bool0) & vbTab & ConvertToString(E2Bool1) & vbTab & ConvertToString(E2Bool2) & vbTab & ConvertToString(E2Bool3) & vbTab & ConvertToString(E2Bool4) & vbTab & ConvertToString(E2Bool5) & vbTab & ConvertToString(E3Set0) & vbTab & ConvertToString(E3Set1) & vbTab & ConvertToString(E3Set2) & vbTab & ConvertToString(E3Set3) & vbTab & ConvertToString(E3Set4) & vbTab & ConvertToString(E3Set5) & vbTab & ConvertToString(E3Text0) & vbTab & ConvertToString(E3Text1) & vbTab & ConvertToString(E3Text2) & vbTab & ConvertToString(E3Text3) & vbTab & ConvertToString(E3Text4) & vbTab & ConvertToString(E3Text5) & vbTab & ConvertToString(E3Bool0) & vbTab & ConvertToString(E3Bool1) & vbTab & ConvertToString(E3Bool2) & vbTab & ConvertToString(E3Bool3) & vbTab & ConvertToString(E3Bool4) & vbTab & ConvertToString(E3Bool5) & vbTab & ConvertToString(E4Set0) & vbTab & ConvertToString(E4Set1) & vbTab & ConvertToString(E4Set2) & vbTab & ConvertToString(E4Set3) & vbTab & ConvertToString(E4Set4) & vbTab & ConvertToString(E4Set5) & vbTab & ConvertToString(E4Text0) & vbTab & ConvertToString(E4Text1) & vbTab & ConvertToString(E4Text2) & vbTab & ConvertToString(E4Text3) & vbTab & ConvertToString(E4Text4) & vbTab & ConvertToString(E4Text5) & vbTab & ConvertToString(E4Bool0) & vbTab & ConvertToString(E4Bool1) & vbTab & ConvertToString(E4Bool2) & vbTab & ConvertToString(E4Bool3) & vbTab & ConvertToString(E4Bool4) & vbTab & ConvertToString(E4Bool5)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes eight net fields, matching NetCount. The instructions text sits at index 6.
    ''' </summary>
    Public Sub SetNetDefaults(ByVal NumberofPins As String, ByVal ConnectionType As String, ByVal OpenRecheckDepth As String, ByVal OpenCheckType As String, ByVal ProberCorrectionSteps As String, ByVal Pause As Boolean, ByVal NetInstructions As String, ByVal ScanAllNodes As Boolean)
        Try

            OptNet = NumberofPins & vbTab & ConnectionType & vbTab & OpenRecheckDepth & vbTab & OpenCheckType & vbTab & ProberCorrectionSteps & vbTab & ConvertToString(Pause) & vbTab & NetInstructions & vbTab & ConvertToString(ScanAllNodes)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 81 fields: eight pin settings, the four external blocks, and Pulse converted last at
    ''' index 80.
    ''' </summary>
    Public Sub SetPinDefaults(ByVal AutoRange As Boolean, ByVal Channel As String, ByVal ProberCorrectionSteps As String, ByVal Instructions As String, ByVal ScanPin As Boolean, ByVal Z1Signal As Boolean, ByVal GetImage As Boolean, ByVal Z1Image As Boolean, ByVal E1Set0 As String, ByVal E1Set1 As String, ByVal E1Set2 As String, ByVal E1Set3 As String, ByVal E1Set4 As String, ByVal E1Set5 As String, ByVal E1Text0 As String, ByVal E1Text1 As String, ByVal E1Text2 As String, ByVal E1Text3 As String, ByVal E1Text4 As String, ByVal E1Text5 As String, ByVal E1Bool0 As Boolean, ByVal E1Bool1 As Boolean, ByVal E1Bool2 As Boolean, ByVal E1Bool3 As Boolean, ByVal E1Bool4 As Boolean, ByVal E1Bool5 As Boolean, ByVal E2Set0 As String, ByVal E2Set1 As String, ByVal E2Set2 As String, ByVal E2Set3 As String, ByVal E2Set4 As String, ByVal E2Set5 As String, ByVal E2Text0 As String, ByVal E2Text1 As String, ByVal E2Text2 As String, ByVal E2Text3 As String, ByVal E2Text4 As String, ByVal E2Text5 As String, ByVal E2Bool0 As Boolean, ByVal E2Bool1 As Boolean, ByVal E2Bool2 As Boolean, ByVal E2Bool3 As Boolean, ByVal E2Bool4 As Boolean, ByVal E2Bool5 As Boolean, ByVal E3Set0 As String, ByVal E3Set1 As String, ByVal E3Set2 As String, ByVal E3Set3 As String, ByVal E3Set4 As String, ByVal E3Set5 As String, ByVal E3Text0 As String, ByVal E3Text1 As String, ByVal E3Text2 As String, ByVal E3Text3 As String, ByVal E3Text4 As String, ByVal E3Text5 As String, ByVal E3Bool0 As Boolean, ByVal E3Bool1 As Boolean, ByVal E3Bool2 As Boolean, ByVal E3Bool3 As Boolean, ByVal E3Bool4 As Boolean, ByVal E3Bool5 As Boolean, ByVal E4Set0 As String, ByVal E4Set1 As String, ByVal E4Set2 As String, ByVal E4Set3 As String, ByVal E4Set4 As String, ByVal E4Set5 As String, ByVal E4Text0 As String, ByVal E4Text1 As String, ByVal E4Text2 As String, ByVal E4Text3 As String, ByVal E4Text4 As String, ByVal E4Text5 As String, ByVal E4Bool0 As Boolean, ByVal E4Bool1 As Boolean, ByVal E4Bool2 As Boolean, ByVal E4Bool3 As Boolean, ByVal E4Bool4 As Boolean, ByVal E4Bool5 As Boolean, ByVal Pulse As Integer)
        Try

            OptPin = ConvertToString(AutoRange) & vbTab & Channel & vbTab & ProberCorrectionSteps & vbTab & Instructions & vbTab & ConvertToString(ScanPin) & vbTab & ConvertToString(Z1Signal) & vbTab & ConvertToString(GetImage) & vbTab & ConvertToString(Z1Image) & vbTab & ConvertToString(E1Set0) & vbTab & ConvertToString(E1Set1) & vbTab & ConvertToString(E1Set2) & vbTab & ConvertToString(E1Set3) & vbTab & ConvertToString(E1Set4) & vbTab & ConvertToString(E1Set5) & vbTab & ConvertToString(E1Text0) & vbTab & ConvertToString(E1Text1) & vbTab & ConvertToString(E1Text2) & vbTab & ConvertToString(E1Text3) & vbTab & ConvertToString(E1Text4) & vbTab & ConvertToString(E1Text5) & vbTab & ConvertToString(E1Bool0) & vbTab & ConvertToString(E1Bool1) & vbTab & ConvertToString(E1Bool2) & vbTab & ConvertToString(E1Bool3) & vbTab & ConvertToString(E1Bool4) & vbTab & ConvertToString(E1Bool5) & vbTab & ConvertToString(E2Set0) & vbTab & ConvertToString(E2Set1) & vbTab & ConvertToString(E2Set2) & vbTab & ConvertToString(E2Set3) & vbTab & ConvertToString(E2Set4) & vbTab & ConvertToString(E2Set5) & vbTab & ConvertToString(E2Text0) & vbTab & ConvertToString(E2Text1) & vbTab & ConvertToString(E2Text2) & vbTab & ConvertToString(E2Text3) & vbTab & ConvertToString(E2Text4) & vbTab & ConvertToString(E2Text5) & vbTab & ConvertToString(E2Bool0) & vbTab & ConvertToString(E2Bool1) & vbTab & ConvertToString(E2Bool2) & vbTab & ConvertToString(E2Bool3) & vbTab & ConvertToString(E2Bool4) & vbTab & ConvertToString(E2Bool5) & vbTab & ConvertToString(E3Set0) & vbTab & ConvertToString(E3Set1) & vbTab & ConvertToString(E3Set2) & vbTab & ConvertToString(E3Set3) & vbTab & ConvertToString(E3Set4) & vbTab & ConvertToString(E3Set5) & vbTab & ConvertToString(E3Text0) & vbTab & ConvertToString(E3Text1) & vbTab & ConvertToString(E3Text2) & vbTab & ConvertToString(E3Text3) & vbTab & ConvertToString(E3Text4) & vbTab & ConvertToString(E3Text5) & vbTab & ConvertToString(E3Bool0) & vbTab & ConvertToString(E3Bool1) & vbTab & ConvertToString(E3Bool2) & vbTab & ConvertToString(E3Bool3) & vbTab & ConvertToString(E3Bool4) & vbTab & ConvertToString(E3Bool5) & vbTab & ConvertToString(E4Set0) & vbTab & ConvertToString(E4Set1) & vbTab & ConvertToString(E4Set2) & vbTab & ConvertToString(E4Set3) & vbTab & ConvertToString(E4Set4) & vbTab & ConvertToString(E4Set5) & vbTab & ConvertToString(E4Text0) & vbTab & ConvertToString(E4Text1) & vbTab & ConvertToString(E4Text2) & vbTab & ConvertToString(E4Text3) & vbTab & ConvertToString(E4Text4) & vbTab & ConvertToString(E4Text5) & vbTab & ConvertToString(E4Bool0) & vbTab & ConvertToString(E4Bool1) & vbTab & ConvertToString(E4Bool2) & vbTab & ConvertToString(E4Bool3) & vbTab & ConvertToString(E4Bool4) & vbTab & ConvertToString(E4Bool5) & vbTab & ConvertToString((Pulse))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 40 fields. Each range block ends with its delay at index 7, 15, 23 or 31, followed by
    ''' four tester names and four drain flags.
    ''' </summary>
    Public Sub SetRangeDefaults(ByVal Range1 As Boolean, ByVal Voltage1 As String, ByVal Resistance1 As String, ByVal Frequency1 As String, ByVal Filter1 As Boolean, ByVal MaxSamples1 As String, ByVal Tolerance1 As String, ByVal Delay1 As String, ByVal Range2 As Boolean, ByVal Voltage2 As String, ByVal Resistance2 As String, ByVal Frequency2 As String, ByVal Filter2 As Boolean, ByVal MaxSamples2 As String, ByVal Tolerance2 As String, ByVal Delay2 As String, ByVal Range3 As Boolean, ByVal Voltage3 As String, ByVal Resistance3 As String, ByVal Frequency3 As String, ByVal Filter3 As Boolean, ByVal MaxSamples3 As String, ByVal Tolerance3 As String, ByVal Delay3 As String, ByVal Range4 As Boolean, ByVal Voltage4 As String, ByVal Resistance4 As String, ByVal Frequency4 As String, ByVal Filter4 As Boolean, ByVal MaxSamples4 As String, ByVal Tolerance4 As String, ByVal Delay4 As String, ByVal Tester1 As String, ByVal Tester2 As String, ByVal Tester3 As String, ByVal Tester4 As String, ByVal Drain1 As Boolean, ByVal Drain2 As Boolean, ByVal Drain3 As Boolean, ByVal Drain4 As Boolean)
        Try

            OptRange = ConvertToString(Range1) & vbTab & Voltage1 & vbTab & Resistance1 & vbTab & Frequency1 & vbTab & ConvertToString(Filter1) & vbTab & MaxSamples1 & vbTab & Tolerance1 & vbTab & Delay1 & vbTab & ConvertToString((Range2)) & vbTab & Voltage2 & vbTab & Resistance2 & vbTab & Frequency2 & vbTab & ConvertToString((Filter2)) & vbTab & MaxSamples2 & vbTab & Tolerance2 & vbTab & Delay2 & vbTab & ConvertToString((Range3)) & vbTab & Voltage3 & vbTab & Resistance3 & vbTab & Frequency3 & vbTab & ConvertToString((Filter3)) & vbTab & MaxSamples3 & vbTab & Tolerance3 & vbTab & Delay3 & vbTab & ConvertToString((Range4)) & vbTab & Voltage4 & vbTab & Resistance4 & vbTab & Frequency4 & vbTab & ConvertToString((Filter4)) & vbTab & MaxSamples4 & vbTab & Tolerance4 & vbTab & Delay4 & vbTab & Tester1 & vbTab & Tester2 & vbTab & Tester3 & vbTab & Tester4 & vbTab & ConvertToString((Drain1)) & vbTab & ConvertToString((Drain2)) & vbTab & ConvertToString((Drain3)) & vbTab & ConvertToString((Drain4))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 28 fields, seven per range: crop X and Y, region X and Y, score, minimum contrast,
    ''' subpixel flag.
    ''' </summary>
    Public Sub SetRangeImageDefaults(ByVal CropX1 As String, ByVal CropY1 As String, ByVal ROIX1 As String, ByVal ROIY1 As String, ByVal Score1 As String, ByVal MinimumContrast1 As String, ByVal SubPixel1 As Boolean, ByVal CropX2 As String, ByVal CropY2 As String, ByVal ROIX2 As String, ByVal ROIY2 As String, ByVal Score2 As String, ByVal MinimumContrast2 As String, ByVal SubPixel2 As Boolean, ByVal CropX3 As String, ByVal CropY3 As String, ByVal ROIX3 As String, ByVal ROIY3 As String, ByVal Score3 As String, ByVal MinimumContrast3 As String, ByVal SubPixel3 As Boolean, ByVal CropX4 As String, ByVal CropY4 As String, ByVal ROIX4 As String, ByVal ROIY4 As String, ByVal Score4 As String, ByVal MinimumContrast4 As String, ByVal SubPixel4 As Boolean)
        Try
            OptRangeImage = CropX1 & vbTab & CropY1 & vbTab & ROIX1 & vbTab & ROIY1 & vbTab & Score1 & vbTab & MinimumContrast1 & vbTab & ConvertToString(SubPixel1) & vbTab & CropX2 & vbTab & CropY2 & vbTab & ROIX2 & vbTab & ROIY2 & vbTab & Score2 & vbTab & MinimumContrast2 & vbTab & ConvertToString(SubPixel2) & vbTab & CropX3 & vbTab & CropY3 & vbTab & ROIX3 & vbTab & ROIY3 & vbTab & Score3 & vbTab & MinimumContrast3 & vbTab & ConvertToString(SubPixel3) & vbTab & CropX4 & vbTab & CropY4 & vbTab & ROIX4 & vbTab & ROIY4 & vbTab & Score4 & vbTab & MinimumContrast4 & vbTab & ConvertToString(SubPixel4)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes sixteen drive flags, four per range in 5 V1, 5 V2, 24 V1, 24 V2 order, then a Z1 and
    ''' a Z2 tracker entry for each range.
    ''' </summary>
    Public Sub SetRangeTHPDefaults(ByVal R1Drive5V1 As Boolean, ByVal R1Drive5V2 As Boolean, ByVal R1Drive24V1 As Boolean, ByVal R1Drive24V2 As Boolean, ByVal R2Drive5V1 As Boolean, ByVal R2Drive5V2 As Boolean, ByVal R2Drive24V1 As Boolean, ByVal R2Drive24V2 As Boolean, ByVal R3Drive5V1 As Boolean, ByVal R3Drive5V2 As Boolean, ByVal R3Drive24V1 As Boolean, ByVal R3Drive24V2 As Boolean, ByVal R4Drive5V1 As Boolean, ByVal R4Drive5V2 As Boolean, ByVal R4Drive24V1 As Boolean, ByVal R4Drive24V2 As Boolean, ByVal Range1Z1Tracker As String, ByVal Range1Z2Tracker As String, ByVal Range2Z1Tracker As String, ByVal Range2Z2Tracker As String, ByVal Range3Z1Tracker As String, ByVal Range3Z2Tracker As String, ByVal Range4Z1Tracker As String, ByVal Range4Z2Tracker As String)
        Try

            OptRangeTHP = ConvertToString(R1Drive5V1) & vbTab & ConvertToString(R1Drive5V2) & vbTab & ConvertToString(R1Drive24V1) & vbTab & ConvertToString(R1Drive24V2) & vbTab & ConvertToString(R2Drive5V1) & vbTab & ConvertToString(R2Drive5V2) & vbTab & ConvertToString(R2Drive24V1) & vbTab & ConvertToString(R2Drive24V2) & vbTab & ConvertToString(R3Drive5V1) & vbTab & ConvertToString(R3Drive5V2) & vbTab & ConvertToString(R3Drive24V1) & vbTab & ConvertToString(R3Drive24V2) & vbTab & ConvertToString(R4Drive5V1) & vbTab & ConvertToString(R4Drive5V2) & vbTab & ConvertToString(R4Drive24V1) & vbTab & ConvertToString(R4Drive24V2) & vbTab & Range1Z1Tracker & vbTab & Range1Z2Tracker & vbTab & Range2Z1Tracker & vbTab & Range2Z2Tracker & vbTab & Range3Z1Tracker & vbTab & Range3Z2Tracker & vbTab & Range4Z1Tracker & vbTab & Range4Z2Tracker

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes 32 fields, eight per range: positive and negative tolerance, two settings, two texts,
    ''' two flags. The count must stay equal to RangeCountExternal1.
    ''' </summary>
    Public Sub SetRangeExternal1Defaults(ByVal R1TolPos As String, ByVal R1TolNeg As String, ByVal R1Setting0 As String, ByVal R1Setting1 As String, ByVal R1Text0 As String, ByVal R1Text1 As String, ByVal R1Boolean0 As Boolean, ByVal R1Boolean1 As Boolean, ByVal R2TolPos As String, ByVal R2TolNeg As String, ByVal R2Setting0 As String, ByVal R2Setting1 As String, ByVal R2Text0 As String, ByVal R2Text1 As String, ByVal R2Boolean0 As Boolean, ByVal R2Boolean1 As Boolean, ByVal R3TolPos As String, ByVal R3TolNeg As String, ByVal R3Setting0 As String, ByVal R3Setting1 As String, ByVal R3Text0 As String, ByVal R3Text1 As String, ByVal R3Boolean0 As Boolean, ByVal R3Boolean1 As Boolean, ByVal R4TolPos As String, ByVal R4TolNeg As String, ByVal R4Setting0 As String, ByVal R4Setting1 As String, ByVal R4Text0 As String, ByVal R4Text1 As String, ByVal R4Boolean0 As Boolean, ByVal R4Boolean1 As Boolean)
        Try

            OptRangeExternal1 = R1TolPos & vbTab & R1TolNeg & vbTab & R1Setting0 & vbTab & R1Setting1 & vbTab & R1Text0 & vbTab & R1Text1 & vbTab & ConvertToString(R1Boolean0) & vbTab & ConvertToString(R1Boolean1) & vbTab & R2TolPos & vbTab & R2TolNeg & vbTab & R2Setting0 & vbTab & R2Setting1 & vbTab & R2Text0 & vbTab & R2Text1 & vbTab & ConvertToString(R2Boolean0) & vbTab & ConvertToString(R2Boolean1) & vbTab & R3TolPos & vbTab & R3TolNeg & vbTab & R3Setting0 & vbTab & R3Setting1 & vbTab & R3Text0 & vbTab & R3Text1 & vbTab & ConvertToString(R3Boolean0) & vbTab & ConvertToString(R3Boolean1) & vbTab & R4TolPos & vbTab & R4TolNeg & vbTab & R4Setting0 & vbTab & R4Setting1 & vbTab & R4Text0 & vbTab & R4Text1 & vbTab & ConvertToString((R4Boolean0)) & vbTab & ConvertToString((R4Boolean1))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same 32-field layout for the second external device's ranges.
    ''' </summary>
    Public Sub SetRangeExternal2Defaults(ByVal R1TolPos As String, ByVal R1TolNeg As String, ByVal R1Setting0 As String, ByVal R1Setting1 As String, ByVal R1Text0 As String, ByVal R1Text1 As String, ByVal R1Boolean0 As Boolean, ByVal R1Boolean1 As Boolean, ByVal R2TolPos As String, ByVal R2TolNeg As String, ByVal R2Setting0 As String, ByVal R2Setting1 As String, ByVal R2Text0 As String, ByVal R2Text1 As String, ByVal R2Boolean0 As Boolean, ByVal R2Boolean1 As Boolean, ByVal R3TolPos As String, ByVal R3TolNeg As String, ByVal R3Setting0 As String, ByVal R3Setting1 As String, ByVal R3Text0 As String, ByVal R3Text1 As String, ByVal R3Boolean0 As Boolean, ByVal R3Boolean1 As Boolean, ByVal R4TolPos As String, ByVal R4TolNeg As String, ByVal R4Setting0 As String, ByVal R4Setting1 As String, ByVal R4Text0 As String, ByVal R4Text1 As String, ByVal R4Boolean0 As Boolean, ByVal R4Boolean1 As Boolean)
        Try
            OptRangeExternal2 = R1TolPos & vbTab & R1TolNeg & vbTab & R1Setting0 & vbTab & R1Setting1 & vbTab & R1Text0 & vbTab & R1Text1 & vbTab & ConvertToString(R1Boolean0) & vbTab & ConvertToString(R1Boolean1) & vbTab & R2TolPos & vbTab & R2TolNeg & vbTab & R2Setting0 & vbTab & R2Setting1 & vbTab & R2Text0 & vbTab & R2Text1 & vbTab & ConvertToString(R2Boolean0) & vbTab & ConvertToString(R2Boolean1) & vbTab & R3TolPos & vbTab & R3TolNeg & vbTab & R3Setting0 & vbTab & R3Setting1 & vbTab & R3Text0 & vbTab & R3Text1 & vbTab & ConvertToString(R3Boolean0) & vbTab & ConvertToString(R3Boolean1) & vbTab & R4TolPos & vbTab & R4TolNeg & vbTab & R4Setting0 & vbTab & R4Setting1 & vbTab & R4Text0 & vbTab & R4Text1 & vbTab & ConvertToString((R4Boolean0)) & vbTab & ConvertToString((R4Boolean1))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same 32-field layout for the third external device's ranges.
    ''' </summary>
    Public Sub SetRangeExternal3Defaults(ByVal R1TolPos As String, ByVal R1TolNeg As String, ByVal R1Setting0 As String, ByVal R1Setting1 As String, ByVal R1Text0 As String, ByVal R1Text1 As String, ByVal R1Boolean0 As Boolean, ByVal R1Boolean1 As Boolean, ByVal R2TolPos As String, ByVal R2TolNeg As String, ByVal R2Setting0 As String, ByVal R2Setting1 As String, ByVal R2Text0 As String, ByVal R2Text1 As String, ByVal R2Boolean0 As Boolean, ByVal R2Boolean1 As Boolean, ByVal R3TolPos As String, ByVal R3TolNeg As String, ByVal R3Setting0 As String, ByVal R3Setting1 As String, ByVal R3Text0 As String, ByVal R3Text1 As String, ByVal R3Boolean0 As Boolean, ByVal R3Boolean1 As Boolean, ByVal R4TolPos As String, ByVal R4TolNeg As String, ByVal R4Setting0 As String, ByVal R4Setting1 As String, ByVal R4Text0 As String, ByVal R4Text1 As String, ByVal R4Boolean0 As Boolean, ByVal R4Boolean1 As Boolean)
        Try
            OptRangeExternal3 = R1TolPos & vbTab & R1TolNeg & vbTab & R1Setting0 & vbTab & R1Setting1 & vbTab & R1Text0 & vbTab & R1Text1 & vbTab & ConvertToString(R1Boolean0) & vbTab & ConvertToString(R1Boolean1) & vbTab & R2TolPos & vbTab & R2TolNeg & vbTab & R2Setting0 & vbTab & R2Setting1 & vbTab & R2Text0 & vbTab & R2Text1 & vbTab & ConvertToString(R2Boolean0) & vbTab & ConvertToString(R2Boolean1) & vbTab & R3TolPos & vbTab & R3TolNeg & vbTab & R3Setting0 & vbTab & R3Setting1 & vbTab & R3Text0 & vbTab & R3Text1 & vbTab & ConvertToString(R3Boolean0) & vbTab & ConvertToString(R3Boolean1) & vbTab & R4TolPos & vbTab & R4TolNeg & vbTab & R4Setting0 & vbTab & R4Setting1 & vbTab & R4Text0 & vbTab & R4Text1 & vbTab & ConvertToString((R4Boolean0)) & vbTab & ConvertToString((R4Boolean1))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same 32-field layout for the fourth external device's ranges.
    ''' </summary>
    Public Sub SetRangeExternal4Defaults(ByVal R1TolPos As String, ByVal R1TolNeg As String, ByVal R1Setting0 As String, ByVal R1Setting1 As String, ByVal R1Text0 As String, ByVal R1Text1 As String, ByVal R1Boolean0 As Boolean, ByVal R1Boolean1 As Boolean, ByVal R2TolPos As String, ByVal R2TolNeg As String, ByVal R2Setting0 As String, ByVal R2Setting1 As String, ByVal R2Text0 As String, ByVal R2Text1 As String, ByVal R2Boolean0 As Boolean, ByVal R2Boolean1 As Boolean, ByVal R3TolPos As String, ByVal R3TolNeg As String, ByVal R3Setting0 As String, ByVal R3Setting1 As String, ByVal R3Text0 As String, ByVal R3Text1 As String, ByVal R3Boolean0 As Boolean, ByVal R3Boolean1 As Boolean, ByVal R4TolPos As String, ByVal R4TolNeg As String, ByVal R4Setting0 As String, ByVal R4Setting1 As String, ByVal R4Text0 As String, ByVal R4Text1 As String, ByVal R4Boolean0 As Boolean, ByVal R4Boolean1 As Boolean)
        Try
            OptRangeExternal4 = R1TolPos & vbTab & R1TolNeg & vbTab & R1Setting0 & vbTab & R1Setting1 & vbTab & R1Text0 & vbTab & R1Text1 & vbTab & ConvertToString(R1Boolean0) & vbTab & ConvertToString(R1Boolean1) & vbTab & R2TolPos & vbTab & R2TolNeg & vbTab & R2Setting0 & vbTab & R2Setting1 & vbTab & R2Text0 & vbTab & R2Text1 & vbTab & ConvertToString(R2Boolean0) & vbTab & ConvertToString(R2Boolean1) & vbTab & R3TolPos & vbTab & R3TolNeg & vbTab & R3Setting0 & vbTab & R3Setting1 & vbTab & R3Text0 & vbTab & R3Text1 & vbTab & ConvertToString(R3Boolean0) & vbTab & ConvertToString(R3Boolean1) & vbTab & R4TolPos & vbTab & R4TolNeg & vbTab & R4Setting0 & vbTab & R4Setting1 & vbTab & R4Text0 & vbTab & R4Text1 & vbTab & ConvertToString((R4Boolean0)) & vbTab & ConvertToString((R4Boolean1))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The Booleans are joined with &amp; directly, which VB converts to the text True or False,
    ''' the form the defaults use. Seven fields result, with the detail text at index 5.
    ''' </summary>
    Public Sub SetTestDefaults(ByVal fileopen As Boolean, ByVal sequence As Boolean, ByVal ShowSigPane As Boolean, ByVal AutoPrint As Boolean, ByVal AutoPDF As Boolean, ByVal TSDetail As String, ByVal ShowImagePane As Boolean)
        Try
            OptTest = fileopen & vbTab & sequence & vbTab & ShowSigPane & vbTab & AutoPrint & vbTab & AutoPDF & vbTab & TSDetail & vbTab & ShowImagePane
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes four fields. An empty port or address still occupies its slot, so the count stays at
    ''' External1Count.
    ''' </summary>
    Public Sub SetExternal1Defaults(ByVal sDeviceNumber As String, ByVal sPort As String, ByVal sConnection As String, ByVal sAddress As String)
        Try
            OptExternal1 = sDeviceNumber & vbTab & sPort & vbTab & sConnection & vbTab & sAddress
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field layout for the second external device.
    ''' </summary>
    Public Sub SetExternal2Defaults(ByVal sDeviceNumber As String, ByVal sPort As String, ByVal sConnection As String, ByVal sAddress As String)
        Try
            OptExternal2 = sDeviceNumber & vbTab & sPort & vbTab & sConnection & vbTab & sAddress
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field layout for the third external device.
    ''' </summary>
    Public Sub SetExternal3Defaults(ByVal sDeviceNumber As String, ByVal sPort As String, ByVal sConnection As String, ByVal sAddress As String)
        Try
            OptExternal3 = sDeviceNumber & vbTab & sPort & vbTab & sConnection & vbTab & sAddress
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same four-field layout for the fourth external device.
    ''' </summary>
    Public Sub SetExternal4Defaults(ByVal sDeviceNumber As String, ByVal sPort As String, ByVal sConnection As String, ByVal sAddress As String)
        Try
            OptExternal4 = sDeviceNumber & vbTab & sPort & vbTab & sConnection & vbTab & sAddress
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ten entries always produce ten fields, empty ones included, although LoadMRUFiles accepts a
    ''' list of any length.
    ''' </summary>
    Public Sub SetMRUFiles(ByVal f1 As String, ByVal f2 As String, ByVal f3 As String, ByVal f4 As String, ByVal f5 As String, ByVal f6 As String, ByVal f7 As String, ByVal f8 As String, ByVal f9 As String, ByVal f10 As String)
        Try
            MRUFiles = f1 & vbTab & f2 & vbTab & f3 & vbTab & f4 & vbTab & f5 & vbTab & f6 & vbTab & f7 & vbTab & f8 & vbTab & f9 & vbTab & f10
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes every option group to the Options section except Image. Image is written only by
    ''' SaveImageOptions and the recent file list only by SaveMRUFiles, so changes made through
    ''' SetImageDefaults or SetMRUFiles stay in memory until those methods run. Each key gets the
    ''' same name its Load routine reads.
    ''' </summary>
    Public Sub SaveOptions()
        Try

            ' General is written first, but the groups are independent keys, so their order has no
            ' effect on the values stored.
            SetRegKey("General", OptGeneral, "Options", Nothing)
            SetRegKey("Hardware", OptHardware, "Options", Nothing)
            SetRegKey("SwitchCard", OptSwitchCard, "Options", Nothing)
            SetRegKey("Color", OptColor, "Options", Nothing)
            SetRegKey("Scan", OptScan, "Options", Nothing)
            SetRegKey("Prober", OptProber, "Options", Nothing)
            SetRegKey("Tree", OptTree, "Options", Nothing)
            SetRegKey("Signature", OptSignature, "Options", Nothing)
            SetRegKey("Sequence", OptSequence, "Options", Nothing)
            SetRegKey("Component", OptComponent, "Options", Nothing)
            SetRegKey("Net", OptNet, "Options", Nothing)
            SetRegKey("Pin", OptPin, "Options", Nothing)
            SetRegKey("Range", OptRange, "Options", Nothing)
            SetRegKey("RangeImage", OptRangeImage, "Options", Nothing)
            SetRegKey("RangeTHP", OptRangeTHP, "Options", Nothing)
            SetRegKey("RangeExternal1", OptRangeExternal1, "Options", Nothing)
            SetRegKey("RangeExternal2", OptRangeExternal2, "Options", Nothing)
            SetRegKey("RangeExternal3", OptRangeExternal3, "Options", Nothing)
            SetRegKey("RangeExternal4", OptRangeExternal4, "Options", Nothing)
            SetRegKey("Test", OptTest, "Options", Nothing)
            SetRegKey("External1", OptExternal1, "Options", Nothing)
            SetRegKey("External2", OptExternal2, "Options", Nothing)
            SetRegKey("External3", OptExternal3, "Options", Nothing)
            SetRegKey("External4", OptExternal4, "Options", Nothing)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the empty section name, matching LoadMRUFiles.
    ''' </summary>
    Public Sub SaveMRUFiles()
        Try
            SetRegKey("MRUFiles", MRUFiles, "", Nothing)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The only method that writes the Image key.
    ''' </summary>
    Public Sub SaveImageOptions()
        Try
            SetRegKey("Image", OptImage, "Options", Nothing)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads every group from the registry, which discards any changes made in memory and not yet
    ''' saved. Any group whose count is still wrong after its loader's padding or reset is replaced
    ''' with its full default, and then everything except Image is saved. General comes first, so
    ''' the unit-dependent defaults below are built from the repaired unit.
    ''' </summary>
    Public Sub VerifyFixOptions()
        Try
            Dim Options() As String

            LoadOptGeneral()
            Options = Split(OptGeneral, vbTab)
            ' Catches a general string longer than GeneralCount, which LoadOptGeneral's padding
            ' loop leaves unchanged.
            If Options.Length <> GeneralCount Then OptGeneral = DefGeneral()

            LoadOptHardware()
            Options = Split(OptHardware, vbTab)
            ' Replacing the string here discards every stored hardware value, including the travel
            ' settings.
            If Options.Length <> HardwareCount Then OptHardware = DefHardware()

            LoadOptSwitchCard()
            Options = Split(OptSwitchCard, vbTab)
            ' The check uses SwitchCardCount, while the loader compares against the literal 32;
            ' the two must agree.
            If Options.Length <> SwitchCardCount Then OptSwitchCard = DefSwitchCard()

            LoadOptColor()
            Options = Split(OptColor, vbTab)
            If Options.Length <> ColorCount Then OptColor = DefColor()

            LoadOptScan()
            Options = Split(OptScan, vbTab)
            If Options.Length <> ScanCount Then OptScan = DefScan()

            LoadOptTree()
            Options = Split(OptTree, vbTab)
            If Options.Length <> TreeCount Then OptTree = DefTree()

            LoadOptSignature()
            Options = Split(OptSignature, vbTab)
            If Options.Length <> SignatureCount Then OptSignature = DefSignature()

            LoadOptProber()
            Options = Split(OptProber, vbTab)
            If Options.Length <> ProberCount Then OptProber = DefProber()

            LoadOptImage()
            Options = Split(OptImage, vbTab)
            ' Image is checked and repaired in memory here, but SaveOptions below does not write
            ' it.
            If Options.Length <> ImageCount Then OptImage = DefImage()


            LoadOptSequence()
            Options = Split(OptSequence, vbTab)
            ' As with General, a sequence string longer than 114 fields survives the load and is
            ' replaced here. GetSortWidth then uses the unit repaired above.
            If Options.Length <> SequenceCount Then OptSequence = DefSequence()

            LoadOptComponent()
            Options = Split(OptComponent, vbTab)
            ' A component string longer than 85 fields is replaced here, and the pin spacing is
            ' recomputed from the current unit.
            If Options.Length <> ComponentCount Then OptComponent = DefComponent()

            LoadOptNet()
            Options = Split(OptNet, vbTab)
            If Options.Length <> NetCount Then OptNet = DefNet()

            LoadOptPin()
            Options = Split(OptPin, vbTab)
            If Options.Length <> PinCount Then OptPin = DefPin()

            LoadOptRange()
            Options = Split(OptRange, vbTab)
            ' Reached only if LoadOptRange left a wrong count, since that loader already resets on
            ' mismatch.
            If Options.Length <> RangeCount Then OptRange = DefRange()

            LoadOptRangeImage()
            Options = Split(OptRangeImage, vbTab)
            If Options.Length <> RangeCountImage Then OptRangeImage = DefRangeImage()

            LoadOptRangeTHP()
            Options = Split(OptRangeTHP, vbTab)
            ' Compares the THP group with RangeCountTHP, the same constant its loader uses.
            If Options.Length <> RangeCountTHP Then OptRangeTHP = DefRangeTHP()

            LoadOptRangeExternal1()
            Options = Split(OptRangeExternal1, vbTab)
            ' Uses RangeCountExternal1, which the loader expresses as the literal 32.
            If Options.Length <> RangeCountExternal1 Then OptRangeExternal1 = DefRangeExternal1()

            LoadOptRangeExternal2()
            Options = Split(OptRangeExternal2, vbTab)
            If Options.Length <> RangeCountExternal2 Then OptRangeExternal2 = DefRangeExternal2()

            LoadOptRangeExternal3()
            Options = Split(OptRangeExternal3, vbTab)
            If Options.Length <> RangeCountExternal3 Then OptRangeExternal3 = DefRangeExternal3()
            LoadOptRangeExternal4()
            Options = Split(OptRangeExternal4, vbTab)
            If Options.Length <> RangeCountExternal4 Then OptRangeExternal4 = DefRangeExternal4()

            LoadOptTest()
            Options = Split(OptTest, vbTab)
            If Options.Length <> TestCount Then OptTest = DefTest()

            LoadOptExternal1()
            Options = Split(OptExternal1, vbTab)
            If Options.Length <> External1Count Then OptExternal1 = DefExternal1()

            LoadOptExternal2()
            Options = Split(OptExternal2, vbTab)
            If Options.Length <> External2Count Then OptExternal2 = DefExternal2()

            LoadOptExternal3()
            Options = Split(OptExternal3, vbTab)
            If Options.Length <> External3Count Then OptExternal3 = DefExternal3()

            LoadOptExternal4()
            Options = Split(OptExternal4, vbTab)
            If Options.Length <> External4Count Then OptExternal4 = DefExternal4()


            ' Saves the repaired groups so the next start reads strings with the expected counts.
            ' The recent file list and the Image group are not part of this save.
            SaveOptions()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
