Imports HWVDBDatabase

Partial Friend Class EvreniaFile

#Region "EvreniaFile Declarations"

    ''' <summary>
    ''' Declared as Object, but in this file it is written only by the ListBox-typed ResultsObject
    ''' setter, so it holds a ListBox or Nothing, and the getter converts it back to ListBox.
    ''' </summary>
    Private mvarResultsObject As Object

    ''' <summary>
    ''' Like the other RefDes Object fields, this one is written here only through a String setter,
    ''' so it holds a String or Nothing.
    ''' </summary>
    Private mvarExportTopAlign1RefDes As Object

    ''' <summary>
    ''' The Z point for the top side keeps the same four pieces as point 1: a RefDes, a pin, and X
    ''' and Y.
    ''' </summary>
    Private mvarExportTopAlignZRefDes As Object

    ''' <summary>
    ''' The bottom side has only a Z point. No bottom point 1 or 2 fields exist here.
    ''' </summary>
    Private mvarExportBottomAlignZRefDes As Object

#End Region

#Region "EvreniaFile Managers"

    ''' <summary>
    ''' The getter sets its return value by assigning to the property name. Exit Property then
    ''' leaves before the ERROR_HANDLER label; without it, every successful call would fall through
    ''' into DisplayError. Every accessor below uses the same layout.
    ''' </summary>
    Public Property ExportTopAlign2Pin() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign2Pin = mvarExportTopAlign2Pin
            Exit Property

