<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Continuous waveform is a CheckBox for the 6541 alone; no matching field exists for the 5412.
    ''' </summary>
    Friend WithEvents chk6541ContinuousWaveform As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons with AutoCheck on uncheck their siblings in the same parent container. Whether
    ''' rbPXI6541WC32 and rbPXI6541WC16 act as a single either-or choice depends on both sharing one
    ''' container, such as GroupBox1.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbPXI6541WC32 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPXI6541WC16 As System.Windows.Forms.RadioButton

    ' Opens a URL in the browser through Process.Start: the shell's handler for lpFile, or
    ' xdg-open where the system is Unix.
    Private Sub ShellExecute(ByVal hwnd As Int32, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Int32)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", lpFile)
        Else
            Process.Start(lpFile)
        End If
    End Sub

    ''' <summary>
    ''' A plain TabPage reference with no WithEvents, so no handlers bind through it. It is Nothing
    ''' until code assigns a page, so any reader must check it first.
    ''' </summary>
    Private gtpSourceTab As TabPage

    ' This instance will contain all of the data to stored and extracted from the 
    ' actual XML file used to configure the set session
    Private clsXML As clsXMLFiles

    ' This variable stores the current path for all of our files/folders
    Private gsFilePath As String

    ' This instance will maintain the entire driver class to connect to the instruments
    Private clsStimulusControl As StimulusControl.StimulusControl
End Class
