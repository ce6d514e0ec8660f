Imports System.Threading
Imports ZenmeLia.ModGlobal
Imports System.Math
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values 2 to 5 match the peTabIndex values of the tabs with the same names, so a tab index in
    ''' that range can stand for its timer owner.
    ''' </summary>
    Enum UseTimer
        None = 0
        Realtime = 1
        TabTroublesheet = 2
        TabTracker = 3
        TabScanner = 4
        TabPreview = 5
    End Enum
 
    Enum peTabIndex
        TabSignature = 0
        TabScanning = 1
        TabTroublesheet = 2
        TabTracker = 3
        TabScanner = 4
        TabPreview = 5
        TabExternal1 = 6
        TabExternal2 = 7
        TabExternal3 = 8
        TabExternal4 = 9
    End Enum
 

#Region "Variables and Structures for Signature Handling"

    ' Structure for the signatures
    Structure StructSig
        Dim sig As PictureBox               ' Probe 1 signature
        Dim dtSigData As DataTable          ' Signature data
        ''' <summary>
        ''' Raw bytes of one signature; ClearSigantures sets this to Nothing.
        ''' </summary>
        Dim HardwareSig() As Byte           ' Signature from Hardware to be compared
        Dim dtCompareSigData As DataTable   ' Compare Signature data
        Dim HardwareReading As Double       ' Compware reading
        Dim HardwareReading2 As Double
        Dim HardwareReading3 As Double
        ''' <summary>
        ''' ClearSigantures resets this to a zero-length array, not Nothing, so code reading Length
        ''' after a clear gets 0.
        ''' </summary>
        Dim HardwareWaveform() As Double    ' Store the waveform for comparison
        Dim HardwareMaxXValue As Double     ' Max x value for signature
        Dim HardwareMinXValue As Double     ' Min x value for signatures
        Dim HardwareMaxYValue As Double     ' Max y value for the signature
        Dim HardwareMinYValue As Double     ' Min y value for the signature
        Dim HardwareWaveformValuesX As Integer
        Dim HardwareWaveformValuesY As Integer
        Dim HardwareWaveformOverTime As Boolean
        Dim HardwareImage As Image          ' Signature Image from hardware
        Dim HardwareTester As String
        Dim HardwareRangeId As Long
        Dim HardwareSet As Boolean
        Dim HardwareReading1Units As String
        Dim HardwareReading2Units As String
        Dim HardwareReading3Units As String
    End Structure

    Structure MSG
        Dim hWnd As IntPtr
        Dim message As Int32                ' replace Integer (16 bit) with Int32
        Dim wParam As Int32
        Dim lParam As Int32
        Dim time As Int32
        Dim pt As POINTAPI
    End Structure
    Structure POINTAPI
        Dim x As Int32 ' replace Integer (16 bit) with Int32
        Dim y As Int32 ' replace Integer (16 bit) with Int32
    End Structure
#End Region

    ''' <summary>
    ''' Groups the controls and the timestamp that show the progress of one scan.
    ''' </summary>
    Public Structure ScanInfo
        Dim StartTime As TextBox
        Dim EstimatedTime As TextBox
        Dim ElapsedTime As TextBox
        Dim RemainingTime As TextBox
        Dim ScanCounter As TextBox
        Dim ScanCount As TextBox
        Dim StartScan As Button
        Dim StopScan As Button
        Dim ContinueScan As Button
        Dim ScanResult As Label
        Dim ScanDateTime As DateTime
    End Structure

#Region "Events"

    Public Delegate Sub CtrlKeyPressedEventHandler(ByVal k As Integer)
    Public Delegate Sub SelectedScanChangeEventHandler(ByVal SeqScanId As String, ByVal CompScanId As String)

    ' Events primarily used to view data on related form
    Public Delegate Sub CurrentSeqItemsSelectionChangedEventHandler(ByVal CompNetId As Integer, ByVal ScanDateTime As DateTime)
