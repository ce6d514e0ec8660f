#Region " Imports "

Imports System
Imports System.Data
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports TrackerClass


#End Region

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Data Members "

#Region " old code "
    ' With rows and columns
    ' If you have just rows just make columns equal zero
    ' as for just one signature, rows and columns are equal to 1
#End Region

#Region " new datum code "


#End Region


#End Region

#Region " Controls "

#End Region


#Region " new Trouble Sheet Code"

    'Compare and scan pins parameters:
    '     iFailed - contains the result of a scan (FAIL, PASS, NOREFERENCE)
    '     iRanges - contains the number of enabled ranges
    '     baSigData, baRefSigData - contain the pin scan data, the scanned signature
    '                      will be in baSigData and the compare reference will be
    '                      in baRefSigData
    '
    'Note: The DoScanPin function assumes:
    '     1) that all appropriate tables are declared and assigned memory
    '     2) that the correct pin has been chosen as the active pin
    '        (i.e. call GetCurrentDataRow -> g_Pin.SetCurrentDataRow for the
    '              desired pin)
    '     3) that TestAssist/Tracker is in the correct test system mode
    '        (i.e. the FxTs function has been called with a non-zero
    '        parameter)
    '     4) that float values are properly detected by the calling
    '        procedure (i.e. TestCompPin or TestNetPins)
    '
    Public Function DoScanPin(ByVal sSerialNumber As String,
                            ByVal bPrompt As Boolean,
                            ByRef iFailed As Integer,
                            ByRef iRanges As Integer,
                            ByRef baSigData() As Byte,
                            ByRef baRefSigData() As Byte) As Boolean
        Dim sSql As String
        Dim iValue As Integer
        Dim iMin As Integer
        ' ScanId of the reference scan with the lowest compare value over all ranges; used only in
        ' the "Component/Net" and "Pin" modes to pick which scan's reference data is copied.
        Dim lScanIdMin As Long
        ' Lowest compare value found so far for the current range, reset to 3000 at the start of
        ' each range.
        Dim iMinr As Integer
        Dim sAccessGroup As String
        Dim sPulseType As String
        ' Overall result value, starting at 3000; any value above zero at the end makes iFailed 1.
        Dim iSignature As Integer
        Dim iDeltaXr As Integer
        Dim pulseTypeValue As DorrovelTracker.PulseType
        Dim bEach As Boolean
        Dim bDone As Boolean
        Dim bAll As Boolean
        Dim bMerge As Boolean
        Dim tbPinScan As DataTable
        Dim tbRange As DataTable
        Dim sComparePriority As String

        ' These were used for grouping reference information:
        Dim dataRowSequence As DataRow = Nothing
        Dim dataRowComponent As DataRow = Nothing
        Dim dataRowPin As DataRow = Nothing
        Dim dataRowPinScan As DataRow
        Dim dataRowRange As DataRow

        ' Scratch buffer for one range, 201 bytes (0 to 200); only the first 200 are copied into
        ' baSigData.
        Dim baSig(0 To 200) As Byte

        dataRowSequence = Nothing
        dataRowComponent = Nothing
        dataRowPin = Nothing
        dataRowPinScan = Nothing
        tbPinScan = Nothing
        dataRowRange = Nothing

        ' Field 11 of the tab-separated general defaults chooses how a reference is picked:
        ' "Component/Net" and "Pin" pick one whole scan, "Range" picks the best reference for each
        ' range on its own, and any other value copies no reference at all.
        Dim arrDefaults() As String = Split(g_Defaults.GetGeneralDefaults(), vbTab) 'Used for Compare Priority

        ' Get the current data rows:
        g_Sequence.GetCurrentDataRow(dataRowSequence)
        ' Each missing current row returns False before the instrument is touched or any output
        ' array is resized.
        If dataRowSequence Is Nothing Then Return False
        g_Component.GetCurrentDataRow(dataRowComponent)
        If dataRowComponent Is Nothing Then Return False
        g_Pin.GetCurrentDataRow(dataRowPin)
        If dataRowPin Is Nothing Then Return False

        'Step 1: Check if SAME or ALL signature has > 1 reference. If it does,
        'force MIN/MAX mode.

        sComparePriority = ConvertToString(dataRowSequence("ComparePriority"))

        ' bMerge marks that tbPinScan holds usable references; bEach keeps the priority loop
        ' running; bDone records that the "All" query has run and bAll that the "Merge" query has
        ' run, so each query runs at most once.
        bMerge = False
        bEach = True
        bDone = False
        bAll = False

        ' The loop tries the reference queries in a fixed fallback order and stops at the first
        ' query that returns more than one row. Starting from "Same", the order is Same, All,
        ' Merge; starting from "Merge", it is Merge, All. Any other or empty priority leaves the
        ' loop at once with no references.
        While bEach = True

            Select Case sComparePriority
                Case "Same"
                    ' Narrowest query: compare-enabled scans of this pin that share the given
                    ' serial number. Single quotes in the serial number are doubled so that the
                    ' text stays inside the SQL literal.
                    sSql = "SELECT Signatures.ScanId, Signatures.RangeId, " &
                      "Signatures.Horizontal, Signatures.Vertical " &
                      "FROM ComponentScans, Components, Pins, Ranges, Signatures " &
                      "WHERE ComponentScans.CompNetId = Components.CompNetId " &
                      "AND Pins.CompNetId = Components.CompNetId " &
                      "AND Pins.PinId = Ranges.PinId " &
                      "AND Signatures.RangeId = Ranges.RangeId " &
                      "AND Pins.PinId = " & g_Pin.GetId() & " " &
                      "AND ComponentScans.Compare = True " &
                      "AND ComponentScans.SerialNumber = '" & Replace(sSerialNumber, "'", "''") & "'"

                    tbPinScan = New DataTable
                    g_Signature.ExecuteQuery(sSql, tbPinScan)

                    If Not tbPinScan Is Nothing Then
                        ' Only more than one row counts as a usable reference set; the table is
                        ' then kept for the scan below, and Continue While leaves the loop because
                        ' bEach is now False.
                        If tbPinScan.Rows.Count > 1 Then
                            bMerge = True
                            bEach = False
                            Continue While
                        Else
                            ' A result of zero or exactly one row is discarded, and the next
                            ' priority is tried.
                            tbPinScan.Clear()
                            tbPinScan.Dispose()
                            tbPinScan = Nothing
                        End If
                    End If

                    ' bDone is False only if "All" has not run yet, so "Same" falls through to
                    ' "All" once; otherwise an empty priority ends the loop through Case Else.
                    If bDone = False Then
                        'Look at ALL signature
                        sComparePriority = "All"
                    Else
                        'Does not matter
                        sComparePriority = ""
                    End If
                Case "All"
                    ' Set first, so that "Merge" does not send control back to "All".
                    bDone = True

                    ' Same as the "Same" query but without the serial number filter, so
                    ' compare-enabled scans from any serial number are included.
                    sSql = "SELECT Signatures.ScanId, Signatures.RangeId, " &
                    "Signatures.Horizontal, Signatures.Vertical " &
                    "FROM ComponentScans, Components, Pins, Ranges, Signatures " &
                    "WHERE ComponentScans.CompNetId = Components.CompNetId " &
                    "AND Pins.CompNetId = Components.CompNetId " &
                    "AND Pins.PinId = Ranges.PinId " &
                    "AND Signatures.RangeId = Ranges.RangeId " &
                    "AND Pins.PinId = " & g_Pin.GetId() & " " &
                    "AND ComponentScans.Compare = True"

                    tbPinScan = New DataTable
                    g_Signature.ExecuteQuery(sSql, tbPinScan)

                    If Not tbPinScan Is Nothing Then
                        If tbPinScan.Rows.Count > 1 Then
                            bMerge = True
                            bEach = False
                            Continue While
                        Else
                            tbPinScan.Clear()
                            tbPinScan.Dispose()
                            tbPinScan = Nothing
                        End If
                    End If

                    ' After "All", the MinMax references are tried once; after that, the empty
                    ' priority ends the loop.
                    If bAll = False Then
                        'Look at MERGE
                        sComparePriority = "Merge"
                    Else
                        'Does not matter
                        sComparePriority = ""
                    End If

                Case "Merge"
                    'We're done struggling with this:
                    bAll = True

                    ' Selects scans flagged MinMax instead of Compare for this pin, with no serial
                    ' number filter.
                    sSql = "SELECT Signatures.ScanId, Signatures.RangeId, " &
                        "Signatures.Horizontal, Signatures.Vertical " &
                        "FROM ComponentScans, Components, Pins, Ranges, Signatures " &
                        "WHERE ComponentScans.CompNetId = Components.CompNetId " &
                        "AND Components.CompNetId = Pins.CompNetId " &
                        "AND Pins.PinId = Ranges.PinId " &
                        "AND Signatures.RangeId = Ranges.RangeId " &
                        "AND Pins.PinId = " & g_Pin.GetId() & " " &
                        "AND ComponentScans.MinMax = True"

                    tbPinScan = New DataTable
                    g_Signature.ExecuteQuery(sSql, tbPinScan)

                    If Not tbPinScan Is Nothing Then
                        If tbPinScan.Rows.Count > 1 Then
                            bMerge = True
                            bEach = False
                            Continue While
                        Else
                            tbPinScan.Clear()
                            tbPinScan.Dispose()
                            tbPinScan = Nothing
                        End If
                    End If

                    ' When "Merge" was the starting priority, "All" has not run yet, so it is
                    ' tried next; otherwise the search ends.
                    If bDone = False Then
                        sComparePriority = "All"
                    Else
                        'Does not matter
                        sComparePriority = ""
                    End If

                Case Else
                    ' Ends the loop for an empty or unknown priority; tbPinScan is then Nothing,
                    ' so no references are compared and iSignature stays at 3000.
                    bEach = False
            End Select

        End While

        Try

            If g_Tracker Is Nothing = True Then
                Return False
            End If

            ' 3000 serves as the "no match yet" value for both iSignature and iMinr; a compare
            ' value must be lower to replace it.
            iSignature = 3000
            lScanIdMin = 0
            ' Check if dataRowPin is OK, should be if we got to here
            If Not dataRowPin Is Nothing Then

                ' Get all of the ranges
                sSql = "SELECT RangeId, Voltage, Frequency, Resistance, Delay, " &
                  "MaxSamples, Tolerance " &
                  "FROM Ranges " &
                  "WHERE PinId = " & ConvertToString(ConvertToLong(dataRowPin("PinId"))) & " " &
                  "AND Enable = TRUE"

                tbRange = New DataTable
                g_Range.ExecuteQuery(sSql, tbRange)
                ' Each enabled range of the pin is scanned once, in the order the query returns
                ' them.
                If tbRange Is Nothing Then Return False
                iRanges = tbRange.Rows.Count
                ' Each range gets a 200-byte slot starting at range index * 200, e.g. with 3
                ' ranges the second range uses bytes 200 to 399. ReDim of n*200 gives n*200+1
                ' elements. Both arrays are replaced, so data passed in by the caller is lost.
                ReDim baSigData((tbRange.Rows.Count * 200))
                ReDim baRefSigData((tbRange.Rows.Count * 200))
                ' iValue counts only the non-Nothing ranges, starting at 0 for the first, and
                ' gives the slot index.
                iValue = -1

                For Each dataRowRange In tbRange.Rows
                    g_Dorrovel.DoEvents()
                    ' Reset for each range, so "Range" mode finds the best reference of this range
                    ' only.
                    iMinr = 3000
                    If Not dataRowRange Is Nothing Then
                        iValue = iValue + 1
                        'Set the Voltage/Resistance/Frequency:
                        If SetVRF(ConvertToString(dataRowRange("Voltage")),
                                ConvertToString(dataRowRange("Resistance")),
                                ConvertToString(dataRowRange("Frequency"))) = False Then
                            ' SetVRF is expected to report its own error; this method only stops
                            ' the scan.
                            Return False
                        End If

                        'Set the Sampling/Range Delay/Signature Type:
                        If g_Tracker.SetSignatureSettings(0, 1, 0, 0,
                                                        ConvertToShort(ConvertToDouble(ConvertToString(dataRowRange("Delay"))) * 1000),
                                                        ConvertToShort(dataRowRange("MaxSamples"))) <> 0 Then
                            ' The Delay value is multiplied by 1000 before being converted to a
                            ' short, e.g. 0.25 becomes 250.
                            DisplayMessage("Cannot set signature settings on Tracker.",
                                         MsgBoxStyle.Critical, "Set Signature Settings", True)
                            Return False
                        End If

                        ' Pulse is compared without regard to case because of UCase, but PulseType
                        ' must match "+", "-" or "+-" exactly. Any other combination, and DC with
                        ' "+-", gives pulse type 0, the same as OFF.
                        sAccessGroup = UCase(ConvertToString(dataRowPin("Pulse")))
                        sPulseType = ConvertToString(dataRowPin("PulseType"))

                        Select Case sAccessGroup
                            Case "OFF"
                                pulseTypeValue = 0
                            Case "DC"
                                Select Case sPulseType
                                    Case "+"
                                        pulseTypeValue = 7
                                    Case "-"
                                        pulseTypeValue = 11
                                    Case "+-"
                                        pulseTypeValue = 0
                                    Case Else
                                        pulseTypeValue = 0
                                End Select
                            Case "PULSE"
                                Select Case sPulseType
                                    Case "+"
                                        pulseTypeValue = 5
                                    Case "-"
                                        pulseTypeValue = 9
                                    Case "+-"
                                        pulseTypeValue = 13
                                    Case Else
                                        pulseTypeValue = 0
                                End Select
                            Case Else
                                pulseTypeValue = 0
                        End Select

                        ' The pulse generator is set for every range, but the values come from the
                        ' pin row, so they are the same for every range of this pin.
                        If g_Tracker.SetPulseGenerator(ConvertToShort(dataRowPin("DutyCycle")),
                                                     ConvertToDouble(dataRowPin("PulseLevel")),
                                                     pulseTypeValue) <> 0 Then
                            DisplayMessage("Cannot set Pulse Generator on Tracker.",
                                         MsgBoxStyle.Critical, "Scan Pin", True)
                            Return False
                        End If

                        ' Every instrument call in the loop returns nonzero on failure; each
                        ' failure shows a critical message and returns False, and ranges already
                        ' scanned are kept only in baSigData.
                        If g_Tracker.QuerySignature(baSig, True, True, True, chkFilter.Checked, True) <> 0 Then
                            DisplayMessage("Cannot Query Signature from Tracker.",
                                     MsgBoxStyle.Critical, "Scan Pin", True)
                            Return False
                        End If

                        ' Copies the 200 scanned bytes into this range's slot; byte 200 of baSig
                        ' is not copied.
                        For j = 0 To 199
                            baSigData(iValue * 200 + j) = baSig(j)
                        Next j

                        ' Get the application's CD when compare is enabled and
                        ' no comparison was made
                        If Not tbPinScan Is Nothing Then
                            ' References are compared only when the priority search found more
                            ' than one row.
                            If bMerge = True Then

                                For Each dataRowPinScan In tbPinScan.Rows
                                    ' Only reference rows recorded for the same RangeId as the
                                    ' range just scanned are compared; both ids are compared as
                                    ' text after conversion to Long.
                                    If ConvertToString(ConvertToLong(dataRowPinScan("RangeId"))) =
                                        ConvertToString(ConvertToLong(dataRowRange("RangeId"))) Then
                                        ' Compares the scan with the Horizontal data of the
                                        ' reference only; iMin receives the compare value, and
                                        ' lower means closer.
                                        CompareSignature(baSig,
                                                     ConvertToByteArray(dataRowPinScan("Horizontal")),
                                                     ConvertToInteger(dataRowRange("Tolerance")),
                                                     iMin,
                                                     iDeltaXr)
                                        Select Case arrDefaults(11)
                                            Case "Component/Net", "Pin"
                                                ' Keeps the lowest value over every range and
                                                ' reference, and remembers which ScanId produced it.
                                                ' Because the test is a strict <, a tie keeps the
                                                ' first scan found.
                                                If iMin < iSignature Then
                                                    iSignature = iMin
                                                    lScanIdMin = ConvertToLong(dataRowPinScan("ScanId"))
                                                End If
                                            Case "Range"
                                                ' In "Range" mode the reference slot is overwritten
                                                ' each time a closer reference for this range is
                                                ' found, so at the end of the range it holds the
                                                ' best one.
                                                If iMin < iMinr Then
                                                    iMinr = iMin
                                                    ' Reference layout for each 200-byte slot: the first
                                                    ' 100 bytes come from Horizontal and the next 100
                                                    ' from Vertical, e.g. range 1 gets Horizontal in 200
                                                    ' to 299 and Vertical in 300 to 399.
                                                    For j = 0 To 99
                                                        baRefSigData((iValue) * 200 + j) = ConvertToByteArray(dataRowPinScan("Horizontal"))(j)
                                                        baRefSigData((iValue) * 200 + j + 100) = ConvertToByteArray(dataRowPinScan("Vertical"))(j)
                                                    Next j
                                                End If
                                        End Select
                                    End If
                                Next

                                If iMinr < iSignature Then
                                    iSignature = iMinr
                                End If
                            End If
                        End If
                    End If
                Next


                ' Only a value of zero or less counts as a pass; with no usable references
                ' iSignature stays at 3000, so the result is 1.
                If iSignature > 0 Then
                    iFailed = 1 'got a FAIL
                Else
                    iFailed = 0
                End If

                ' In "Component/Net" and "Pin" modes, the reference is filled only after all
                ' ranges are scanned, because the winning ScanId is known only then.
                Select Case arrDefaults(11)
                    Case "Component/Net", "Pin"

                        ' Restarts the slot counter so that each range's reference lines up with
                        ' its scanned data in baSigData.
                        iValue = -1

                        For Each dataRowRange In tbRange.Rows
                            If Not dataRowRange Is Nothing Then
                                iValue = iValue + 1
                                If Not tbPinScan Is Nothing Then
                                    ' Get the last compared Application's CD for the given signature
                                    If bMerge = True Then
                                        For Each dataRowPinScan In tbPinScan.Rows
                                            ' Copies the winning scan's reference for each range.
                                            ' A range with no row for that scan keeps the zeros
                                            ' from ReDim.
                                            If ConvertToLong(dataRowPinScan("ScanId")) = lScanIdMin And ConvertToLong(dataRowPinScan("RangeId")) = ConvertToLong(dataRowRange("RangeId")) Then
                                                For j = 0 To 99
                                                    baRefSigData((iValue) * 200 + j) = ConvertToByteArray(dataRowPinScan("Horizontal"))(j)
                                                    baRefSigData((iValue) * 200 + j + 100) = ConvertToByteArray(dataRowPinScan("Vertical"))(j)
                                                Next j
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next

                    ' "Range" mode already filled baRefSigData inside the scan loop.
                    Case "Range"
                End Select

                ' Both tables are released only on this normal path.
                If Not tbPinScan Is Nothing Then
                    tbPinScan.Clear()
                    tbPinScan.Dispose()
                    tbPinScan = Nothing
                End If

                If Not tbRange Is Nothing Then
                    tbRange.Clear()
                    tbRange.Dispose()
                    tbRange = Nothing
                End If
            End If

            ' True means every enabled range was scanned; the pass or fail result is returned in
            ' iFailed, not in the return value.
            Return True

        Catch exception As Exception
            DisplayException(exception)
        End Try


        ' Reached only after an exception, which DisplayException has already reported.
        Return False
    End Function

    ''' <summary>
    ''' Empties the trouble sheet: the four result lists, the signature panel and its scroll bars,
    ''' and the sheet's counters and ids, then disables the trouble sheet buttons.
    ''' </summary>
    Public Sub ClearTroublesheet()
        Try
            If Not lstFailedItems Is Nothing Then
                ' DataSource must be cleared first, because a ListBox does not allow Items.Clear
                ' while it is data bound.
                lstFailedItems.DataSource = Nothing
                lstFailedItems.Items.Clear()
                lstFailedItems.Update()
            End If
            If Not lstRemovedItems Is Nothing Then
                lstRemovedItems.DataSource = Nothing
                lstRemovedItems.Items.Clear()
                lstRemovedItems.Update()
            End If
            If Not lstPassedItems Is Nothing Then
                lstPassedItems.DataSource = Nothing
                lstPassedItems.Items.Clear()
                lstPassedItems.Update()
            End If
            If Not lstNoRefItems Is Nothing Then
                lstNoRefItems.DataSource = Nothing
                lstNoRefItems.Items.Clear()
                lstNoRefItems.Update()
            End If

            ' Removes the signature controls from the panel; ClearSignatureBox then also receives
            ' the m_SigsTS array.
            panelSigTS.Controls.Clear()

            ' Setting both Maximum and Minimum to 0 leaves the scroll bars with no range to
            ' scroll.
            VBarTS.Maximum = 0
            HBarTS.Maximum = 0
            VBarTS.Minimum = 0
            HBarTS.Minimum = 0

            ClearSignatureBox(Me.panelSigTS, m_SigsTS)

            m_SignaturesTS = 0
            m_SigTSColumns = 0
            m_SigTSRows = 0
            ' -1 means no component or scan is loaded, which makes TSGroupEdit and TSNetEdit exit
            ' on their lookup.
            m_TSCompNetId = -1
            m_TSNumberOfPins = 0
            m_TSScanId = -1
            m_TSSerialNumber = ""
            ' Called last, after all state is reset, so the buttons are disabled only once the
            ' sheet is empty.
            TSEnableButtons(False)
        Catch excpt As Exception
            DisplayException(excpt)
        End Try
    End Sub

