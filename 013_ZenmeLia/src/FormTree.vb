Imports ZenmeLia.ClsScan
Imports HWVDBConvert.ClsImportJob
Imports ZenmeLia.MiscFunctions
Imports System.Runtime.InteropServices
Imports HWVDBDatabase.ClsALigner
Imports HWVDBDatabase.ClsDBCommon
Imports HWVDBDatabase.ClsStage_Stimulus
Imports System.Security.Cryptography
Imports HWVDBDatabase.ClsTestPoint

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Field initializers such as m_TempDB = Nothing and m_PreviousTab = -1 run right after
    ''' MyBase.New() and before InitializeComponent, so every flag below already holds its start
    ''' value when the designer code runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so managed components are released
        ' there and never from the finalizer path.
        If disposing Then
            ' The container is checked because it stays Nothing when the designer never created
            ' it, and calling Dispose on it would then throw.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, letting Form release its window handle whether or not
        ' disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so Handles clauses elsewhere in this partial class attach to these
    ''' controls' events as soon as InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabSeq As System.Windows.Forms.TabPage
    Friend WithEvents tabComp As System.Windows.Forms.TabPage
    Friend WithEvents tabPin As System.Windows.Forms.TabPage
    Friend WithEvents tabRange As System.Windows.Forms.TabPage
    Friend WithEvents tabScan As System.Windows.Forms.TabPage
    Friend WithEvents dgSequence As System.Windows.Forms.DataGrid
    Friend WithEvents dgComponent As System.Windows.Forms.DataGrid
    Friend WithEvents dgPin As System.Windows.Forms.DataGrid
    Friend WithEvents dgRange As System.Windows.Forms.DataGrid
    Friend WithEvents dgScan As System.Windows.Forms.DataGrid
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

#End Region

    ''' <summary>
    ''' Public and Nothing until assigned, so any caller that reaches through it before a temporary
    ''' database is set will fail with a null reference.
    ''' </summary>
    Public m_TempDB As ClsTempDB = Nothing
    Private m_TempDBName As String
    ''' <summary>
    ''' Row, header and column-mapping state are Private, so only code in this class sets them; the
    ''' Integers start at 0 and the String at Nothing.
    ''' </summary>
    Private m_CurrentRow As Integer
    Private m_Header As Integer
    Private m_ColMappingName As String

    Private m_CurrentColumnIndex As Integer

    ''' <summary>
    ''' One sort flag per grid kind; all start False, the VB default for Boolean.
    ''' </summary>
    Private m_SequenceSortOnOrderNumber As Boolean
    Private m_ComponentSortOnOrderNumber As Boolean
    Private m_NetSortOnOrderNumber As Boolean
    Private m_RangeSortOnRangeNumber As Boolean

    Private m_ContextMenuIdx As Integer
    Private m_PinGridInit As Boolean = False

    ''' <summary>
    ''' WithEvents on the child forms means their Handles methods attach when a form is assigned
    ''' here and detach when the field is replaced or set to Nothing.
    ''' </summary>
    Private WithEvents m_frmSequence As FormSequence
    Private WithEvents m_frmComponent As FormComponent
    Private WithEvents m_frmNet As FormNet
    Private WithEvents m_frmPin As FormPin
    Private WithEvents m_frmRange As FormRange

    ''' <summary>
    ''' Table styles are kept as fields so the same style objects can be reached again after the
    ''' grids are built.
    ''' </summary>
    Private m_tsComponent As System.Windows.Forms.DataGridTableStyle
    Private m_tsNet As System.Windows.Forms.DataGridTableStyle
    Private m_tsPin As System.Windows.Forms.DataGridTableStyle
    Private m_tsRange As System.Windows.Forms.DataGridTableStyle

    ''' <summary>
    ''' RaiseEvent on any of these events does nothing when no handler is attached, so the form
    ''' works without listeners.
    ''' </summary>
    Public Event DataUpdated As DataUpdatedEventHandler
    Public Event ComponentUpdated As ComponentUpdatedEventHandler
    Public Event PinUpdated As PinUpdatedEventHandler

    Public Event ScanUpdated As ScanUpdatedEventHandler
    Public Event CtrlKeyPressed As CtrlKeyPressedEventHandler

    Public Event ButtonLoaded As ButtonLoadedEventHandler

    ' Column indeces - Often used
    Private m_VoltageColIdx As Short
    ''' <summary>
    ''' Column indexes are Short and unassigned, so each one reads 0, the first column, until code
    ''' in this class sets it.
    ''' </summary>
    Private m_ResistanceColIdx As Short
    Private m_FrequencyColIdx As Short


    Private m_SeqIdColIdx As Short
    Private m_CompIdColIdx As Short
    ''' <summary>
    ''' Kept separate from m_CompIdColIdx because it marks its own column in the component grid.
    ''' </summary>
    Private m_CompOrderNumberColIdx As Short ' Deeded for DB sorting in Offline Reporting functionality
    Private m_NetIdColIdx As Short
    Private m_PinIdColIdx As Short
    Private m_RangeIdColIdx As Short
    ' ScanId and SequenceScanId are used for GO, NOGO, MINMAXREF compnents 26 Sep 2006
    Public m_ScanIdColIdx As Short
    Public m_ScanDateTimeColIdx As Short
    Public m_SeqScanIdColIdx As Short
    Public m_SerialNumberColIdx As Short  ' S/N column in Scan grid
    Public m_StimulusColIdx As Short      ' Stimulus column in Scan grid
    Public m_MinMaxColIdx As Short
    Public m_ReferenceColIdx As Short
    Private m_MaxSampleColIdx As Short
    Private m_ToleranceColIdx As Short
    Private m_DelayColIdx As Short

    ''' <summary>
    ''' Pin columns and prober pin columns are tracked apart, each with its own pair of indexes.
    ''' </summary>
    Private m_CommonPin1ColIdx As Short
    Private m_CommonPin2ColIdx As Short
    Private m_ProberCommonPin1ColIdx As Short
    Private m_ProberCommonPin2ColIdx As Short

    Private m_SequenceNameColIdx As Short
    Private m_SequenceOrderColIdx As Short
    Private m_SequenceTypeColIdx As Short
    Private m_SequenceTopColIdx As Short
    Private m_SequenceSlotColIdx As Short
    Private m_SequenceZHomeColIdx As Short
    Private m_SequenceCompareColIdx As Short
    Private m_SequenceStopColIdx As Short
    Private m_SequenceStoreColIdx As Short
    Private m_SequenceLevelColIdx As Short
    Private m_SequenceFileColIdx As Short
    Private m_SequencePassColIdx As Short
    Private m_SequenceShowColIdx As Short
    Private m_SequenceTA1XColIdx As Short
    Private m_SequenceTA1YColIdx As Short
    Private m_SequenceTA2XColIdx As Short
    Private m_SequenceTA2YColIdx As Short
    Private m_SequenceUpTopColIdx As Short
    Private m_SequenceDownTopColIdx As Short
    Private m_SequenceUpBottomColIdx As Short
    Private m_SequenceDownBottomColIdx As Short
    Private m_SequenceAB1XColIdx As Short
    Private m_SequenceAB1YColIdx As Short
    Private m_SequenceAB2XColIdx As Short
    Private m_SequenceAB2YColIdx As Short

    ''' <summary>
    ''' Tracker, E1 to E4 and THP get their own indexes, separate from the sequence indexes above.
    ''' </summary>
    Private m_SeqTrackerColIdx As Short
    Private m_SeqE1ColIdx As Short
    Private m_SeqE2ColIdx As Short
    Private m_SeqE3ColIdx As Short
    Private m_SeqE4ColIdx As Short
    Private m_SeqTHPColIdx As Short

    Private m_ComponentNameColIdx As Short

    Private m_NetNameColIdx As Short

    Private m_PinNameColIdx As Short
    Private m_PinNumberColIdx As Short

    ''' <summary>
    ''' The range grid keeps the most indexes; the ES, TC, ET, EB and EZ groups each have their own
    ''' fields.
    ''' </summary>
    Private m_RangeNumberColIdx As Short
    Private m_colES0ColIdx As Short
    Private m_colES1ColIdx As Short
    Private m_colES2ColIdx As Short
    Private m_colES3ColIdx As Short
    Private m_colES4ColIdx As Short
    Private m_colES5ColIdx As Short
    Private m_colTC1ColIdx As Short
    Private m_colTC2ColIdx As Short
    Private m_colTesterColIdx As Short

    Private m_RangeEnabledColIdx As Short
    Private m_FilterColIdx As Short
    Private m_DrainColIdx As Short
    Private m_PositiveTolColIdx As Short
    Private m_NegativeTolColIdx As Short
    Private m_colET0ColIdx As Short
    Private m_colET1ColIdx As Short
    Private m_colET2ColIdx As Short
    Private m_colET3ColIdx As Short
    Private m_colET4ColIdx As Short
    Private m_colET5ColIdx As Short
    Private m_colEB0ColIdx As Short
    Private m_colEB1ColIdx As Short
    Private m_colEB2ColIdx As Short
    Private m_colEB3ColIdx As Short
    Private m_colEB4ColIdx As Short
    Private m_colEB5ColIdx As Short

    Private m_colEZ15V1ColIdx As Short
    Private m_colEZ15V2ColIdx As Short
    Private m_colEZ15V3ColIdx As Short
    Private m_colEZ15V4ColIdx As Short
    Private m_colEZ25V1ColIdx As Short
    Private m_colEZ25V2ColIdx As Short
    Private m_colEZ25V3ColIdx As Short
    Private m_colEZ25V4ColIdx As Short
    Private m_colEZ124V1ColIdx As Short
    Private m_colEZ124V2ColIdx As Short
    Private m_colEZ124V3ColIdx As Short
    Private m_colEZ124V4ColIdx As Short
    Private m_colEZ224V1ColIdx As Short
    Private m_colEZ224V2ColIdx As Short
    Private m_colEZ224V3ColIdx As Short
    Private m_colEZ224V4ColIdx As Short

    Private m_RangePinIdColIdx As Short

    ''' <summary>
    ''' Compile-time constants, so every use in this class shares one fixed value that cannot change
    ''' at run time.
    ''' </summary>
    Private Const m_RowHeight As Integer = 23
    Private Const m_HeaderScrollHeight As Integer = 40

    ''' <summary>
    ''' These state flags all start False and are Private, so only methods of this class change
    ''' them.
    ''' </summary>
    Private m_ApplyChangesActive As Boolean = False
    Private m_UpdateComponent As Boolean = False
    Private m_CtrlAPressed As Boolean = False
    ''' <summary>
    ''' -1 stands for no previous tab, since tab page indexes start at 0 and so can never be -1.
    ''' </summary>
    Private m_PreviousTab As Integer = -1
    Private m_MouseDown As Boolean = False
    Private m_UpdateSequence As Boolean = False
    Private m_InstructionPopup As Boolean = False
    Private m_UpdateSequenceGridDataOnly As Boolean = False
    Private m_TreeRowChange As Boolean = False

    ''' <summary>
    ''' An ArrayList holds untyped Objects, and it stays Nothing until code creates it.
    ''' </summary>
    Private m_MergeList As ArrayList
    Private m_ScanIds As String

    ''' <summary>
    ''' One flag covers components and nets together, and a second covers pins alone.
    ''' </summary>
    Private m_CompNetSyncCAD As Boolean
    Private m_PinSyncCAD As Boolean

    ''' <summary>
    ''' Selected and normal brushes are held as separate pairs for background and text.
    ''' </summary>
    Private m_SelectedBackBrush As Brush
    Private m_SelectedForeBrush As Brush
    Private m_BackBrush As Brush
    Private m_ForeBrush As Brush
    ''' <summary>
    ''' An upper bound of 4 gives five elements, 0 to 4, the same count as the five grids declared
    ''' above.
    ''' </summary>
    Private m_MultiSel(4) As MultiSel

End Class
