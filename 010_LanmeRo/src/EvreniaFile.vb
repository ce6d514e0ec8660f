Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Friend Class EvreniaFile
    ''' <summary>
    ''' Stores the settings and working state for importing one panel file and exporting it to a
    ''' test system, as private fields behind public properties that the rest of the importer reads
    ''' and writes. Most properties share one pattern: a getter or setter that only copies a field,
    ''' wrapped in an On Error handler that reports any failure through DisplayError instead of
    ''' raising it. The collection-valued properties (top and bottom nets, panel holes, panel
    ''' fiducials, board types) create an empty instance the first time they are read, so readers
    ''' always get a usable object. The class also declares registry constants and the advapi32
    ''' registry functions, plus counters, order numbers and range fields that hold state for the
    ''' import and export.
    ''' </summary>
    Public Const NumberOfColumnInBoard As Integer = 22
    Public Const NumberOfColumnInSequence As Integer = 92
    Public Const NumberOfColumnInComponent As Integer = 39
    Public Const NumberOfColumnInPin As Integer = 30
    Public Const NumberOfColumnInRange As Integer = 64
    ''' <summary>
    ''' These public arrays hold nothing until assigned, and UBound on an unassigned array throws.
    ''' They are separate from the private mvarExcludeNets and mvarIncludeOnlyNets arrays below, so
    ''' assigning one set does not change the other.
    ''' </summary>
    Public ExcludeNets() As String
    Public IncludeOnlyNets() As String
    Public RefDesPrefixes() As String
    Public RefDesPrefixOrder() As String
    ''' <summary>
    ''' Both pin references start as Nothing and have no property in this class.
    ''' </summary>
    Dim pNodePinTop As EvreniaPin
    Dim pNodePinBottom As EvreniaPin
    Dim mvarFilePath As String
    Dim mvarTwoHeadedProber As Boolean
    Dim mvarTwoPinProber As Boolean
    Dim mvarCommonLead As Boolean
    Dim mvarCommonNet As String
    Dim mvarCommonNodeTop As String
    Dim mvarCommonNodeBottom As String
    Dim mvarPinToPin As Boolean
    Dim mvarPinToGround As Boolean
    ''' <summary>
    ''' The record and feature counters are plain Integers that start at zero, and no property here
    ''' exposes or changes them.
    ''' </summary>
    Dim mvarBoardRecordCount As Integer
    Dim mvarComponentRecordCount As Integer
    Dim mvarPinRecordCount As Integer
    Dim mvarTestPointRecordCount As Integer
    Dim mvarFiducialRecordCount As Integer
    Dim mvarProbeRecordCount As Integer
    Dim mvarTotalFeatures As Integer
    Dim mvarBottomSideFeatureCount As Integer
    Dim mvarTopSideFeatureCount As Integer
    Dim mvarBothSideFeatureCount As Integer
    Dim mvarAlignPin1 As String
    Dim mvarAlignPin2 As String
    Dim mvarPreScanResultsFilePath As String
    Dim mvarScanResultsFilePath As String
    ''' <summary>
    ''' An enum field starts at its zero-valued member until it is assigned.
    ''' </summary>
    Dim mvarFileOutputType As OutputTypes
    Dim mvarViaRecordCount As Integer
    Dim mvarExportRecordID As String
    Dim mvarExportTopSide As Boolean
    Dim mvarExportBottomSide As Boolean
    Dim mvarExportBoardType As String
    Dim mvarExportBoardRefDes As String
    ''' <summary>
    ''' Short fields hold values from -32768 to 32767, and any conversion outside that range fails
    ''' at the point of assignment.
    ''' </summary>
    Dim mvarExportSide As Short
    Dim mvarExportOneNode As Short
    Dim mvarExportSlotBottom As Short
    Dim mvarExportTopAlign1Pin As String
    Dim mvarExportTopAlign1X As Double
    Dim mvarExportTopAlign1Y As Double
    Dim mvarExportTopAlign2RefDes As String
    Dim mvarExportTopAlign2Pin As String
    Dim mvarExportTopAlign2X As Double
    Dim mvarExportTopAlign2Y As Double
    Dim mvarExportTopAlignZPin As String
    Dim mvarExportTopAlignZX As Double
    Dim mvarExportTopAlignZY As Double
    Dim mvarExportBottomAlignZPin As String
    Dim mvarExportBottomAlignZX As Double
    Dim mvarExportBottomAlignZY As Double
    Dim mvarExportBottomAlign1RefDes As String
    Dim mvarExportBottomAlign1Pin As String
    Dim mvarExportBottomAlign1X As Double
    Dim mvarExportBottomAlign1Y As Double
    Dim mvarExportBottomAlign2RefDes As String
    Dim mvarExportBottomAlign2Pin As String
    Dim mvarExportBottomAlign2X As Double
    Dim mvarExportBottomAlign2Y As Double
    Dim mvarExportNetPriority As Short
    Dim mvarExportOptomizeMethod As Short
    Dim mvarExportBoardNumber As Short
    Dim mvarExportViasAsComponents As Boolean
    Dim mvarExportTestpointsAsComponents As Boolean
    Dim mvarExportExcludedComponents As Boolean
    Dim mvarExportIncludedComponentNets As Boolean
    Dim mvarExportExcludedNets As Boolean
    Dim mvarExportPins As Boolean
    Dim mvarExportVias As Boolean
    Dim mvarExportTestPoints As Boolean
    Dim mvarExportProbes As Boolean
    Dim mvarExportRefDesPrefixOrder As Boolean
    Dim mvarPanelSizeX As Double
    Dim mvarPanelSizeY As Double
    Dim mvarBoards As Boards
    ''' <summary>
    ''' These private arrays are distinct from the public ExcludeNets and IncludeOnlyNets fields,
    ''' even though they share the same base names.
    ''' </summary>
    Dim mvarIncludeOnlyNets() As String
    Dim mvarExcludeNets() As String
    Dim mvarUnitOfMeasure As String
    Dim mvarSourceFile As String
    Dim mvarPanelName As String
    Dim mvarExportSlotTop As Short
    Dim mvarBoardTypes As BoardTypes
    Dim mvarPanelFiducials As PanelFiducials
    Dim mvarPanelHoles As PanelHoles
    Dim mvarExportBoardPath As String
    Dim mvarExportCADPath As String
    Dim mvarProcessed As Boolean
    Dim mvarExportSystemName As String
    Dim mvarExportBoardName As String
    Dim mvarExportRevision As String
    Dim mvarCCFile As String
    Dim mvarExportBoardSpacers As Short
    Dim mvarExportBoardCurrentPath As String
    ''' <summary>
    ''' The board unit of measure is a separate field from mvarUnitOfMeasure, so setting the
    ''' UnitOfMeasure property leaves it unchanged.
    ''' </summary>
    Dim m_BoardUnitOfMeasure As String
    Dim m_TopNetOrderNumber As Integer
    Dim m_BottomNetOrderNumber As Integer
    Dim m_PinOrderNumber As Integer
    ''' <summary>
    ''' These flags start False. The alignment coordinate setters write only their own field, so
    ''' setting an X or Y value leaves these flags as they were.
    ''' </summary>
    Dim m_TopAlign1Set As Boolean
    Dim m_TopAlign2Set As Boolean
    Dim m_BottomAlign1Set As Boolean
    Dim m_BottomAlign2Set As Boolean
    Dim mvarTopNets As TopNets
    Dim mvarBottomNets As BottomNets
    ''' <summary>
    ''' Each of the four ranges has the same five fields: enabled, name, voltage, resistance and
    ''' frequency. Supporting another range means adding five more fields, because they are not
    ''' grouped into an array.
    ''' </summary>
    Dim gbRange1Enabled As Boolean
    Dim gsRange1Name As String
    Dim glRange1Voltage As Integer
    Dim glRange1Resistance As Integer
    Dim glRange1Frequency As Integer
    Dim gbRange2Enabled As Boolean
    Dim gsRange2Name As String
    Dim glRange2Voltage As Integer
    Dim glRange2Resistance As Integer
    Dim glRange2Frequency As Integer
    Dim gbRange3Enabled As Boolean
    Dim gsRange3Name As String
    Dim glRange3Voltage As Integer
    Dim glRange3Resistance As Integer
    Dim glRange3Frequency As Integer
    Dim gbRange4Enabled As Boolean
    Dim gsRange4Name As String
    Dim glRange4Voltage As Integer
    Dim glRange4Resistance As Integer
    Dim glRange4Frequency As Integer
    ''' <summary>
    ''' As Integer literals these hex values are negative. For example, &amp;H80000000 is
    ''' -2147483648, which matches the 32-bit predefined root key handle passed to RegOpenKeyEx.
    ''' </summary>
    Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Const HKEY_CURRENT_USER As Integer = &H80000001
    Const HKEY_USERS As Integer = &H80000003
    ''' <summary>
    ''' The registry functions return zero on success, so a caller compares each return value with
    ''' this constant.
    ''' </summary>
    Const ERROR_SUCCESS As Short = 0
    ''' <summary>
    ''' The access-right constants are bit flags that are combined with Or to build the samDesired
    ''' argument of RegOpenKeyEx.
    ''' </summary>
    Const SYNCHRONIZE As Integer = &H100000
    Const STANDARD_RIGHTS_READ As Integer = &H20000
    Const STANDARD_RIGHTS_WRITE As Integer = &H20000
    Const STANDARD_RIGHTS_EXECUTE As Integer = &H20000
    Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Const STANDARD_RIGHTS_ALL As Integer = &H1F0000
    Const KEY_QUERY_VALUE As Short = &H1
    Const KEY_SET_VALUE As Short = &H2
    Const KEY_CREATE_SUB_KEY As Short = &H4
    Const KEY_ENUMERATE_SUB_KEYS As Short = &H8
    Const KEY_NOTIFY As Short = &H10
    Const KEY_CREATE_LINK As Short = &H20
    Const KEY_READ As Boolean = True
    ''' <summary>
    ''' These are the type codes that RegQueryValueEx reports through lpType, telling the caller how
    ''' to read the returned data.
    ''' </summary>
    Const REG_DWORD As Short = 4
    Const REG_BINARY As Short = 3
    Const REG_SZ As Short = 1
    ''' <summary>
    ''' This is the ANSI form of the call. On success phkResult receives an open key handle, which
    ''' has to be released with RegCloseKey once the queries are done.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    ''' <summary>
    ''' lpData has to be a string already sized as a buffer, with lpcbData set to its length in
    ''' bytes. On return lpcbData holds the number of bytes written, which for REG_SZ includes the
    ''' terminating null.
    ''' </summary>
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    ''' <summary>
    ''' This property has no error handler, so any failure goes straight to the caller rather than
    ''' to DisplayError.
    ''' </summary>
    Public Property ExportBoardCurrentPath() As String
        Get
            ExportBoardCurrentPath = mvarExportBoardCurrentPath
        End Get
        Set(ByVal Value As String)
            mvarExportBoardCurrentPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Like ExportBoardCurrentPath, this property has no error handler and stores the value as
    ''' given.
    ''' </summary>
    Public Property NetNodeLimit() As Integer
        Get
            NetNodeLimit = mvarNetNodeLimit
        End Get
        Set(ByVal Value As Integer)
            mvarNetNodeLimit = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the handler pattern used by most properties. Exit Property keeps a successful call
    ''' from falling into ErrHandler; without it, every call would show an error. If the handler
    ''' runs in a getter, the return value is never assigned, so the caller gets the type's default,
    ''' here 0.
    ''' </summary>
    Public Property ExportBoardSpacers() As Short
        Get
            ' The handler applies only to this accessor, so a failure in Get reports the Get
            ' message and leaves the field unchanged.
            On Error GoTo ErrHandler
            ExportBoardSpacers = mvarExportBoardSpacers
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Board Spacers")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ErrHandler
            mvarExportBoardSpacers = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Board Spacers")
        End Set
    End Property
    ''' <summary>
    ''' The string is stored and returned as given, with no check that the path exists. It is
    ''' Nothing until set.
    ''' </summary>
    Public Property CCFile() As String
        Get
            On Error GoTo ErrHandler
            CCFile = mvarCCFile
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get F2B File")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarCCFile = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let F2B File")
        End Set
    End Property
    ''' <summary>
    ''' The revision text is copied without trimming or validation.
    ''' </summary>
    Public Property ExportRevision() As String
        Get
            On Error GoTo ErrHandler
            ExportRevision = mvarExportRevision
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Revision")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportRevision = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Revision")
        End Set
    End Property
    Public Property ExportBoardName() As String
        Get
            On Error GoTo ErrHandler
            ExportBoardName = mvarExportBoardName
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Board Name")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBoardName = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Board Name")
        End Set
    End Property
    Public Property ExportSystemName() As String
        Get
            On Error GoTo ErrHandler
            ExportSystemName = mvarExportSystemName
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export System Name")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportSystemName = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export System Name")
        End Set
    End Property
    ''' <summary>
    ''' This getter creates the collection on first read, so callers can add to BottomNets without
    ''' creating it first. If the setter stores Nothing, the next read creates a new empty instance
    ''' and the earlier contents are gone.
    ''' </summary>
    Public Property BottomNets() As BottomNets
        Get
            On Error GoTo ErrHandler
            ' The test makes later reads return the same instance, so additions made through one
            ' reference are seen through every other one.
            If mvarBottomNets Is Nothing Then
                mvarBottomNets = New BottomNets
            End If
            BottomNets = mvarBottomNets
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Bottom Nets")
        End Get
        Set(ByVal Value As BottomNets)
            On Error GoTo ErrHandler
            mvarBottomNets = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Set Bottom Nets")
        End Set
    End Property
    ''' <summary>
    ''' Works the same way as BottomNets. The top and bottom collections are separate objects, so
    ''' clearing one leaves the other unchanged.
    ''' </summary>
    Public Property TopNets() As TopNets
        Get
            On Error GoTo ErrHandler
            If mvarTopNets Is Nothing Then
                mvarTopNets = New TopNets
            End If
            TopNets = mvarTopNets
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Top Nets")
        End Get
        Set(ByVal Value As TopNets)
            On Error GoTo ErrHandler
            mvarTopNets = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Set Top Nets")
        End Set
    End Property
    ''' <summary>
    ''' This is a plain Boolean flag that starts False. The class only stores it and never sets it
    ''' on its own.
    ''' </summary>
    Public Property Processed() As Boolean
        Get
            On Error GoTo ErrHandler
            Processed = mvarProcessed
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Processed")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarProcessed = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Processed")
        End Set
    End Property
    ''' <summary>
    ''' The export board path is stored without checking that the folder exists, and it is separate
    ''' from ExportBoardCurrentPath.
    ''' </summary>
    Public Property ExportBoardPath() As String
        Get
            On Error GoTo ErrHandler
            ExportBoardPath = mvarExportBoardPath
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Board Path")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBoardPath = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Board Path")
        End Set
    End Property
    ''' <summary>
    ''' The CAD export path is stored verbatim, so any trailing separator or relative form is kept
    ''' exactly as the caller gave it.
    ''' </summary>
    Public Property ExportCADPath() As String
        Get
            On Error GoTo ErrHandler
            ExportCADPath = mvarExportCADPath
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export CAD Path")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportCADPath = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export CAD Path")
        End Set
    End Property
    ''' <summary>
    ''' Created on first read like the net collections. Assigning Nothing and then reading again
    ''' returns a new empty PanelHoles.
    ''' </summary>
    Public Property PanelHoles() As PanelHoles
        Get
            On Error GoTo ErrHandler
            If mvarPanelHoles Is Nothing Then
                mvarPanelHoles = New PanelHoles
            End If
            PanelHoles = mvarPanelHoles
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Panel Holes")
        End Get
        Set(ByVal Value As PanelHoles)
            On Error GoTo ErrHandler
            mvarPanelHoles = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Set Panel Holes")
        End Set
    End Property
    ''' <summary>
    ''' Lazily created in the same way, so reading PanelFiducials never returns Nothing unless the
    ''' constructor itself fails.
    ''' </summary>
    Public Property PanelFiducials() As PanelFiducials
        Get
            On Error GoTo ErrHandler
            If mvarPanelFiducials Is Nothing Then
                mvarPanelFiducials = New PanelFiducials
            End If
            PanelFiducials = mvarPanelFiducials
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Panel Fiducials")
        End Get
        Set(ByVal Value As PanelFiducials)
            On Error GoTo ErrHandler
            mvarPanelFiducials = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Set Panel Fiducials")
        End Set
    End Property
    ''' <summary>
    ''' If creating BoardTypes fails, the handler reports it and the getter returns Nothing. That is
    ''' the only way these lazy getters can hand back an empty reference.
    ''' </summary>
    Public Property BoardTypes() As BoardTypes
        Get
            On Error GoTo ErrHandler
            If mvarBoardTypes Is Nothing Then
                mvarBoardTypes = New BoardTypes
            End If
            BoardTypes = mvarBoardTypes
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Board Types")
        End Get
        Set(ByVal Value As BoardTypes)
            On Error GoTo ErrHandler
            mvarBoardTypes = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Set Board Types")
        End Set
    End Property
    ''' <summary>
    ''' Because the backing field is a Short, passing 40000 from an Integer fails in the conversion
    ''' at the call site before this setter runs, so the failure reaches the caller and not
    ''' DisplayError.
    ''' </summary>
    Public Property ExportSlotTop() As Short
        Get
            On Error GoTo ErrHandler
            ExportSlotTop = mvarExportSlotTop
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Slot Top")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ErrHandler
            mvarExportSlotTop = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Slot Top")
        End Set
    End Property
    ''' <summary>
    ''' The panel name is stored as given, and an empty string is accepted.
    ''' </summary>
    Public Property PanelName() As String
        Get
            On Error GoTo ErrHandler
            PanelName = mvarPanelName
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Panel Name")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarPanelName = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Panel Name")
        End Set
    End Property
    ''' <summary>
    ''' The source file path is stored only. Nothing in this class opens or reads it.
    ''' </summary>
    Public Property SourceFile() As String
        Get
            On Error GoTo ErrHandler
            SourceFile = mvarSourceFile
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Source File")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarSourceFile = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Source File")
        End Set
    End Property
    ''' <summary>
    ''' The unit text is stored without normalisation, so values that differ only in case are kept
    ''' as different strings.
    ''' </summary>
    Public Property UnitOfMeasure() As String
        Get
            On Error GoTo ErrHandler
            UnitOfMeasure = mvarUnitOfMeasure
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Unit Of Measure")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarUnitOfMeasure = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Unit Of Measure")
        End Set
    End Property
    ''' <summary>
    ''' The size is stored without a range check, so zero or a negative height is kept. Its default
    ''' is 0.
    ''' </summary>
    Public Property PanelSizeY() As Double
        Get
            On Error GoTo ErrHandler
            PanelSizeY = mvarPanelSizeY
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Panel Size Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarPanelSizeY = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Panel Size Y")
        End Set
    End Property
    ''' <summary>
    ''' Like PanelSizeY, this takes any Double, including zero and negative values.
    ''' </summary>
    Public Property PanelSizeX() As Double
        Get
            On Error GoTo ErrHandler
            PanelSizeX = mvarPanelSizeX
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Panel Size X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarPanelSizeX = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Panel Size X")
        End Set
    End Property
    ''' <summary>
    ''' The board number is a Short, so it has the same conversion limit as the slot properties:
    ''' values outside -32768 to 32767 fail before the setter runs.
    ''' </summary>
    Public Property ExportBoardNumber() As Short
        Get
            On Error GoTo ErrHandler
            ExportBoardNumber = mvarExportBoardNumber
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Board Number")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ErrHandler
            mvarExportBoardNumber = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Board Number")
        End Set
    End Property
    ''' <summary>
    ''' Each export flag stands alone, and no setter here clears or forces another. For example,
    ''' setting ExportViasAsComponents True leaves ExportVias False if that is how it was.
    ''' </summary>
    Public Property ExportViasAsComponents() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportViasAsComponents = mvarExportViasAsComponents
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Vias as components")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportViasAsComponents = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Vias as components")
        End Set
    End Property
    ''' <summary>
    ''' This option is independent of ExportTestPoints; the class does not tie the two together.
    ''' </summary>
    Public Property ExportTestpointsAsComponents() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportTestpointsAsComponents = mvarExportTestpointsAsComponents
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Testpoints as components")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportTestpointsAsComponents = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Testpoints as components")
        End Set
    End Property
    ''' <summary>
    ''' This flag starts False and is stored exactly as given.
    ''' </summary>
    Public Property ExportExcludedComponents() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportExcludedComponents = mvarExportExcludedComponents
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Excluded components")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportExcludedComponents = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Excluded components")
        End Set
    End Property
    ''' <summary>
    ''' This flag is separate from the IncludeOnlyNets array; setting it does not fill or clear the
    ''' list.
    ''' </summary>
    Public Property ExportIncludedComponentNets() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportIncludedComponentNets = mvarExportIncludedComponentNets
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Included Component Nets")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportIncludedComponentNets = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Included Component Nets")
        End Set
    End Property
    ''' <summary>
    ''' Setting this flag leaves the ExcludeNets arrays unchanged.
    ''' </summary>
    Public Property ExportExcludedNets() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportExcludedNets = mvarExportExcludedNets
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Excluded Nets")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportExcludedNets = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Excluded Nets")
        End Set
    End Property
    ''' <summary>
    ''' The pin, via, test point and probe flags all start False, so they must be set before
    ''' anything is selected for export.
    ''' </summary>
    Public Property ExportPins() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportPins = mvarExportPins
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Pins")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportPins = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Pins")
        End Set
    End Property
    Public Property ExportVias() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportVias = mvarExportVias
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Vias")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportVias = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Vias")
        End Set
    End Property
    Public Property ExportTestPoints() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportTestPoints = mvarExportTestPoints
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export TestPoints")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportTestPoints = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export TestPoints")
        End Set
    End Property
    ''' <summary>
    ''' This flag is independent of TwoHeadedProber and TwoPinProber, which have no properties in
    ''' this class.
    ''' </summary>
    Public Property ExportProbes() As Boolean
        Get
            On Error GoTo ErrHandler
            ExportProbes = mvarExportProbes
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Probes")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ErrHandler
            mvarExportProbes = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Probes")
        End Set
    End Property
    ''' <summary>
    ''' The method is stored as a bare Short code. No value range is checked here, so any Short is
    ''' accepted.
    ''' </summary>
    Public Property ExportOptomizeMethod() As Short
        Get
            On Error GoTo ErrHandler
            ExportOptomizeMethod = mvarExportOptomizeMethod
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Optimize Method")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ErrHandler
            mvarExportOptomizeMethod = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Optimize Method")
        End Set
    End Property
    ''' <summary>
    ''' The priority is an unchecked Short code, defaulting to 0 when it is never set.
    ''' </summary>
    Public Property ExportNetPriority() As Short
        Get
            On Error GoTo ErrHandler
            ExportNetPriority = mvarExportNetPriority
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Net Priority")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ErrHandler
            mvarExportNetPriority = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Net Priority")
        End Set
    End Property
    ''' <summary>
    ''' Alignment coordinates are set one field at a time, so a caller that sets only X leaves Y at
    ''' its earlier value, which is 0 if it was never set.
    ''' </summary>
    Public Property ExportBottomAlign2Y() As Double
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign2Y = mvarExportBottomAlign2Y
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 2 Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportBottomAlign2Y = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 2 Y")
        End Set
    End Property
    ''' <summary>
    ''' Writes only the X field; the RefDes, Pin and the matching alignment-set flag are left
    ''' unchanged.
    ''' </summary>
    Public Property ExportBottomAlign2X() As Double
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign2X = mvarExportBottomAlign2X
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 2 X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportBottomAlign2X = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 2 X")
        End Set
    End Property
    ''' <summary>
    ''' The pin identifier is kept as a string, so pin names that are not numbers are accepted.
    ''' </summary>
    Public Property ExportBottomAlign2Pin() As String
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign2Pin = mvarExportBottomAlign2Pin
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 2 Pin")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBottomAlign2Pin = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 2 Pin")
        End Set
    End Property
    ''' <summary>
    ''' The reference designator text is stored verbatim. It is not looked up against any component
    ''' collection when set.
    ''' </summary>
    Public Property ExportBottomAlign2RefDes() As String
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign2RefDes = mvarExportBottomAlign2RefDes
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 2 Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBottomAlign2RefDes = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 2 Ref Des")
        End Set
    End Property
    ''' <summary>
    ''' Each bottom alignment point's X and Y are stored as separate Doubles, with no check that
    ''' they fall inside PanelSizeX and PanelSizeY.
    ''' </summary>
    Public Property ExportBottomAlign1Y() As Double
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign1Y = mvarExportBottomAlign1Y
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 1 Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportBottomAlign1Y = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 1 Y")
        End Set
    End Property
    Public Property ExportBottomAlign1X() As Double
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign1X = mvarExportBottomAlign1X
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 1 X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportBottomAlign1X = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 1 X")
        End Set
    End Property
    ''' <summary>
    ''' Like the other alignment pin fields, this stays Nothing until it is set.
    ''' </summary>
    Public Property ExportBottomAlign1Pin() As String
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign1Pin = mvarExportBottomAlign1Pin
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 1 Pin")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBottomAlign1Pin = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 1 Pin")
        End Set
    End Property
    ''' <summary>
    ''' Setting a RefDes does not fill in the point's coordinates or pin; each field has to be set
    ''' on its own.
    ''' </summary>
    Public Property ExportBottomAlign1RefDes() As String
        Get
            On Error GoTo ErrHandler
            ExportBottomAlign1RefDes = mvarExportBottomAlign1RefDes
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align 1 Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrHandler
            mvarExportBottomAlign1RefDes = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align 1 Ref Des")
        End Set
    End Property
    ''' <summary>
    ''' This works the same way as the bottom alignment properties but writes the top-side fields,
    ''' which are separate storage.
    ''' </summary>
    Public Property ExportTopAlign2Y() As Double
        Get
            On Error GoTo ErrHandler
            ExportTopAlign2Y = mvarExportTopAlign2Y
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Top Align 2 Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportTopAlign2Y = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Top Align 2 Y")
        End Set
    End Property
    ''' <summary>
    ''' Only the X field for the second top alignment point is written here. It starts at 0 until
    ''' set, and the matching set flag is not touched.
    ''' </summary>
    Public Property ExportTopAlign2X() As Double
        Get
            On Error GoTo ErrHandler
            ExportTopAlign2X = mvarExportTopAlign2X
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Get Export Top Align 2 X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ErrHandler
            mvarExportTopAlign2X = Value
            Exit Property
ErrHandler:
            Call DisplayError("LanmeRo", "Evrenia File Let Export Top Align 2 X")
        End Set
    End Property
End Class