#End Region

#Region " new datum code "

    ''' <summary>
    ''' Opens the group dialog for the currently selected component and the pin and range of the
    ''' selected signature. The tree grids stay disabled while the modal dialog is open.
    ''' </summary>
    Private Sub SigGroupEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bIsComponent As Boolean
        Dim dataRowSequence As DataRow = Nothing
        Try
            Dim sCompId As String
            Dim sPinId As String
            Dim sRangeId As String
            Dim dataRowSignature As DataRow

            If g_Component Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub

            ' The sequence row decides below whether the dialog is told the item is a component.
            g_Sequence.GetCurrentDataRow(dataRowSequence)

            ' Pending tree edits are applied before the dialog opens, so it works on saved data.
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            ' Grids 2 to 4 are disabled before the dialog opens and enabled again afterwards in
            ' reverse order.
            g_Dorrovel.TreeFormGridEnable(False, 2)
            g_Dorrovel.TreeFormGridEnable(False, 3)
            g_Dorrovel.TreeFormGridEnable(False, 4)

            sCompId = g_Component.GetId()

            dataRowSignature = GetSignatureDataRow()

            ' PinId and RangeId come from the selected signature row, converted to Long and then
            ' to text for the dialog.
            sPinId = ConvertToString(ConvertToLong(dataRowSignature("PinId")))
            sRangeId = ConvertToString(ConvertToLong(dataRowSignature("RangeId")))

            ' Only a sequence Type of exactly "Components" passes True; every other type passes
            ' False.
            If ConvertToString(dataRowSequence("Type")) = "Components" Then
                bIsComponent = True
            Else
                bIsComponent = False
            End If

            ' True as the fourth argument makes this the group dialog; SigNetEdit passes False.
            Dim frm As New FormGroupNew(sCompId, sPinId, sRangeId, True, bIsComponent)
            Call ShowModalDialog(frm, False)

            g_Dorrovel.TreeFormGridEnable(True, 4)
            g_Dorrovel.TreeFormGridEnable(True, 3)
            g_Dorrovel.TreeFormGridEnable(True, 2)

            ' Grid 2 is refreshed after the dialog closes, so that changes made in it are shown.
            g_Dorrovel.TreeFormGridUpdate(2, False)

        Catch exception As Exception
            DisplayException(exception)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as SigGroupEdit but for nets: the fourth dialog argument is False and the fifth
    ''' is always True, so the sequence row is not read.
    ''' </summary>
    Private Sub SigNetEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If g_Component Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            g_Dorrovel.TreeFormGridEnable(False, 2)
            g_Dorrovel.TreeFormGridEnable(False, 3)
            g_Dorrovel.TreeFormGridEnable(False, 4)

            Dim dataRowSignature As DataRow
            Dim sCompId As String
            Dim sPinId As String
            Dim sRangeId As String

            sCompId = g_Component.GetId()
            dataRowSignature = GetSignatureDataRow()
            sPinId = ConvertToString(ConvertToLong(dataRowSignature("PinId")))
            sRangeId = ConvertToString(ConvertToLong(dataRowSignature("RangeId")))

            ' The ids come from g_Component and the selected signature row, as in SigGroupEdit.
            Dim frm As New FormGroupNew(sCompId, sPinId, sRangeId, False, True)
            Call ShowModalDialog(frm, False)

            g_Dorrovel.TreeFormGridEnable(True, 4)
            g_Dorrovel.TreeFormGridEnable(True, 3)
            g_Dorrovel.TreeFormGridEnable(True, 2)

            g_Dorrovel.TreeFormGridUpdate(2, False)
        Catch exception As Exception
            DisplayException(exception)
        End Try
    End Sub