#End Region

    ''' <summary>
    ''' Update repaints the checkbox at once, so the new state shows before any long work that
    ''' follows on the UI thread.
    ''' </summary>
    Sub SignatureTrackerRealtime(ByVal bEnable As Boolean)
        chkRealtime.CheckState = If(bEnable, CheckState.Checked, CheckState.Unchecked)
        chkRealtime.Update()
    End Sub

    ''' <summary>
    ''' Opening the tracker tab switches realtime tracking on.
    ''' </summary>
    Private Sub tabTracker_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabTracker.Click
        chkRealtime.Checked = True
    End Sub

    ''' <summary>
    ''' Returns the largest CompDeviation among the component scans of one sequence scan. For
    ''' example, SeqScanId "42" queries SequenceScanId = 42, while "abc" fails TryParse and returns
    ''' 0.0 without touching the database.
    ''' </summary>
    Private Function QuerySequenceDeviation(ByVal SeqScanId As String) As Double
        Dim strQuery As String
        Dim dtData As DataTable
        Dim lSeqScanId As Long

        If Not Long.TryParse(SeqScanId, lSeqScanId) Then
            QuerySequenceDeviation = 0.0
            Exit Function
        End If

        ' The id is inserted as the parsed Long, so only a plain number reaches the SQL text.
        strQuery = "SELECT MAX(CompDeviation) AS MaxDev FROM ComponentScans WHERE SequenceScanId = " & lSeqScanId.ToString()

        dtData = New DataTable
        g_Scan.ExecuteQuery(strQuery, dtData)
        ' A MAX query returns one row even when nothing matches, so the Else branch covers only an
        ' empty result from ExecuteQuery.
        If dtData.Rows.Count > 0 Then
            QuerySequenceDeviation = ConvertToDouble(dtData.Rows(0)("MaxDev"))
        Else
            QuerySequenceDeviation = 0.0
        End If
    End Function

    ''' <summary>
    ''' Handles cbWaveform. The repaint and the clearing of stored signatures happen only when
    ''' QuerySignature returns True; if it fails, the old picture and stored signatures stay.
    ''' </summary>
    Private Sub cbWaveform_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbWaveform.SelectedIndexChanged
        If QuerySignature() Then
            picTrackerSignature.Invalidate()

            '09/16/10 Remove stored signatures when the tab is changed.  This should 
            '         be a command in the Waveform Library to clear stored signatures.
            ClearStoredSignatures()

        End If
    End Sub

    Private Sub picPreviewSignature_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviewSignature.MouseLeave
        ' Leaving the preview picture turns realtime preview off if either the checkbox or the
        ' preview timer is still active.
        If chkPreviewRealtime.Checked Or timerPreview.Enabled = True Then
            chkPreviewRealtime.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Releases each slot's tables and image. The table and image fields still point at the
    ''' disposed objects afterwards, so they must be reloaded before use.
    ''' </summary>
    Sub ClearSigantures()
        For i As Integer = 0 To m_Signatures.Length - 1
            With m_Signatures(i)
                If .dtCompareSigData IsNot Nothing Then
                    .dtCompareSigData.Clear()
                    .dtCompareSigData.Dispose()
                End If
                If .dtSigData IsNot Nothing Then
                    .dtSigData.Clear()
                    .dtSigData.Dispose()
                End If
                ' The image is disposed but not set to Nothing, so code must not draw it after
                ' this call.
                If .HardwareImage IsNot Nothing Then .HardwareImage.Dispose()
                .HardwareSig = Nothing
                ReDim .HardwareWaveform(-1)
            End With

        Next
    End Sub

    Private Sub FormSignature_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Any key release clears the flag, even a key other than Ctrl released while Ctrl is still
        ' held.
        gControlKeyDown = False
    End Sub

    Private Sub FormSignature_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' e.Control is True whenever Ctrl is held with the key, so Ctrl+S sets the flag. A key
        ' pressed without Ctrl clears it.
        If e.Control Then
            gControlKeyDown = True
        Else
            gControlKeyDown = False
        End If
    End Sub

End Class
