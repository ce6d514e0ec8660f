Option Strict Off
Option Explicit On
Imports DevExpress.XtraRichEdit

Public Class FormScanSequence
#Region "Declarations"
    ''' <summary>
    ''' Handed by the caller to the scan-list dialog opened from btnCreateList; this form does not
    ''' read it otherwise.
    ''' </summary>
    Public SequenceItems As Array 'Sequence to be scanned
    Public BoardInstructions As String 'Board Instructions
    Public SequenceInstructions As String 'Sequence Instructions
    ''' <summary>
    ''' Supplied by the caller and shown in txtScanList on load. btnScanList_Click overwrites it
    ''' with the box text, so after a list scan it holds the path that was actually used.
    ''' </summary>
    Public ScanListFilePath As String 'Current Scan List file path
    ''' <summary>
    ''' Filled only by btnScanList_Click with the lines read from the scan-list file, for the caller
    ''' to read after the dialog closes.
    ''' </summary>
    Public ListItems As Array
#End Region
    Private Sub btnBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowse.Click
        Try
            'Local declarations
            Dim DefaultFolder As String
            'Set properties of the OpenFileDialog
            OpenFileDialog.Title = "Select Scan List File"
            OpenFileDialog.FileName = "" ' if I don't clear this, the extension is ignored and *.* is used. :(
            OpenFileDialog.DefaultExt = "lst"
            OpenFileDialog.AddExtension = True
            OpenFileDialog.Filter = "Scan List Files|*.lst|All Files|*.*" 'Filter files by extension

            'Check the current folder structure. Use the Lists folder by default.
            DefaultFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' Adds a trailing backslash only when one is missing, so the subfolder is never glued
            ' onto the last folder name.
            If Not (DefaultFolder.Substring(DefaultFolder.Length - 1, 1) = "\") Then DefaultFolder = DefaultFolder & "\"
            DefaultFolder = DefaultFolder & "Dorrovel\Lists"
            OpenFileDialog.InitialDirectory = DefaultFolder

            ' The file path goes into the text box only on OK; its TextChanged handler then
            ' enables the Scan List button.
            If OpenFileDialog.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
                txtScanList.Text = OpenFileDialog.FileName
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub btnCreateList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCreateList.Click
        Try
            ' Starts from whatever path is in the text box, so an existing list can be edited or a
            ' new one begun.
            Dim FormScanList As New FormScanList() 'Define the form object
            FormScanList.FilePath = txtScanList.Text
            FormScanList.SequenceItems = SequenceItems 'Send the sequence to be scanned
            FormScanList.ShowDialog()
            FormScanList.Dispose()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The designer gives btnScan DialogResult OK, so the caller sees OK once the form closes.
    ''' </summary>
    Private Sub btnScan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnScan.Click
        Try
            'Exit this dialog
            Me.Close()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' btnScanList carries DialogResult Yes, which the form takes before this handler runs; each
    ''' failure path resets it to None so the dialog stays open for the operator to correct the
    ''' path.
    ''' </summary>
    Private Sub btnScanList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnScanList.Click
        Try
            ' Declared with two elements but replaced by whatever ReadFile returns through it; a
            ' False return means the read failed.
            Dim Lines(1) As String 'Will hold the Scan List that is read
            ScanListFilePath = txtScanList.Text
            ' A missing file is reported without attempting a read.
            If System.IO.File.Exists(ScanListFilePath) Then
                If Not ReadFile(txtScanList.Text, Lines) Then 'Error reading Scan List
                    DisplayMessage("Error reading Scan List file", , , True)
                    Me.DialogResult = DialogResult.None
                    Exit Sub
                End If

                ' A Nothing result is treated the same as an empty list.
                If Not Lines Is Nothing Then
                    If Lines.Length < 1 Then
                        DisplayMessage("Error Scan List is empty", , , True)
                        Me.DialogResult = DialogResult.None
                        Exit Sub
                    End If
                    'Set the items to scan to the scan list array
                    ListItems = Lines
                    'Exit this dialog
                    Me.Close()
                Else
                    DisplayMessage("Error Scan List is empty", , , True)
                    Me.DialogResult = DialogResult.None
                End If
            Else
                DisplayMessage("Error Scan List file does not exist", , , True)
                Me.DialogResult = DialogResult.None
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub FormScanSequence_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The general defaults come back as one tab-separated string, indexed by field position.
        Dim DefaultRightClickString As String = g_Defaults.GetGeneralDefaults
        Dim DefaultRightClick() As String = Split(DefaultRightClickString, vbTab)
        ' Field 23 picks the renderer: "True" uses the DevExpress controls, anything else the
        ' standard RichTextBoxes. Both pairs sit at the same positions, so hiding one pair
        ' reveals the other.
        If DefaultRightClick.Length >= 24 AndAlso DefaultRightClick(23) = "True" Then
            rtbBoardInstructions.Visible = False
            rtbSequenceInstructions.Visible = False
            recBoardInstructions.Document.RtfText = BoardInstructions
            recSequenceInstructions.Document.RtfText = SequenceInstructions
        Else
            recBoardInstructions.Visible = False
            recSequenceInstructions.Visible = False
            rtbBoardInstructions.Rtf = BoardInstructions
            rtbSequenceInstructions.Rtf = SequenceInstructions
        End If
        ' Setting the text raises TextChanged, which enables the Scan List button when a path
        ' is present.
        txtScanList.Text = ScanListFilePath
        btnScan.Select()
        ' Field 25 (Scan Instructions) must be "True" for the sequence instructions to be shown
        ' on the image pane as well.
        If DefaultRightClick.Length >= 26 AndAlso DefaultRightClick(25) = "True" Then
            g_Dorrovel.ImageUpdateSequenceInstructions(SequenceInstructions, True)
        End If
    End Sub
    Private Sub txtScanList_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtScanList.TextChanged
        ' An empty path keeps the Scan List button disabled, matching its initial state from the
        ' designer.
        If txtScanList.Text <> "" Then
            btnScanList.Enabled = True
        Else
            btnScanList.Enabled = False
        End If
    End Sub
End Class
