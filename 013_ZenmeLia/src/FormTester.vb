' Runs one sequence scan per Start click through g_Dorrovel.RemoteScanSequence, shows the failed
' count in a large label and inserts a list entry carrying the new sequence scan id. Selecting an
' entry raises SelectedScanChange with that id. Align starts disabled and only opens the prober
' pane, and both InitTesterPane and Start refresh the title through g_Dorrovel.
Option Strict Off
Option Explicit On

''' <summary>
''' The tester pane: the operator enters a serial number and starts the scan of the current
''' sequence; on a prober the sequence is aligned first (Align). Each finished scan is listed, and
''' picking one raises SelectedScanChange so the tree shows that scan.
''' </summary>
Public Class FormTester
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This form always sends "0" as CompScanId, so handlers get a sequence scan with no component
    ''' scan picked.
    ''' </summary>
    Public Event SelectedScanChange(ByVal SeqScanId As String, ByVal CompScanId As String)

    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblOperator As System.Windows.Forms.Label
    Friend WithEvents txtOperator As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnAlign As System.Windows.Forms.Button
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents lstScans As System.Windows.Forms.ListBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.lblOperator = New System.Windows.Forms.Label
        Me.txtOperator = New System.Windows.Forms.TextBox
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnAlign = New System.Windows.Forms.Button
        Me.lblResults = New System.Windows.Forms.Label
        Me.lstScans = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        Me.lblSerialNumber.Location = New System.Drawing.Point(8, 12)
        Me.lblSerialNumber.Size = New System.Drawing.Size(90, 20)
        Me.lblSerialNumber.Text = "Serial Number:"
        Me.txtSerialNumber.Location = New System.Drawing.Point(100, 10)
        Me.txtSerialNumber.Size = New System.Drawing.Size(160, 20)
        Me.lblOperator.Location = New System.Drawing.Point(8, 40)
        Me.lblOperator.Size = New System.Drawing.Size(90, 20)
        Me.lblOperator.Text = "Operator:"
        Me.txtOperator.Location = New System.Drawing.Point(100, 38)
        Me.txtOperator.Size = New System.Drawing.Size(160, 20)
        Me.btnStart.Location = New System.Drawing.Point(8, 70)
        Me.btnStart.Size = New System.Drawing.Size(120, 32)
        Me.btnStart.Text = "Start"
        Me.btnAlign.Location = New System.Drawing.Point(140, 70)
        Me.btnAlign.Size = New System.Drawing.Size(120, 32)
        Me.btnAlign.Text = "Align"
        Me.btnAlign.Enabled = False
        Me.lblResults.Location = New System.Drawing.Point(8, 110)
        Me.lblResults.Size = New System.Drawing.Size(252, 24)
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lstScans.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstScans.Location = New System.Drawing.Point(8, 140)
        Me.lstScans.Size = New System.Drawing.Size(252, 120)
        Me.ClientSize = New System.Drawing.Size(270, 270)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.txtSerialNumber)
        Me.Controls.Add(Me.lblOperator)
        Me.Controls.Add(Me.txtOperator)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnAlign)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.lstScans)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormTester"
        Me.Text = "Tester"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Clears the last results and sets the pane title and buttons for the current sequence.
    ''' </summary>
    Public Sub InitTesterPane()
        Try
            lblResults.Text = ""
            lstScans.Items.Clear()
            If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetTesterFormTitle()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            Dim iFailed As Integer
            ' Start is re-enabled after the Try block, so it comes back even when the scan throws.
            btnStart.Enabled = False
            lblResults.Text = "Scanning..."
            ' The scan runs synchronously in this handler, so Refresh is needed for "Scanning..."
            ' to paint before it starts.
            lblResults.Refresh()
            If g_Dorrovel.RemoteScanSequence(txtSerialNumber.Text, txtOperator.Text, iFailed) Then
                ' iFailed is filled by the scan call; example: 3 failed components shows "FAILED
                ' (3)" in red, and 0 shows "PASSED" in green.
                If iFailed = 0 Then
                    lblResults.Text = "PASSED"
                    lblResults.ForeColor = Color.Green
                Else
                    lblResults.Text = "FAILED (" & ConvertToString(iFailed) & ")"
                    lblResults.ForeColor = Color.Red
                End If
                Dim sSeqScanId As String = g_Dorrovel.GetSequenceScanId()
                If sSeqScanId <> "" Then
                    ' Inserting at index 0 keeps the newest scan on top; ItemData holds the id as
                    ' an integer, and the selection handler turns it back into a string.
                    lstScans.Items.Insert(0, New ListItem(txtSerialNumber.Text & "  " & lblResults.Text, ConvertToInteger(sSeqScanId)))
                End If
            Else
                lblResults.Text = "Not scanned"
                lblResults.ForeColor = Color.Black
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        btnStart.Enabled = True
        If g_Dorrovel IsNot Nothing Then g_Dorrovel.SetTesterFormTitle()
    End Sub

    Private Sub btnAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlign.Click
        g_Dorrovel.ShowProberPane(True)
    End Sub

    Private Sub lstScans_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstScans.SelectedIndexChanged
        Dim item As ListItem = TryCast(lstScans.SelectedItem, ListItem)
        ' With no entry selected, no event is raised.
        If item Is Nothing Then Exit Sub
        RaiseEvent SelectedScanChange(ConvertToString(item.ItemData), "0")
    End Sub

End Class
