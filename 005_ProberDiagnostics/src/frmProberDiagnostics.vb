Option Explicit On
Option Strict On
Imports System.Convert
Imports System.Threading

Imports Tracker.Common.Support
Imports Tracker.Common.Math
Imports Tracker.Common.Alignment

Imports ProberController
Imports TaltaRio
Imports HuntronSerial
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form
    '***************************************************************************************************
    '*** This form contains the communications to the prober. Need a prober active to do diagnostics ***
    '***************************************************************************************************

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnConnectNMC As System.Windows.Forms.Button
    Friend WithEvents txtStatusNMC As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnCreateAlignNMC As System.Windows.Forms.Button
    Friend WithEvents btnUpdateAlignmentNMC As System.Windows.Forms.Button
    Friend WithEvents btnUpdateFWNMC As System.Windows.Forms.Button
    Friend WithEvents txtInfoNMC As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtResultsNMC As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnFactoryNMC As System.Windows.Forms.Button
    Friend WithEvents btnCheckVerNMC As System.Windows.Forms.Button
    Friend WithEvents btnCheckComNMC As System.Windows.Forms.Button
    Friend WithEvents btnRelayTest As System.Windows.Forms.Button
    Friend WithEvents chkNMCUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkNMCInterLockByPass As System.Windows.Forms.CheckBox
    Friend WithEvents chkNMCDoor As System.Windows.Forms.CheckBox
    Friend WithEvents chkNMCStop As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a Tick handler can touch these
    ''' controls directly, but a slow call inside it will freeze the window until it returns.
    ''' </summary>
    Friend WithEvents timerNMCUpdate As System.Windows.Forms.Timer
    Friend WithEvents btnNMCClearStop As System.Windows.Forms.Button
    Friend WithEvents chkOSCOUT As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' A Dim field at class level is Private, so this serial object and the fields below belong to
    ''' one form instance, and two open diagnostics windows would not share a connection.
    ''' </summary>
    Dim gcSerial As DorrovelSerial.DorrovelSerial
    ''' <summary>
    ''' The prober type is kept at form level so that every tab's methods work from the same value
    ''' rather than each keeping its own copy.
    ''' </summary>
    Dim gptProber As TaltaRio.Prober.ProberType
    ''' <summary>
    ''' A single controller object per form keeps all tabs talking through one shared instance, so
    ''' replacing it affects every method that uses it.
    ''' </summary>
    Dim gProberController As clsProberController

    ''' <summary>
    ''' This is a dynamic array with no bounds set, so it is Nothing until it is assigned or
    ''' ReDim'd, and reading its Length before then throws a NullReferenceException.
    ''' </summary>
    Dim gbaMessage() As Byte

    ''' <summary>
    ''' A Boolean field starts as False, so manufacturing mode is off unless code sets it on.
    ''' </summary>
    Dim bMfgMode As Boolean

    ''' <summary>
    ''' An Integer field starts at 0, so any count or loop based on it does nothing until a value is
    ''' stored.
    ''' </summary>
    Dim giMotorcontrollers As Integer

    ''' <summary>
    ''' The constructor takes no arguments, so the form holds no prober, serial or controller object
    ''' when it is created. Those fields stay Nothing until they are assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The base Form constructor must run first, and InitializeComponent must run before
        ' anything touches a control field, because every WithEvents control above is Nothing
        ' until this call creates it and wires its handlers.
        Me.InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form still releases its window handle and child
        ' controls even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed objects are
            ' skipped. The components container can also be Nothing when no component needed one,
            ' which is why it is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs last so that the form's own components are released before Form
            ' tears down its handle and controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