' Reached only after a runtime error. The getter then ends with its return value never assigned,
' so a failed read returns Nothing for this String and the caller gets no exception.
ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 2 Pin")
        End Get
        Set(ByVal Value As String)
            ' In a setter, On Error covers only the store. If the store fails, the field keeps its
            ' previous value and the caller sees only the DisplayError report.
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign2Pin = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align 2 Pin")
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from ExportTopAlign2Pin. Nothing here links the two, so updating one
    ''' leaves the other as it was.
    ''' </summary>
    Public Property ExportTopAlign2RefDes() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign2RefDes = mvarExportTopAlign2RefDes
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 2 Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign2RefDes = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align 2 Ref Des")
        End Set
    End Property

    ''' <summary>
    ''' A Double, so fractional coordinates keep their full precision. If the read fails, the getter
    ''' returns 0.0, the same as an unset value.
    ''' </summary>
    Public Property ExportTopAlign1Y() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign1Y = mvarExportTopAlign1Y
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 1 Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign1Y = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align 1 Y")
        End Set
    End Property

    ''' <summary>
    ''' Set independently of ExportTopAlign1Y. A caller that changes the point must assign both X
    ''' and Y, or the old Y remains.
    ''' </summary>
    Public Property ExportTopAlign1X() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign1X = mvarExportTopAlign1X
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 1 X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign1X = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align 1 X")
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever was last stored; the class applies no offset or unit change, so 12.5
    ''' written reads back as 12.5.
    ''' </summary>
    Public Property ExportTopAlignZY() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlignZY = mvarExportTopAlignZY
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align Z Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlignZY = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align Z Y")
        End Set
    End Property

    ''' <summary>
    ''' Pairs with ExportTopAlignZY. Both default to 0.0, so a point that was never set reads as the
    ''' origin.
    ''' </summary>
    Public Property ExportTopAlignZX() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlignZX = mvarExportTopAlignZX
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align Z X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlignZX = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align Z X")
        End Set
    End Property

    ''' <summary>
    ''' Bottom-side Z coordinate, stored as given. Its top-side counterpart lives in a separate
    ''' field and is unaffected by this one.
    ''' </summary>
    Public Property ExportBottomAlignZY() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportBottomAlignZY = mvarExportBottomAlignZY
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align Z Y")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportBottomAlignZY = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align Z Y")
        End Set
    End Property

    ''' <summary>
    ''' Like its Y partner, this starts at 0.0 and is only replaced when a caller assigns it.
    ''' </summary>
    Public Property ExportBottomAlignZX() As Double
        Get
            On Error GoTo ERROR_HANDLER
            ExportBottomAlignZX = mvarExportBottomAlignZX
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align Z X")
        End Get
        Set(ByVal Value As Double)
            On Error GoTo ERROR_HANDLER
            mvarExportBottomAlignZX = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align Z X")
        End Set
    End Property

    ''' <summary>
    ''' The pin text is stored verbatim. Case and surrounding spaces are kept, so "1" and " 1" are
    ''' different values.
    ''' </summary>
    Public Property ExportTopAlign1Pin() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign1Pin = mvarExportTopAlign1Pin
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 1 Pin")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign1Pin = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align 1 Pin")
        End Set
    End Property

    ''' <summary>
    ''' Independent of ExportTopAlignZRefDes. Either may be set without the other.
    ''' </summary>
    Public Property ExportTopAlignZPin() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlignZPin = mvarExportTopAlignZPin
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align Z Pin")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlignZPin = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Top Align Z Pin")
        End Set
    End Property

    ''' <summary>
    ''' Stored verbatim, like the top-side pins. Nothing here compares it with the top-side Z pin.
    ''' </summary>
    Public Property ExportBottomAlignZPin() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportBottomAlignZPin = mvarExportBottomAlignZPin
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align Z Pin")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportBottomAlignZPin = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Bottom Align Z Pin")
        End Set
    End Property

    ''' <summary>
    ''' Exposed as String over an Object field. The getter converts the stored value to String, and
    ''' because the only setter here takes a String, the read returns the same text that was
    ''' written, or Nothing.
    ''' </summary>
    Public Property ExportTopAlign1RefDes() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlign1RefDes = mvarExportTopAlign1RefDes
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align 1 Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlign1RefDes = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Set Export Top Align 1 Ref Des")
        End Set
    End Property

    ''' <summary>
    ''' Same Object-backed String pattern as ExportTopAlign1RefDes. A failed read returns Nothing.
    ''' </summary>
    Public Property ExportTopAlignZRefDes() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopAlignZRefDes = mvarExportTopAlignZRefDes
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Align Z Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopAlignZRefDes = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Set Export Top Align Z Ref Des")
        End Set
    End Property

    ''' <summary>
    ''' Same Object-backed String pattern for the bottom-side Z point.
    ''' </summary>
    Public Property ExportBottomAlignZRefDes() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportBottomAlignZRefDes = mvarExportBottomAlignZRefDes
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Bottom Align Z Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportBottomAlignZRefDes = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Set Export Bottom Align Z Ref Des")
        End Set
    End Property

    ''' <summary>
    ''' A Short that starts at 0. The class gives no meaning to particular numbers, so callers
    ''' decide which values are valid.
    ''' </summary>
    Public Property ExportSlotBottom() As Short
        Get
            On Error GoTo ERROR_HANDLER
            ExportSlotBottom = mvarExportSlotBottom
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Slot Bottom")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ERROR_HANDLER
            mvarExportSlotBottom = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Slot Bottom")
        End Set
    End Property

    ''' <summary>
    ''' A Short side code, separate from the Boolean ExportTopSide and ExportBottomSide flags.
    ''' Nothing keeps these settings consistent with one another.
    ''' </summary>
    Public Property ExportSide() As Short
        Get
            On Error GoTo ERROR_HANDLER
            ExportSide = mvarExportSide
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Side")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ERROR_HANDLER
            mvarExportSide = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Side")
        End Set
    End Property

    ''' <summary>
    ''' A Short that starts at 0 and is stored without a range check beyond what the Short type
    ''' allows.
    ''' </summary>
    Public Property ExportOneNode() As Short
        Get
            On Error GoTo ERROR_HANDLER
            ExportOneNode = mvarExportOneNode
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export One Node")
        End Get
        Set(ByVal Value As Short)
            On Error GoTo ERROR_HANDLER
            mvarExportOneNode = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export One Node")
        End Set
    End Property

    ''' <summary>
    ''' Text stored as given; Nothing until set.
    ''' </summary>
    Public Property ExportBoardRefDes() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportBoardRefDes = mvarExportBoardRefDes
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Board Ref Des")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportBoardRefDes = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Board Ref Des")
        End Set
    End Property

    ''' <summary>
    ''' Board type text is not checked against any list here; any string, including Nothing, is
    ''' accepted.
    ''' </summary>
    Public Property ExportBoardType() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportBoardType = mvarExportBoardType
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Board Type")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportBoardType = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Board Type")
        End Set
    End Property

    ''' <summary>
    ''' Record ID text is stored as given and is not checked for uniqueness.
    ''' </summary>
    Public Property ExportRecordID() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportRecordID = mvarExportRecordID
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Record ID")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportRecordID = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Record ID")
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes mvarExportTopSide, which starts False. It is independent of
    ''' ExportBottomSide, so both sides may be selected at once.
    ''' </summary>
    Public Property ExportTopSide() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportTopSide = mvarExportTopSide
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Top Side")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportTopSide = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export top Side")
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes mvarExportBottomSide, which starts False and is changed only through this
    ''' setter in this file.
    ''' </summary>
    Public Property ExportBottomSide() As String
        Get
            On Error GoTo ERROR_HANDLER
            ExportBottomSide = mvarExportBottomSide
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Export Bottom Side")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarExportBottomSide = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Export Bottom Side")
        End Set
    End Property

    ''' <summary>
    ''' The getter creates a Boards the first time it finds the field empty, so callers can use the
    ''' collection without assigning it first.
    ''' </summary>
    Public Property Boards() As Boards
        Get
            On Error GoTo ERROR_HANDLER
            ' After creation, the same instance is returned on every later read until the setter
            ' replaces it, so callers share one collection.
            If mvarBoards Is Nothing Then mvarBoards = New Boards
            Boards = mvarBoards
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Boards")
        End Get
        Set(ByVal Value As Boards)
            On Error GoTo ERROR_HANDLER
            ' Assigning Nothing is accepted. The next read then builds a new Boards, so a
            ' reference a caller took earlier no longer matches what this property returns.
            mvarBoards = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Set Boards")
        End Set
    End Property

    ''' <summary>
    ''' Stores a reference to the caller's ListBox, not a copy, so changes made through either
    ''' reference affect the same control.
    ''' </summary>
    Public Property ResultsObject() As ListBox
        Get
            On Error GoTo ERROR_HANDLER
            ' The Object field is converted to ListBox on the way out. It was stored from a
            ' ListBox, so the conversion yields the same control or Nothing.
            ResultsObject = mvarResultsObject
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Results Object")
        End Get
        Set(ByVal Value As ListBox)
            On Error GoTo ERROR_HANDLER
            mvarResultsObject = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Set Results Object")
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. A failed read returns the zero value of OutputTypes, the same as a value
    ''' that was never set.
    ''' </summary>
    Public Property FileOutputType() As OutputTypes
        Get
            On Error GoTo ERROR_HANDLER
            FileOutputType = mvarFileOutputType
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get File Output Type")
        End Get
        Set(ByVal Value As OutputTypes)
            On Error GoTo ERROR_HANDLER
            mvarFileOutputType = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let File Output Type")
        End Set
    End Property

    ''' <summary>
    ''' Path text only. Assigning a new path does nothing to any file already written at the old
    ''' one.
    ''' </summary>
    Public Property ScanResultsFilePath() As String
        Get
            On Error GoTo ERROR_HANDLER
            ScanResultsFilePath = mvarScanResultsFilePath
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Scan Results File Path")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarScanResultsFilePath = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Scan Results File Path")
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from ScanResultsFilePath. The two paths may be the same or different; nothing
    ''' here compares them.
    ''' </summary>
    Public Property PreScanResultsFilePath() As String
        Get
            On Error GoTo ERROR_HANDLER
            PreScanResultsFilePath = mvarPreScanResultsFilePath
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Pre Scan Results File Path")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarPreScanResultsFilePath = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Pre Scan Results File Path")
        End Set
    End Property

    ''' <summary>
    ''' Written by callers like the other counts. It is not included in TotalFeatures by any code
    ''' here.
    ''' </summary>
    Public Property ViaRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            ViaRecordCount = mvarViaRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Via Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarViaRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Via Record Count")
        End Set
    End Property

    ''' <summary>
    ''' Independent of AlignPin1. Setting one never clears or changes the other.
    ''' </summary>
    Public Property AlignPin2() As String
        Get
            On Error GoTo ERROR_HANDLER
            AlignPin2 = mvarAlignPin2
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Align Pin 2")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarAlignPin2 = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Align Pin 2")
        End Set
    End Property

    ''' <summary>
    ''' Plain text, Nothing until assigned. It is separate from the ExportTopAlign1Pin value used
    ''' for export.
    ''' </summary>
    Public Property AlignPin1() As String
        Get
            On Error GoTo ERROR_HANDLER
            AlignPin1 = mvarAlignPin1
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Align Pin 1")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarAlignPin1 = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Align Pin 1")
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever count the caller assigns; 0 until then. It is not added into the top or
    ''' bottom counts.
    ''' </summary>
    Public Property BothSideFeatureCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            BothSideFeatureCount = mvarBothSideFeatureCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Both Side Feature Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarBothSideFeatureCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Both Side Feature Count")
        End Set
    End Property

    ''' <summary>
    ''' Stored alone. Adding to it does not change TotalFeatures, which the caller must update
    ''' separately.
    ''' </summary>
    Public Property TopSideFeatureCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            TopSideFeatureCount = mvarTopSideFeatureCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Top Side Feature Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarTopSideFeatureCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Top Side Feature Count")
        End Set
    End Property

    ''' <summary>
    ''' Like the other side counts, this is a plain Integer. A caller adding 1 at 2,147,483,647
    ''' overflows in its own arithmetic, before this setter runs.
    ''' </summary>
    Public Property BottomSideFeatureCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            BottomSideFeatureCount = mvarBottomSideFeatureCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Bottom Side Feature Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarBottomSideFeatureCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Bottom Side Feature Count")
        End Set
    End Property

    ''' <summary>
    ''' Reads back exactly the last value written. With three side counts of 12, 8 and 3, it does
    ''' not become 23 unless a caller assigns that.
    ''' </summary>
    Public Property TotalFeatures() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            TotalFeatures = mvarTotalFeatures
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Total Features")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarTotalFeatures = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Total Features")
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0. Only callers change it.
    ''' </summary>
    Public Property ProbeRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            ProbeRecordCount = mvarProbeRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Probe Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarProbeRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Probe Record Count")
        End Set
    End Property

    ''' <summary>
    ''' Same stored-count pattern. On a failed read, the getter returns 0.
    ''' </summary>
    Public Property FiducialRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            FiducialRecordCount = mvarFiducialRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Fiducial Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarFiducialRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Fiducial Record Count")
        End Set
    End Property

    ''' <summary>
    ''' A count kept by callers. No record data is held here, only the number.
    ''' </summary>
    Public Property TestPointRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            TestPointRecordCount = mvarTestPointRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Test Point Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarTestPointRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Test Point Record Count")
        End Set
    End Property

    ''' <summary>
    ''' Often changed by read-add-write. Two such updates that interleave on different threads could
    ''' lose a count, because nothing here locks.
    ''' </summary>
    Public Property PinRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            PinRecordCount = mvarPinRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Pin Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarPinRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Pin Record Count")
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer storage, starting at 0.
    ''' </summary>
    Public Property ComponentRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            ComponentRecordCount = mvarComponentRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Component Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarComponentRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Component Record Count")
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer storage, starting at 0 and set only by callers.
    ''' </summary>
    Public Property BoardRecordCount() As Integer
        Get
            On Error GoTo ERROR_HANDLER
            BoardRecordCount = mvarBoardRecordCount
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Board Record Count")
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ERROR_HANDLER
            mvarBoardRecordCount = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Board Record Count")
        End Set
    End Property

    ''' <summary>
    ''' The source file path is only stored. Changing it does not clear the counts or Boards from an
    ''' earlier import on the same instance.
    ''' </summary>
    Public Property FilePath() As String
        Get
            On Error GoTo ERROR_HANDLER
            FilePath = mvarFilePath
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get File Path")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarFilePath = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let File Path")
        End Set
    End Property

    ''' <summary>
    ''' Starts False. It is stored independently of TwoPinProber and the other options.
    ''' </summary>
    Public Property TwoHeadedProber() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            TwoHeadedProber = mvarTwoHeadedProber
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Two Headed Prober")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarTwoHeadedProber = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Two Headed Prober")
        End Set
    End Property

    ''' <summary>
    ''' Starts False. Any combination with TwoHeadedProber is accepted.
    ''' </summary>
    Public Property TwoPinProber() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            TwoPinProber = mvarTwoPinProber
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Two Pin Prober")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarTwoPinProber = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Two Pin Prober")
        End Set
    End Property

    ''' <summary>
    ''' A Boolean flag. It is not tied to CommonNet, so CommonNet keeps its text whether this is
    ''' True or False.
    ''' </summary>
    Public Property CommonLead() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            CommonLead = mvarCommonLead
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Common Lead")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarCommonLead = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Common Lead")
        End Set
    End Property

    ''' <summary>
    ''' Net name text, Nothing until set. It is stored whatever the value of CommonLead.
    ''' </summary>
    Public Property CommonNet() As String
        Get
            On Error GoTo ERROR_HANDLER
            CommonNet = mvarCommonNet
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Common Net")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarCommonNet = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let File Path")
        End Set
    End Property

    ''' <summary>
    ''' Separate from CommonNodeBottom. Each side's node is set on its own.
    ''' </summary>
    Public Property CommonNodeTop() As String
        Get
            On Error GoTo ERROR_HANDLER
            CommonNodeTop = mvarCommonNodeTop
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Common Node Top")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarCommonNodeTop = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let File Path")
        End Set
    End Property

    ''' <summary>
    ''' Bottom-side node text, stored as given and Nothing until assigned.
    ''' </summary>
    Public Property CommonNodeBottom() As String
        Get
            On Error GoTo ERROR_HANDLER
            CommonNodeBottom = mvarCommonNodeBottom
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Common Node")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ERROR_HANDLER
            mvarCommonNodeBottom = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let File Path")
        End Set
    End Property

    ''' <summary>
    ''' Starts False. It is independent of PinToGround, so both may be True.
    ''' </summary>
    Public Property PinToPin() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            PinToPin = mvarPinToPin
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Pin To Pin")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarPinToPin = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Pin To Pin")
        End Set
    End Property

    ''' <summary>
    ''' Starts False and is changed only by this setter in this file.
    ''' </summary>
    Public Property PinToGround() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            PinToGround = mvarPinToGround
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Pin To Ground")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarPinToGround = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Pin To Ground")
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes mvarExportRefDesPrefixOrder. The property name differs from the field's, so
    ''' a search for the field name will not find this property.
    ''' </summary>
    Public Property OrderRefDesPrefix() As Boolean
        Get
            On Error GoTo ERROR_HANDLER
            OrderRefDesPrefix = mvarExportRefDesPrefixOrder
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Get Ref Des Prefix Order")
        End Get
        Set(ByVal Value As Boolean)
            On Error GoTo ERROR_HANDLER
            mvarExportRefDesPrefixOrder = Value
            Exit Property

ERROR_HANDLER:
            DisplayError("LanmeRo", "Evrenia File Let Ref Des Prefix Order")
        End Set
    End Property

#End Region

End Class
