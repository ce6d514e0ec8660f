Partial Public Class FormImage

    Inherits System.Windows.Forms.Form

#Region "Component Image Scan Drawing"
#Region "User supplied pass reading"
    ''' <summary>
    ''' Loads one scan's pin readings into parallel arrays indexed by result-row order. It
    ''' optionally subtracts a reference scan's readings slot by slot, then draws one square per pin
    ''' at its Z1 coordinates. When a reference table is obtained, bGridOnly becomes True and is
    ''' passed to every square. Drawing stops at the first square for which DrawImageSquare returns
    ''' False.
    ''' </summary>
    Private Sub DrawComponentImage(ByVal lScanId As Long, ByVal lRefId As Long)
        Try
            Dim bGridOnly As Boolean
            ' The arrays start with one element and are resized to the scan's row count. A
            ' zero-row result gives zero-length arrays, so the draw loop does nothing.
            Dim sPinTester(0) As String
            Dim dPinTPX(0) As Double
            Dim dPinTPY(0) As Double
            Dim dReading(0) As Double
            Dim dPinSpacing As Double
            Dim sSql As String
            Dim Rs As DataRow
            Dim rsPins As DataTable
            Dim i As Integer
            Dim dX As Double
            Dim dY As Double
            Dim dReadingValue As Double
            Dim lTesterSys As Integer
            Dim sTesterName As String
            ' Stays False unless the reference block below runs and gets a table back.
            bGridOnly = False
            ' A non-positive scan id skips both this load and the final draw loop.
            If lScanId <= 0 Then
            Else
                ' Rows come out in Pins.OrderNumber order. The reference pass subtracts by
                ' position, so row k here pairs with row k of the reference result. Only
                ' signatures with SigMax = False are read.
                sSql = "SELECT Pins.Z1X AS TPX, Pins.Z1Y AS TPY, Signatures.Reading AS SR, Components.PinSpacing AS CPS, Ranges.Tester AS RT" & " FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId" & " INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId" & " INNER JOIN Ranges ON Ranges.PinId = Pins.PinId" & " INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId AND Signatures.ScanId = ComponentScans.CompScanId" & " WHERE Signatures.SigMax = False AND ComponentScans.CompScanId = " & lScanId & " ORDER BY Pins.OrderNumber"
                rsPins = New DataTable
                g_Signature.ExecuteQuery(sSql, rsPins)
                If rsPins Is Nothing Then
                Else
                    Dim ii As Integer
                    ReDim sPinTester(rsPins.Rows.Count - 1)
                    ReDim dPinTPX(rsPins.Rows.Count - 1)
                    ReDim dPinTPY(rsPins.Rows.Count - 1)
                    ReDim dReading(rsPins.Rows.Count - 1)
                    ' Starts at -1 and is incremented before each store, so the first row lands in
                    ' slot 0.
                    ii = -1
                    For Each Rs In rsPins.Rows
                        ii += 1
                        sPinTester(ii) = ConvertToString(Rs.Item("RT"))
                        dPinTPX(ii) = ConvertToDouble(Rs.Item("TPX"))
                        dPinTPY(ii) = ConvertToDouble(Rs.Item("TPY"))
                        dReading(ii) = ConvertToDouble(Rs.Item("SR"))
                        ' Overwritten on every row, so the value from the last row is the spacing
                        ' used for every square. It is converted from Microns into
                        ' g_Dorrovel.m_UnitOfMeasure.
                        dPinSpacing = Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(Rs.Item("CPS"))), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Next
                    ' The table is cleared and disposed as soon as its values are copied into the
                    ' arrays, and the variable is reused for the reference query.
                    rsPins.Clear()
                    rsPins.Dispose()
                    rsPins = Nothing
                End If
            End If
            ' A non-positive reference id leaves the scan readings as absolute values and
            ' bGridOnly False.
            If lRefId <= 0 Then
            Else
                sSql = "SELECT Pins.Z1X AS TPX, Pins.Z1Y AS TPY, Signatures.Reading AS SR, Components.PinSpacing AS CPS, Ranges.Tester AS RT" & " FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId" & " INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId" & " INNER JOIN Ranges ON Ranges.PinId = Pins.PinId" & " INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId AND Signatures.ScanId = ComponentScans.CompScanId" & " WHERE Signatures.SigMax = False AND ComponentScans.CompScanId = " & lRefId & " ORDER BY Pins.OrderNumber"
                rsPins = New DataTable
                g_Signature.ExecuteQuery(sSql, rsPins)
                If rsPins Is Nothing Then
                Else
                    ' Pairing is purely positional. For example, a scan reading of 5.2 in slot 3
                    ' and a reference reading of 4.9 in row 3 leave about 0.3 in slot 3.
                    i = -1
                    If rsPins Is Nothing Then
                    Else
                        For Each Rs In rsPins.Rows
                            i += 1
                            If i >= dReading.Length Then Exit For
                            dReading(i) -= ConvertToDouble(Rs.Item("SR"))
                        Next
                    End If
                    rsPins.Clear()
                    rsPins.Dispose()
                    rsPins = Nothing
                    ' Set whenever a reference table comes back, even one with zero rows, which
                    ' then subtracts nothing.
                    bGridOnly = True
                End If
            End If
            ' Drawing is gated on the scan id again because the arrays hold data only if the scan
            ' load ran.
            If lScanId <= 0 Then
            Else
                For i = 0 To sPinTester.Length - 1
                    sTesterName = sPinTester(i)
                    dX = dPinTPX(i)
                    dY = dPinTPY(i)
                    dReadingValue = dReading(i)
                    ' A tester name that maps to a system number of zero or less is skipped
                    ' without stopping the loop.
                    lTesterSys = GetSystemNumber(sTesterName)
                    If lTesterSys <= 0 Then
                    Else
                        ' The square's label is the reading or difference formatted with
                        ' Double.ToString. The converted pin spacing is passed, while the
                        ' reading-based views pass 0.
                        If Not DrawImageSquare(lTesterSys, Nothing, dX, dY, dReadingValue.ToString, dReadingValue, dPinSpacing, bGridOnly, False, True, False, False, 0, False) Then Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' Squares drawn before the exception stay on screen. The exception is shown rather
            ' than rethrown.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the two-slot grid view from the current component and scan.
    ''' </summary>
    Private Sub rbGridSideBySide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbGridSideBySide.Click
        DrawGridSideBySide()
    End Sub
    ''' <summary>
    ''' Always reports 640 by 480, whatever the form or pane size.
    ''' </summary>
    Public Sub GetImageSize(ByRef iX As Integer, ByRef iY As Integer)
        iX = 640
        iY = 480
    End Sub

    ''' <summary>
    ''' The comparison includes the ampersand access-key marker, so a caption changed anywhere else
    ''' must keep exactly "&amp;Maximize" for this toggle to enlarge. Any other caption restores the
    ''' pane.
    ''' </summary>
    Private Sub btnGridMaximize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGridMaximize.Click
        If btnGridMaximize.Text = "&Maximize" Then
            g_Dorrovel.AdjustImagePane(True)
            btnGridMaximize.Text = "&Minimize"
            btnImageMaximize.Text = "&Minimize"
        Else
            g_Dorrovel.AdjustImagePane(False)
            btnGridMaximize.Text = "&Maximize"
            btnImageMaximize.Text = "&Maximize"
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as the grid button. Both handlers update both captions so the two buttons never
    ''' disagree.
    ''' </summary>
    Private Sub btnImageMaximize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImageMaximize.Click
        If btnImageMaximize.Text = "&Maximize" Then
            g_Dorrovel.AdjustImagePane(True)
            btnGridMaximize.Text = "&Minimize"
            btnImageMaximize.Text = "&Minimize"
        Else
            g_Dorrovel.AdjustImagePane(False)
            btnGridMaximize.Text = "&Maximize"
            btnImageMaximize.Text = "&Maximize"
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid for the current component, then fills slot 1 with that component's MinMax
    ''' scan for the current stimulus and slot 2 with the current scan. Both are drawn only when the
    ''' component row's Grid flag is True.
    ''' </summary>
    Private Sub DrawGridSideBySide()
        Dim rsComponent As DataRow = Nothing
        Dim rsStimulus As DataRow = Nothing
        Try
            Dim lCompScanId As Long
            Dim rsSS As DataTable
            Dim sSS As String
            ' All three globals must exist. g_Signature is not used directly here, but the other
            ' draw routines query through it.
            If g_Component Is Nothing Then : Exit Sub : End If
            If g_Scan Is Nothing Then : Exit Sub : End If
            If g_Signature Is Nothing Then : Exit Sub : End If
            ' The grid is cleared before the row checks, so it ends up empty even when nothing is
            ' drawn.
            ClearGrid(ConvertToLong(g_Component.GetId), True)
            g_Component.GetCurrentDataRow(rsComponent)
            If rsComponent Is Nothing Then Exit Sub
            g_Scan.GetCurrentDataRow(rsStimulus)
            ' The reference slot needs a current stimulus row as well. Convert.ToBoolean throws on
            ' a DBNull Grid value, and that lands in the Catch.
            If rsStimulus IsNot Nothing AndAlso Convert.ToBoolean(rsComponent.Item("Grid")) Then
                ' Looks for the MinMax scan of the same component under the same stimulus. Ids go
                ' through Val and CLng, so non-numeric text becomes 0.
                sSS = "SELECT ComponentScans.CompScanId AS SID" & " FROM ComponentScans" & " WHERE ComponentScans.MinMax = True" & " AND ComponentScans.CompNetId = " & CLng(Val(g_Component.GetId)) & " AND ComponentScans.StimulusId = " & CLng(Val(ConvertToString(rsStimulus.Item("StimulusId"))))
                rsSS = New DataTable
                g_Scan.ExecuteQuery(sSS, rsSS)
                If rsSS Is Nothing Then
                Else
                    ' Only an exact single match is drawn. Zero matches or several leave slot 1
                    ' empty.
                    If rsSS.Rows.Count = 1 Then
                        lCompScanId = ConvertToLong(rsSS.Rows(0).Item("SID"))
                        DrawComponentGrid(lCompScanId, 0, True, 1)
                    End If
                    rsSS.Clear()
                    rsSS.Dispose()
                    rsSS = Nothing
                End If
            End If
            ' Slot 2 is drawn from g_Scan's current id even when no reference was found.
            If Convert.ToBoolean(rsComponent.Item("Grid")) Then
                DrawComponentGrid(ConvertToLong(g_Scan.GetId), 0, True, 2)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any exception from selecting the tab, such as an unmatched name, is shown through
    ''' DisplayException instead of reaching the caller.
    ''' </summary>
    Public Sub SelectTab(ByVal sName As String)
        Try
            TabControl.SelectTab(sName)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when g_Scan exists and reports at least one row. The current row's CompScanId,
    ''' SequenceScanId and StimulusId are passed as strings.
    ''' </summary>
    Private Sub rbImageMerge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImageMerge.Click
        Dim rsScan As DataRow = Nothing
        Dim lRowCnt As Long
        If g_Scan Is Nothing Then
        Else
            g_Scan.GetRowCount(lRowCnt)
            If lRowCnt <= 0 Then
            Else
                g_Scan.GetCurrentDataRow(rsScan)
                DrawMergeImage(ConvertToString(rsScan.Item("CompScanId")), ConvertToString(rsScan.Item("SequenceScanId")), ConvertToString(rsScan.Item("StimulusId")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guard and arguments as the merge button, but routed to the difference view.
    ''' </summary>
    Private Sub RbImageMergeDiff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbImageMergeDiff.Click
        Dim rsScan As DataRow = Nothing
        Dim lRowCnt As Long
        If g_Scan Is Nothing Then
        Else
            g_Scan.GetRowCount(lRowCnt)
            If lRowCnt <= 0 Then
            Else
                g_Scan.GetCurrentDataRow(rsScan)
                DrawDifferenceImage(ConvertToString(rsScan.Item("CompScanId")), ConvertToString(rsScan.Item("SequenceScanId")), ConvertToString(rsScan.Item("StimulusId")))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same guard and arguments, routed to the plain reading view.
    ''' </summary>
    Private Sub rbImageReading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImageReading.Click
        Dim rsScan As DataRow = Nothing
        Dim lRowCnt As Long
        If g_Scan Is Nothing Then
        Else
            g_Scan.GetRowCount(lRowCnt)
            If lRowCnt <= 0 Then
            Else
                g_Scan.GetCurrentDataRow(rsScan)
                DrawReadingImage(ConvertToString(rsScan.Item("CompScanId")), ConvertToString(rsScan.Item("SequenceScanId")), ConvertToString(rsScan.Item("StimulusId")))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same guard and arguments, routed to the two-pane view.
    ''' </summary>
    Private Sub rbImageSideBySide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImageSideBySide.Click
        Dim rsScan As DataRow = Nothing
        Dim lRowCnt As Long
        If g_Scan Is Nothing Then
        Else
            g_Scan.GetRowCount(lRowCnt)
            If lRowCnt <= 0 Then
            Else
                g_Scan.GetCurrentDataRow(rsScan)
                Call DrawImageSideBySide(ConvertToString(rsScan.Item("CompScanId")), ConvertToString(rsScan.Item("SequenceScanId")), ConvertToString(rsScan.Item("StimulusId")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one square per non-Grid signature, centred where g_Dorrovel.GetComponentCenter places
    ''' the component. The label is the raw reading. A positive SequenceScanId widens the query to
    ''' every component scan in that sequence scan; otherwise only the given component scan is read.
    ''' </summary>
    Private Sub DrawReadingImage(ByVal sCompScanId As String, ByVal sSeqScanId As String, ByVal sStimulusId As String)
        Try
            Dim rsSignature As DataRow
            Dim rsSignatures As DataTable
            Dim sSql As String
            Dim dX As Double
            Dim dY As Double
            If g_Component Is Nothing Then : Exit Sub : End If
            If g_Scan Is Nothing Then : Exit Sub : End If
            If g_Signature Is Nothing Then : Exit Sub : End If
            ' False clears the single-pane layout, matching the pane number 0 passed to
            ' DrawImageSquare below.
            ClearImage(False)
            ' Val returns 0 for empty or non-numeric text, so such a SequenceScanId falls back to
            ' the CompScanId query. Val("12abc") gives 12 and selects the sequence query.
            If Val(sSeqScanId) > 0 Then
                sSql = "SELECT * FROM Components" & " INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.SequenceScanId = " & CLng(Val(sSeqScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId))
            Else
                sSql = "SELECT * FROM Components" & " INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.CompScanId = " & CLng(Val(sCompScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId))
            End If
            rsSignatures = New DataTable
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                For Each rsSignature In rsSignatures.Rows
                    ' Grid components are left to the grid views and are not drawn here.
                    If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                        g_Dorrovel.GetComponentCenter(rsSignature, dX, dY, False, False, 0, 0)
                        ' No pin spacing is passed (0), and the reading's text form doubles as the
                        ' label. A False return ends the loop early.
                        If Not DrawImageSquare(GetSystemNumber(ConvertToString(rsSignature.Item("Tester"))), rsSignature, dX, dY, ConvertToString(rsSignature.Item("Reading")), ConvertToDouble(rsSignature.Item("Reading")), 0, False, False, False, True, False, 0, False) Then Exit For
                    End If
                Next
                rsSignatures.Clear()
                rsSignatures.Dispose()
                rsSignatures = Nothing
            End If
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like DrawReadingImage, but only MinMax component scans and their SigMin signatures are
    ''' read, so the merged view shows those stored readings.
    ''' </summary>
    Private Sub DrawMergeImage(ByVal sCompScanId As String, ByVal sSeqScanId As String, ByVal sStimulusId As String)
        Try
            Dim rsSignatures As DataTable
            Dim rsSignature As DataRow
            Dim sSql As String
            Dim dX As Double
            Dim dY As Double
            If g_Component Is Nothing Then : Exit Sub : End If
            If g_Scan Is Nothing Then : Exit Sub : End If
            If g_Signature Is Nothing Then : Exit Sub : End If
            ClearImage(False)
            If Val(sSeqScanId) > 0 Then
                ' Both branches add the same MinMax and SigMin filters. Only the scan selector
                ' differs.
                sSql = "SELECT * FROM Components" & " INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.SequenceScanId = " & CLng(Val(sSeqScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " AND ComponentScans.MinMax = True AND Signatures.SigMin = True"
            Else
                sSql = "SELECT * FROM Components" & " INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.CompScanId = " & CLng(Val(sCompScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " AND ComponentScans.MinMax = True AND Signatures.SigMin = True"
            End If
            rsSignatures = New DataTable
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                For Each rsSignature In rsSignatures.Rows
                    If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                        g_Dorrovel.GetComponentCenter(rsSignature, dX, dY, False, False, 0, 0)
                        If Not DrawImageSquare(GetSystemNumber(ConvertToString(rsSignature.Item("Tester"))), rsSignature, dX, dY, ConvertToString(rsSignature.Item("Reading")), ConvertToDouble(rsSignature.Item("Reading")), 0, False, False, False, True, False, 0, False) Then Exit For
                    End If
                Next
                rsSignatures.Clear()
                rsSignatures.Dispose()
                rsSignatures = Nothing
            End If
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a baseline from every MinMax scan's SigMin signatures in the current sequence for
    ''' this stimulus, ordered by RangeId. It then subtracts the selected scan's readings slot by
    ''' slot and draws each result at the pin's Z1 coordinates.
    ''' </summary>
    Private Sub DrawDifferenceImage(ByVal sCompScanId As String, ByVal sSeqScanId As String, ByVal sStimulusId As String)
        Try
            Dim rsSignatures As DataTable
            Dim rsSignature As DataRow
            Dim sPinTester(0) As String
            Dim dPinTPX(0) As Double
            Dim dPinTPY(0) As Double
            Dim dReading(0) As Double
            Dim dPinSpacing As Double
            Dim sSql As String
            Dim i As Integer
            Dim dX As Double
            Dim dY As Double
            Dim dReadingValue As Double
            Dim lTesterSys As Integer
            Dim sTesterName As String
            If g_Component Is Nothing Then : Exit Sub : End If
            If g_Scan Is Nothing Then : Exit Sub : End If
            If g_Signature Is Nothing Then : Exit Sub : End If
            ClearImage(False)
            ' Comma joins with conditions in WHERE. The same five tables also give the pin
            ' coordinates Z1X and Z1Y and the tester name for each range.
            sSql = "SELECT * FROM Components, ComponentScans, Signatures, Ranges, Pins" & " WHERE Components.SeqId = " & CLng(Val(g_Sequence.GetId)) & " AND ComponentScans.CompNetId = Components.CompNetId And ComponentScans.MinMax = True" & " AND Signatures.SigMin = True AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " AND ComponentScans.CompScanId = Signatures.ScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.CompNetId = Components.CompNetId AND Ranges.PinId = Pins.PinId ORDER BY Ranges.RangeId"
            rsSignatures = New DataTable
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                ' A zero-row result keeps the one-element arrays, so the draw loop still visits
                ' slot 0 with its default values.
                If rsSignatures.Rows.Count <= 0 Then
                Else
                    ' The arrays are sized to all rows, but only non-Grid rows fill them. Slots
                    ' past the last non-Grid row keep their default values and are still visited
                    ' by the draw loop.
                    ReDim sPinTester(rsSignatures.Rows.Count - 1)
                    ReDim dPinTPX(rsSignatures.Rows.Count - 1)
                    ReDim dPinTPY(rsSignatures.Rows.Count - 1)
                    ReDim dReading(rsSignatures.Rows.Count - 1)
                    i = -1
                    For Each rsSignature In rsSignatures.Rows
                        If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                            i = i + 1
                            sPinTester(i) = ConvertToString(rsSignature.Item("Tester"))
                            dPinTPX(i) = ConvertToDouble(rsSignature.Item("Z1X"))
                            dPinTPY(i) = ConvertToDouble(rsSignature.Item("Z1Y"))
                            dReading(i) = ConvertToDouble(rsSignature.Item("Reading"))
                            dPinSpacing = Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(rsSignature.Item("PinSpacing"))), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If
                    Next
                    rsSignatures.Clear()
                    rsSignatures.Dispose()
                    rsSignatures = Nothing
                End If
            End If
            If Val(sSeqScanId) > 0 Then
                sSql = "SELECT * FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.SequenceScanId = " & CLng(Val(sSeqScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " ORDER BY Ranges.RangeId"
            Else
                sSql = "SELECT * FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.CompScanId = " & CLng(Val(sCompScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " ORDER BY Ranges.RangeId"
            End If
            rsSignatures = New DataTable
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                ' Subtraction happens only if the selected scan has no more rows than the baseline
                ' has slots. For example, 40 baseline slots and 42 current rows leave the baseline
                ' readings undifferenced.
                If rsSignatures.Rows.Count > dReading.Length Then
                Else
                    i = -1
                    For Each rsSignature In rsSignatures.Rows
                        If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                            i = i + 1
                            ' The k-th non-Grid current row subtracts from slot k. Grid rows are
                            ' skipped in both passes, so they do not shift the pairing.
                            dReading(i) -= ConvertToDouble(rsSignature.Item("Reading"))
                        End If
                    Next
                End If
                rsSignatures.Clear()
                rsSignatures.Dispose()
                rsSignatures = Nothing
            End If
            ' Every slot is drawn, whether or not subtraction ran.
            For i = 0 To sPinTester.Length - 1
                sTesterName = sPinTester(i)
                dX = dPinTPX(i)
                dY = dPinTPY(i)
                dReadingValue = dReading(i)
                lTesterSys = GetSystemNumber(sTesterName)
                If lTesterSys <= 0 Then
                Else
                    ' The True in the tenth position and the 0 pin spacing set this view apart
                    ' from DrawComponentImage's call.
                    If Not DrawImageSquare(lTesterSys, Nothing, dX, dY, dReadingValue.ToString, dReadingValue, 0, False, False, True, False, False, 0, False) Then Exit For
                End If
            Next
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the two-pane layout. It draws the sequence's MinMax/SigMin readings for the stimulus
    ''' into pane 1, then the selected scan's readings into pane 2. Each pass skips Grid components
    ''' and stops on the first failed square.
    ''' </summary>
    Private Sub DrawImageSideBySide(ByVal sCompScanId As String, ByVal sSeqScanId As String, ByVal sStimulusId As String)
        Try
            Dim rsSignatures As DataTable
            Dim rsSignature As DataRow
            Dim sSql As String
            Dim dX As Double
            Dim dY As Double
            If g_Component Is Nothing Then : Exit Sub : End If
            If g_Scan Is Nothing Then : Exit Sub : End If
            If g_Signature Is Nothing Then : Exit Sub : End If
            ' True requests the two-pane clear that matches the pane numbers 1 and 2 used below.
            ClearImage(True)
            sSql = "SELECT *" & " FROM Components, ComponentScans, Signatures, Ranges, Pins" & " WHERE Components.SeqId = " & CLng(Val(g_Sequence.GetId)) & " AND ComponentScans.CompNetId = Components.CompNetId" & " And ComponentScans.MinMax = True AND Signatures.SigMin = True" & " AND  ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " AND ComponentScans.CompScanId = Signatures.ScanId" & " AND Ranges.RangeId = Signatures.RangeId AND Pins.CompNetId = Components.CompNetId AND Ranges.PinId = Pins.PinId"
            rsSignatures = New DataTable
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                For Each rsSignature In rsSignatures.Rows
                    If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                        g_Dorrovel.GetComponentCenter(rsSignature, dX, dY, False, False, 0, 0)
                        ' The True in the twelfth position and the pane number 1 route this pass
                        ' to the left-hand or first pane.
                        If Not DrawImageSquare(GetSystemNumber(ConvertToString(rsSignature.Item("Tester"))), rsSignature, dX, dY, ConvertToString(rsSignature.Item("Reading")), ConvertToDouble(rsSignature.Item("Reading")), 0, False, False, False, True, True, 1, False) Then Exit For
                    End If
                Next
                rsSignatures.Clear()
                rsSignatures.Dispose()
                rsSignatures = Nothing
            End If
            sSql = "SELECT *" & " FROM Components, ComponentScans, Signatures, Ranges" & " WHERE Components.SeqId = " & CLng(Val(g_Sequence.GetId)) & " AND ComponentScans.CompNetId = Components.CompNetId" & " And ComponentScans.ScanDateTime = @Data1" & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)) & " AND ComponentScans.CompScanId = Signatures.ScanId" & " AND Ranges.RangeId = Signatures.RangeId"
            ' A fresh table is needed because the previous one was disposed and set to Nothing.
            rsSignatures = New DataTable
            ' Same scan selection as the other views: a positive SequenceScanId reads the whole
            ' sequence scan, otherwise only the given component scan.
            If Val(sSeqScanId) > 0 Then
                sSql = "SELECT * FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.SequenceScanId = " & CLng(Val(sSeqScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId))
            Else
                sSql = "SELECT * FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId" & " INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId" & " INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId" & " WHERE ComponentScans.CompScanId = " & CLng(Val(sCompScanId)) & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId))
            End If
            g_Signature.ExecuteQuery(sSql, rsSignatures)
            If rsSignatures Is Nothing Then
            Else
                For Each rsSignature In rsSignatures.Rows
                    If Not ConvertToBoolean(rsSignature.Item("Grid")) Then
                        g_Dorrovel.GetComponentCenter(rsSignature, dX, dY, False, False, 0, 0)
                        ' Pane number 2 sends the selected scan's squares to the second pane.
                        If Not DrawImageSquare(GetSystemNumber(ConvertToString(rsSignature.Item("Tester"))), rsSignature, dX, dY, ConvertToString(rsSignature.Item("Reading")), ConvertToDouble(rsSignature.Item("Reading")), 0, False, False, False, True, True, 2, False) Then Exit For
                    End If
                Next
                rsSignatures.Clear()
                rsSignatures.Dispose()
                rsSignatures = Nothing
            End If
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads alignment points 1 and 2 for the given side and returns their bounding box. For
    ''' example, points (10, 50) and (30, 20) give a minimum of (10, 20) and a maximum of (30, 50).
    ''' It returns True on success; on an exception it shows the error and returns False, and the
    ''' ByRef outputs may then be unset or partly set.
    ''' </summary>
    Private Function GetAlignmentExtents(ByVal bSide As Boolean, ByRef dMinX As Double, ByRef dMinY As Double, ByRef dMaxX As Double, ByRef dMaxY As Double) As Boolean
        Try

            Dim sPinDiskType As Byte() = Nothing
            Dim sAlign1X As Double, sAlign1Y As Double, sAlign2X As Double, sAlign2Y As Double
            Dim lPinDiskType As Integer
            Dim bPinDiskTypeOverride As Boolean
            Dim lAlignId As Integer
            Dim lPinModel As Integer
            Dim lPC As Integer
            ' Both calls share the pin-disk, model, alignment-id and count outputs, so those end
            ' up holding the second point's values. Only the coordinates are used.
            g_Dorrovel.GetSequenceAlignments(bSide, False, 1, sAlign1X, sAlign1Y, sPinDiskType, lPinDiskType, lPinModel, lAlignId, lPC, bPinDiskTypeOverride, False)
            g_Dorrovel.GetSequenceAlignments(bSide, False, 2, sAlign2X, sAlign2Y, sPinDiskType, lPinDiskType, lPinModel, lAlignId, lPC, bPinDiskTypeOverride, False)
            dMinX = Math.Min(sAlign1X, sAlign2X)
            dMinY = Math.Min(sAlign1Y, sAlign2Y)
            dMaxX = Math.Max(sAlign1X, sAlign2X)
            dMaxY = Math.Max(sAlign1Y, sAlign2Y)
            Return True
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
        Return False
    End Function
#End Region
#End Region
End Class
