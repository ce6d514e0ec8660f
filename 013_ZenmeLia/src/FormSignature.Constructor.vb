Option Compare Binary
Option Strict On
Option Explicit On 

Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor does nothing except call InitializeComponent, so all other setup must come
    ''' after that call and not before it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, where disposing is True. The
        ' Nothing check covers a form whose designer never created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both the disposing and the finalizing path, so the form's own
        ' resources are released either way.
        MyBase.Dispose(disposing)
    End Sub

#Region "Shared"

#Region "Private Variables"

    Private m_Scan As Boolean = True

    ''' <summary>
    ''' This value must stay declared above the arrays that use it. Field initializers run in source
    ''' order, and VB array bounds are inclusive, so a limit of 100 gives 101 slots with indexes 0
    ''' to 100. If the declaration were moved below the arrays, they would be sized while it was
    ''' still 0 and hold one element each.
    ''' </summary>
    Private m_SigLimit As Integer = 100 'Max number of Signature to sent from(up to) DFE via serial 
    ''' <summary>
    ''' Starts False and stays False until other code of the class sets it.
    ''' </summary>
    Private m_FormLoaded As Boolean = False

#End Region

#End Region

#Region "Tracker"

#Region "Private Variables"


    ''' <summary>
    ''' Both arrays are sized once, when the form is constructed. Changing m_SigLimit afterwards
    ''' does not resize them, so a larger count needs a ReDim.
    ''' </summary>
    Private m_Signatures(m_SigLimit) As StructSig 'Current Signatures.
    Private m_SigsTS(m_SigLimit) As StructSig 'Comparison Target Signatures.

    'Used to store signature data returned from Tracker in TestMode.TESTMODE_READ_GALIL_IO_SIGNATURE 
    'as byte array.  This data gets loaded into datagrid used to store signature data displayed
    'in Signature form.
    Private m_TrackerSigData(199) As Byte

    ''' <summary>
    ''' Like m_TrackerSigData, this buffer holds 200 bytes with indexes 0 to 199, so copying between
    ''' the two fits exactly.
    ''' </summary>
    Private m_PreviewSigData(199) As Byte


    ''' <summary>
    ''' Starts True, so the first update check passes before any code of the class has cleared it.
    ''' </summary>
    Friend m_TSUpdate As Boolean = True
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string members can be called on it without
    ''' a null check.
    ''' </summary>
    Private m_Tester As String = ""
    'used to drag left, right, up, and down in the signature screen
    Private m_Scrolling As Boolean = False

#End Region

#End Region

#Region "TroubleSheet"

#Region "Private Variables"

    'True, if a signature was paint on the signature form.  This flag is used to determine
    'when to send "redo" sequence data message to Tracker.
    'Flag reset when the new teset is performed.
    Private m_bSettingSignatures As Boolean = False

    ''' <summary>
    ''' Starts False and is cleared together with m_bSettingSignatures for each new test.
    ''' </summary>
    Private m_bPaintSig As Boolean = False
    Private m_bTSEnabled As Boolean = True 'Enable the troublesheet tool bar when the application turns on.


#End Region

#End Region


#Region "Signature Form"

#Region "Event Declarations"

#End Region

#Region "Private Variables"

    'Specifies if current is mode realtime or not.
    Private m_bRealTime As Boolean = False

    ''' <summary>
    ''' Starts False and marks a scan that is to be redone.
    ''' </summary>
    Private m_bScanRedo As Boolean = False

#End Region

#End Region

End Class