#End Region

#Region " new Trouble Sheet code "

    ''' <summary>
    ''' Like SigGroupEdit, but the component comes from the trouble sheet's m_TSCompNetId rather
    ''' than the current selection in g_Component.
    ''' </summary>
    Private Sub TSGroupEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bIsComponent As Boolean
        Dim dataRowComponent As DataRow = Nothing
        Dim dataRowSequence As DataRow = Nothing
        Try
            Dim sRangeId As String
            Dim sPinId As String
            Dim tb As DataTable
            Dim sSql As String
            Dim result As DialogResult
            Dim dataRowSignature As DataRow

            If g_Component Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub

            g_Sequence.GetCurrentDataRow(dataRowSequence)

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            g_Dorrovel.TreeFormGridEnable(False, 2)
            g_Dorrovel.TreeFormGridEnable(False, 3)
            g_Dorrovel.TreeFormGridEnable(False, 4)

            ' m_TSCompNetId is inserted into the SQL as a number; after ClearTroublesheet it is
            ' -1.
            sSql = "SELECT CompNetId FROM Components WHERE CompNetId = " & m_TSCompNetId
            tb = New DataTable
            g_Component.ExecuteQuery(sSql, tb)
            ' Only an exact single match is used; zero or several rows leave dataRowComponent as
            ' Nothing, and the method exits.
            If tb.Rows.Count = 1 Then
                dataRowComponent = tb.Rows(0)
            End If
            If dataRowComponent Is Nothing Then
                g_Dorrovel.TreeFormGridEnable(True, 4)
                g_Dorrovel.TreeFormGridEnable(True, 3)
                g_Dorrovel.TreeFormGridEnable(True, 2)
                Exit Sub
            End If

            dataRowSignature = GetSignatureDataRow()
            sPinId = ConvertToString(ConvertToLong(dataRowSignature("PinId")))
            sRangeId = ConvertToString(ConvertToLong(dataRowSignature("RangeId")))

            If ConvertToString(dataRowSequence("Type")) = "Components" Then
                bIsComponent = True
            Else
                bIsComponent = False
            End If

            ' The component id is read back from the matched row, so the dialog receives the
            ' trouble sheet component that was checked to exist.
            Dim frm As New FormGroupNew(ConvertToString(ConvertToLong(dataRowComponent("CompNetId"))), sPinId, sRangeId, True, bIsComponent)
            result = ShowModalDialog(frm, False)

            g_Dorrovel.TreeFormGridEnable(True, 4)
            g_Dorrovel.TreeFormGridEnable(True, 3)
            g_Dorrovel.TreeFormGridEnable(True, 2)

            g_Dorrovel.TreeFormGridUpdate(2, False)

            ' The lookup table is released only after the dialog has closed and the grids are
            ' refreshed.
            tb.Clear()
            tb.Dispose()
            tb = Nothing
        Catch exception As Exception
            DisplayException(exception)
        End Try
    End Sub

    ''' <summary>
    ''' Net version of TSGroupEdit: the same m_TSCompNetId lookup, but the dialog gets False as the
    ''' fourth argument and True as the fifth.
    ''' </summary>
    Private Sub TSNetEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataRowComponent As DataRow = Nothing
        Try
            Dim sRangeId As String
            Dim sPinId As String
            Dim tb As DataTable
            Dim sSql As String
            Dim result As DialogResult
            Dim dataRowSignature As DataRow

            If g_Component Is Nothing Then Exit Sub
            If g_Pin Is Nothing Then Exit Sub

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            g_Dorrovel.TreeFormGridEnable(False, 2)
            g_Dorrovel.TreeFormGridEnable(False, 3)
            g_Dorrovel.TreeFormGridEnable(False, 4)

            ' Checks that the trouble sheet component still exists before the dialog opens.
            sSql = "SELECT CompNetId FROM Components WHERE CompNetId = " & m_TSCompNetId
            tb = New DataTable
            g_Component.ExecuteQuery(sSql, tb)
            If tb.Rows.Count = 1 Then
                dataRowComponent = tb.Rows(0)
            End If
            If dataRowComponent Is Nothing Then
                g_Dorrovel.TreeFormGridEnable(True, 4)
                g_Dorrovel.TreeFormGridEnable(True, 3)
                g_Dorrovel.TreeFormGridEnable(True, 2)
                Exit Sub
            End If

            dataRowSignature = GetSignatureDataRow()
            sPinId = ConvertToString(ConvertToLong(dataRowSignature("PinId")))
            sRangeId = ConvertToString(ConvertToLong(dataRowSignature("RangeId")))

            ' The dialog result is stored but not used; grids 2 to 4 are enabled again and grid 2
            ' is refreshed whatever the user chose.
            Dim frm As New FormGroupNew(ConvertToString(ConvertToLong(dataRowComponent("CompNetId"))), sPinId, sRangeId, False, True)
            result = ShowModalDialog(frm, False)

            g_Dorrovel.TreeFormGridEnable(True, 4)
            g_Dorrovel.TreeFormGridEnable(True, 3)
            g_Dorrovel.TreeFormGridEnable(True, 2)

            g_Dorrovel.TreeFormGridUpdate(2, False)

            tb.Clear()
            tb.Dispose()
            tb = Nothing
        Catch exception As Exception
            DisplayException(exception)
        End Try
    End Sub

#End Region


End Class
