Option Explicit On
Option Strict On

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region
#Region "Control Events"
    ''' <summary>
    ''' Restores the default cursor when the pointer leaves the grid. It does nothing while no image
    ''' is loaded.
    ''' </summary>
    Private Sub picGrid_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picGrid.MouseLeave
        Try
            If picGrid.Image Is Nothing Then Exit Sub

            Cursor = Cursors.Default
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub picGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGrid.MouseMove
        Try
            If picGrid.Image Is Nothing Then Exit Sub

            ' Scales control coordinates to image pixels by the ratio of image size to control
            ' size. For example, an image 800 wide shown in a control 400 wide with e.X = 100
            ' gives 800 / 400 * 100 = 200.
            Dim picturePoint As Point = New Point(ConvertToInteger(ConvertToDouble(picGrid.Image.Width) / ConvertToDouble(picGrid.Width) * ConvertToDouble(e.X)), ConvertToInteger(ConvertToDouble(picGrid.Image.Height) / ConvertToDouble(picGrid.Height) * ConvertToDouble(e.Y)))
            ' X is mirrored against the image width. With the 800-pixel image above, picture X 200
            ' is stored as 800 - 200 = 600, while Y is stored unchanged.
            m_MouseX = picGrid.Image.Width - picturePoint.X
            m_MouseY = picturePoint.Y
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only on a left-button release over a loaded image. It moves the prober to the position
    ''' stored by the last MouseMove, not to e.X/e.Y.
    ''' </summary>
    Private Sub picGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGrid.MouseUp
        Try
            If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
            If picGrid.Image Is Nothing Then Exit Sub
            ' The calibration values are those of the sequence picture of the m_ImageTop side, as
            ' LoadImageSide read them from SequencePictures. The click is ignored only when all
            ' four are zero or negative. If any one of them is positive, the move goes ahead.
            If (m_dImageRightX <= 0) And (m_dImageBackY <= 0) And (m_dXPixelImage <= 0) And (m_dYPixelImage <= 0) Then Exit Sub

            ' Hands over the mirrored X, Y, the image pixel size and the side flag. Turning these
            ' into prober coordinates is left to MoveProberFromGrid.
            g_Dorrovel.MoveProberFromGrid(m_MouseX, m_MouseY, picGrid.Image.Width, picGrid.Image.Height, m_ImageTop)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region
#Region "Routines"
    ''' <summary>
    ''' Loads one reading per pin for lScanId, in Pins.OrderNumber order. When lRefId &gt; 0 it
    ''' subtracts a second reading set pin by pin, then draws one square per pin through
    ''' DrawGridSquare. bSecondImage and iImageNumber are passed straight through. bRow tells
    ''' DrawGridSquare whether a subtraction took place.
    ''' </summary>
    Private Sub DrawComponentGrid(ByVal lScanId As Long, ByVal lRefId As Long, ByVal bSecondImage As Boolean, ByVal iImageNumber As Integer)
        Dim bRow As Boolean
        ' The arrays start with one element and are only resized when the scan query runs. The
        ' drawing loop is itself gated on lScanId > 0.
        Dim dReading(0) As Double
        Dim dPinSpacingSingle As Double
        Dim dRowPin As DataRow
        Dim dTableGrid As DataTable
        Dim dReadingRef As Double
        Dim iPin As Integer
        Dim iSystemNumber As Integer
        Dim sQuery As String
        Dim sPin(0) As String
        Dim sTiter As String
        Dim dPinX(0) As Double
        Dim dPinY(0) As Double
        Dim dX As Double
        Dim dY As Double

        Try

            ' Stays False unless the reference branch below runs, so single-scan grids are drawn
            ' in plain mode.
            bRow = False

            If lScanId > 0 Then
                ' Gets every pin of every component in the scan, keeping only signatures whose
                ' SigMax is False. The ORDER BY makes array index i mean the same pin here and in
                ' the reference query, which the subtraction relies on.
                sQuery = "SELECT Pins.Z1X AS TPX, Pins.Z1Y AS TPY, Signatures.Reading AS SR, Components.PinSpacing AS CPS, Ranges.Tester AS RT " &
                         "FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId " &
                         "INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId " &
                         "INNER JOIN Ranges ON Ranges.PinId = Pins.PinId " &
                         "INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId AND Signatures.ScanId = ComponentScans.CompScanId " &
                         "WHERE Signatures.SigMax = False AND Signatures.ScanId = " & lScanId.ToString & " " &
                         "ORDER BY Pins.OrderNumber"
                dTableGrid = New DataTable
                g_Signature.ExecuteQuery(sQuery, dTableGrid)

                If Not dTableGrid Is Nothing Then
                    ' The arrays are sized to the row count, so an empty result gives zero-length
                    ' arrays and the drawing loop then draws nothing.
                    ReDim sPin(dTableGrid.Rows.Count - 1)
                    ReDim dPinX(dTableGrid.Rows.Count - 1)
                    ReDim dPinY(dTableGrid.Rows.Count - 1)
                    ReDim dReading(dTableGrid.Rows.Count - 1)
                    iPin = -1

                    For Each dRowPin In dTableGrid.Rows
                        iPin += 1
                        sPin(iPin) = ConvertToString(dRowPin("RT"))
                        dPinX(iPin) = ConvertToDouble(dRowPin("TPX"))
                        dPinY(iPin) = ConvertToDouble(dRowPin("TPY"))
                        dReading(iPin) = ConvertToDouble(dRowPin("SR"))
                        ' Pin spacing is converted from microns to the display unit on every row,
                        ' but only the last row's value survives. That single spacing is then used
                        ' for every square drawn.
                        dPinSpacingSingle = Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(dRowPin("CPS"))), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Next dRowPin
                End If

                dTableGrid.Clear()
                dTableGrid.Dispose()
                dTableGrid = Nothing
            End If

            If lRefId > 0 Then
                ' Same columns and ordering as the scan query, but filtered on
                ' ComponentScans.CompScanId instead of Signatures.ScanId.
                sQuery = "SELECT Pins.Z1X AS TPX, Pins.Z1Y AS TPY, Signatures.Reading AS SR, Components.PinSpacing AS CPS, Ranges.Tester AS RT " &
                         "FROM ComponentScans INNER JOIN Components ON Components.CompNetId = ComponentScans.CompNetId " &
                         "INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId " &
                         "INNER JOIN Ranges ON Ranges.PinId = Pins.PinId " &
                         "INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId AND Signatures.ScanId = ComponentScans.CompScanId " &
                         "WHERE Signatures.SigMax = False AND ComponentScans.CompScanId = " & lRefId & " " &
                         "ORDER BY Pins.OrderNumber"
                dTableGrid = New DataTable
                g_Signature.ExecuteQuery(sQuery, dTableGrid)

                ' Pairs reference rows with scan rows purely by position. For example, a current
                ' reading of 12.5 and a reference reading of 10.0 at the same index leave 2.5 to
                ' be drawn.
                iPin = -1
                If Not dTableGrid Is Nothing Then
                    For Each dRowPin In dTableGrid.Rows
                        iPin = iPin + 1
                        If iPin > dReading.Length - 1 Then Exit For
                        dReading(iPin) = dReading(iPin) - ConvertToDouble(dRowPin("SR"))
                    Next dRowPin
                End If
                ' Set once the reference query has run, even if it returned no rows.
                bRow = True

                dTableGrid.Clear()
                dTableGrid.Dispose()
                dTableGrid = Nothing
            End If

            ' Drawing only happens when a scan was loaded, because the arrays are filled only in
            ' that branch.
            If lScanId > 0 Then
                For iPin = 0 To sPin.Length - 1
                    sTiter = sPin(iPin)
                    ' Pin coordinates are stored in microns and converted to the workstation's
                    ' current unit before drawing, the same conversion used for pin spacing.
                    dX = ConvertToDouble(g_Dorrovel.ConvertUOM(dPinX(iPin), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = ConvertToDouble(g_Dorrovel.ConvertUOM(dPinY(iPin), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dReadingRef = dReading(iPin)
                    ' Pins whose tester name gives a system number of zero or less are skipped and
                    ' get no square.
                    iSystemNumber = GetSystemNumber(sTiter)

                    If iSystemNumber > 0 Then
                        ' A False return from DrawGridSquare stops the loop, so the remaining pins
                        ' are not drawn.
                        If Not DrawGridSquare(iSystemNumber, dX, dY, dReadingRef, dPinSpacingSingle, bRow, False, bSecondImage, iImageNumber) Then Exit For
                    End If
                Next iPin
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Public redraw entry point, used when the selected scan changes. It redraws every overlay
    ''' whose radio button is checked. Image modes need a current scan row, while grid modes are
    ''' redrawn whenever the option is on, even if the scan table is empty.
    ''' </summary>
    Public Sub TreeScanUpdated()
        Dim dRowScan As DataRow = Nothing
        Dim lRowCount As Long

        Try
            ' The option value is compared with CStr(True), that is the text "True". Any other
            ' stored value turns all redraws off.
            If g_OptScan(15) = CStr(True) Then
                If Not g_Scan Is Nothing Then
                    g_Scan.GetRowCount(lRowCount)
                    If lRowCount > 0 Then
                        g_Scan.GetCurrentDataRow(dRowScan)
                        If Not dRowScan Is Nothing Then
                            ' Each check is independent, so exactly the checked image mode is
                            ' redrawn, each with the ids taken from the current scan row.
                            If rbImageCurrent.Checked = True Then DrawImageCurrentScan(ConvertToDate(dRowScan("ScanDateTime")), ConvertToString(dRowScan("StimulusId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("CompScanId")))
                            If rbImageMerge.Checked = True Then DrawMergeImage(ConvertToString(dRowScan("CompScanId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("StimulusId")))
                            If RbImageMergeDiff.Checked = True Then DrawDifferenceImage(ConvertToString(dRowScan("CompScanId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("StimulusId")))
                            If rbImageReading.Checked = True Then DrawReadingImage(ConvertToString(dRowScan("CompScanId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("StimulusId")))
                            If rbImageSideBySide.Checked = True Then DrawImageSideBySide(ConvertToString(dRowScan("CompScanId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("StimulusId")))
                        End If
                    End If
                End If
                ' Grid modes are redrawn after the image, and whatever scan state there is.
                If rbGridCurrent.Checked = True Then DrawCurrentGrid()
                If rbGridMerge.Checked = True Then DrawMergeGrid()
                If rbGridDifference.Checked = True Then DrawDifferenceGrid()
                If rbGridSideBySide.Checked = True Then DrawGridSideBySide()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the current scan's readings for the current component, with no reference subtracted.
    ''' The grid is cleared before any check, so every early exit leaves an empty grid rather than a
    ''' stale one.
    ''' </summary>
    Private Sub DrawCurrentGrid()
        Dim dRowComp As DataRow = Nothing

        Try
            If g_Component Is Nothing Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub
            If g_Signature Is Nothing Then Exit Sub

            'Clear the grid
            ClearGrid(ConvertToLong(g_Component.GetId), False)

            'Get the current component
            g_Component.GetCurrentDataRow(dRowComp)
            If dRowComp Is Nothing Then Exit Sub
            ' Components whose Grid column is False get no grid overlay.
            If Convert.ToBoolean(dRowComp("Grid")) = False Then Exit Sub

            'Draw the grid
            DrawComponentGrid(ConvertToLong(g_Scan.GetId), 0, False, 1)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the readings of the component scan marked MinMax for the current component and the
    ''' current scan's stimulus. Exactly one matching row is required. Zero or several rows leave
    ''' the grid cleared.
    ''' </summary>
    Private Sub DrawMergeGrid()
        Dim dTableScan As DataTable
        Dim sQuery As String
        Dim dRowComp As DataRow = Nothing
        Dim dRowScan As DataRow = Nothing
        Dim lScanId As Long

        Try
            If g_Component Is Nothing Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub
            If g_Signature Is Nothing Then Exit Sub

            'Clear the grid
            ClearGrid(ConvertToLong(g_Component.GetId), False)

            'Get the current component
            g_Component.GetCurrentDataRow(dRowComp)
            If dRowComp Is Nothing Then Exit Sub
            g_Scan.GetCurrentDataRow(dRowScan)
            If dRowScan Is Nothing Then Exit Sub
            If Convert.ToBoolean(dRowComp("Grid")) = False Then Exit Sub

            'Get the scan
            sQuery = "SELECT ComponentScans.CompScanId AS SID " &
                     "FROM ComponentScans " &
                     "WHERE ComponentScans.MinMax = True AND ComponentScans.CompNetId = " & CLng(Val(g_Component.GetId)).ToString & " AND ComponentScans.StimulusId = " & CLng(Val(ConvertToString(dRowScan("StimulusId")))).ToString
            dTableScan = New DataTable
            g_Signature.ExecuteQuery(sQuery, dTableScan)
            If Not dTableScan Is Nothing Then
                If dTableScan.Rows.Count = 1 Then
                    lScanId = ConvertToLong(dTableScan.Rows(0)("SID"))
                    'Draw the grid
                    DrawComponentGrid(lScanId, 0, False, 1)
                End If
            End If
            ' The result table is cleared and disposed on the normal path whether or not a grid
            ' was drawn.
            dTableScan.Clear()
            dTableScan.Dispose()
            dTableScan = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the current scan's readings minus the readings of the MinMax component scan for the
    ''' same component and stimulus, so each square shows the difference. It has the same single-row
    ''' requirement and early exits as DrawMergeGrid.
    ''' </summary>
    Private Sub DrawDifferenceGrid()
        Dim dTableScan As DataTable
        Dim sQuery As String
        Dim dRowComp As DataRow = Nothing
        Dim dRowScan As DataRow = Nothing
        Dim lScanId As Long

        Try
            If g_Component Is Nothing Then Exit Sub
            If g_Scan Is Nothing Then Exit Sub
            If g_Signature Is Nothing Then Exit Sub

            'Clear the grid
            ClearGrid(ConvertToLong(g_Component.GetId), False)

            'Get the current component
            g_Component.GetCurrentDataRow(dRowComp)
            If dRowComp Is Nothing Then Exit Sub
            g_Scan.GetCurrentDataRow(dRowScan)
            If dRowScan Is Nothing Then Exit Sub
            If Convert.ToBoolean(dRowComp("Grid")) = False Then Exit Sub

            'Get the scan
            sQuery = "SELECT ComponentScans.CompScanId AS SID " &
                     "FROM ComponentScans " &
                     "WHERE ComponentScans.MinMax = True AND ComponentScans.CompNetId = " & CLng(Val(g_Component.GetId)).ToString & " AND ComponentScans.StimulusId = " & CLng(Val(ConvertToString(dRowScan("StimulusId")))).ToString
            dTableScan = New DataTable
            g_Signature.ExecuteQuery(sQuery, dTableScan)
            If Not dTableScan Is Nothing Then
                If dTableScan.Rows.Count = 1 Then
                    lScanId = ConvertToLong(dTableScan.Rows(0)("SID"))
                    'Draw the grid
                    DrawComponentGrid(ConvertToLong(g_Scan.GetId()), lScanId, False, 1)
                End If
            End If
            dTableScan.Clear()
            dTableScan.Dispose()
            dTableScan = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Public difference draw for an explicit component and component scan instead of the current
    ''' rows. In order, it needs exactly one component row with Grid True, exactly one
    ''' ComponentScans row for lScanId, and exactly one MinMax reference row for that stimulus. Each
    ''' failed check disposes every table created so far before leaving.
    ''' </summary>
    Public Sub DrawTSDifferenceGrid(ByVal lCompId As Long, ByVal lScanId As Long)
        Try
            Dim sQuery As String
            Dim dTableComp As DataTable
            Dim dRowComp As DataRow
            Dim bGrid As Boolean
            Dim dTableScan As DataTable
            Dim dRowScan As DataRow
            Dim dTableScanRef As DataTable
            Dim lScanIdRef As Long

            sQuery = "SELECT * FROM Components WHERE CompNetId = " & lCompId.ToString
            dTableComp = New DataTable
            g_Component.ExecuteQuery(sQuery, dTableComp)
            If dTableComp Is Nothing Then Exit Sub
            If dTableComp.Rows.Count <> 1 Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                Exit Sub
            End If
            dRowComp = dTableComp.Rows(0)
            bGrid = Convert.ToBoolean(dRowComp("Grid"))
            If bGrid = False Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                Exit Sub
            End If

            sQuery = "SELECT * FROM ComponentScans WHERE CompScanId = " & lScanId.ToString
            dTableScan = New DataTable
            g_Scan.ExecuteQuery(sQuery, dTableScan)
            If dTableScan Is Nothing Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                Exit Sub
            End If
            If dTableScan.Rows.Count <> 1 Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                dTableScan.Clear()
                dTableScan.Dispose()
                dTableScan = Nothing
                Exit Sub
            End If
            dRowScan = dTableScan.Rows(0)

            ' Looks up the reference scan by component and by the stimulus of the given scan. It
            ' uses lCompId directly, since it is already a Long.
            sQuery = "SELECT ComponentScans.CompScanId AS SID " &
                     "FROM ComponentScans " &
                     "WHERE ComponentScans.MinMax = True AND ComponentScans.CompNetId = " & lCompId & " AND ComponentScans.StimulusId = " & CLng(Val(ConvertToString(dRowScan("StimulusId")))).ToString
            dTableScanRef = New DataTable
            g_Signature.ExecuteQuery(sQuery, dTableScanRef)
            If dTableScanRef Is Nothing Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                dTableScan.Clear()
                dTableScan.Dispose()
                dTableScan = Nothing
                Exit Sub
            End If
            If dTableScanRef.Rows.Count <> 1 Then
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
                dTableScan.Clear()
                dTableScan.Dispose()
                dTableScan = Nothing
                dTableScanRef.Clear()
                dTableScanRef.Dispose()
                dTableScanRef = Nothing
                Exit Sub
            End If

            ' Switches the tab control to a fixed page index before drawing.
            TabControl.SelectedIndex = 5
            ' Checking rbGridNone raises its CheckedChanged, which clears the grid, but only if it
            ' was not already checked. The explicit ClearGrid call below covers either case.
            rbGridNone.Checked = True
            ClearGrid(lCompId, False)
            lScanIdRef = ConvertToLong(dTableScanRef.Rows(0)("SID"))
            ' Draws the given scan with the looked-up reference subtracted, the same way
            ' DrawDifferenceGrid does for the current rows.
            DrawComponentGrid(lScanId, lScanIdRef, False, 1)
            ' Setting Checked in code raises CheckedChanged, not Click. So this only marks the
            ' difference mode and does not trigger DrawDifferenceGrid, which would redraw from the
            ' current rows instead.
            rbGridDifference.Checked = True

            dTableComp.Clear()
            dTableComp.Dispose()
            dTableComp = Nothing
            dTableScan.Clear()
            dTableScan.Dispose()
            dTableScan = Nothing
            dTableScanRef.Clear()
            dTableScanRef.Dispose()
            dTableScanRef = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region
#Region "Control Events"
    ''' <summary>
    ''' CheckedChanged also fires when the button is unchecked. The guard clears only when it
    ''' becomes checked.
    ''' </summary>
    Private Sub rbGridNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridNone.CheckedChanged
        If rbGridNone.Checked = True Then ClearGrid(-1, False)
    End Sub
    ''' <summary>
    ''' Grid radio buttons redraw on Click, so clicking an already checked button redraws from the
    ''' current rows again.
    ''' </summary>
    Private Sub rbGridCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridCurrent.Click
        DrawCurrentGrid()
    End Sub
    Private Sub rbGridDifference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridDifference.Click
        DrawDifferenceGrid()
    End Sub
    Private Sub rbGridMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGridMerge.Click
        DrawMergeGrid()
    End Sub
#End Region
#Region "Pins"
    ''' <summary>
    ''' Draws one square per pin of the given component, ordered by pin number and showing pin
    ''' positions rather than readings. The grid is cleared first, and pin coordinates and spacing
    ''' are converted from microns like the reading grids.
    ''' </summary>
    Public Sub DrawPinGrid(ByVal lCompId As Long)
        Dim sQuery As String
        Dim dTableComp As DataTable
        Dim dRowComp As DataRow
        Dim bGrid As Boolean
        Dim iNumberOfPins As Integer
        Dim dTablePin As DataTable
        Dim dRowPin As DataRow
        Dim dPinX As Double
        Dim dPinY As Double
        Dim dPinSpacing As Double
        Dim iPinNumber As Integer
        Dim iPin As Integer

        Try

            'Clear the grid
            ClearGrid(lCompId, False)

            'Get the grid column
            sQuery = "SELECT * FROM Components WHERE CompNetId = " & lCompId.ToString
            dTableComp = New DataTable
            g_Component.ExecuteQuery(sQuery, dTableComp)
            ' Reads the component's Grid flag and, when it is set, its pin count. The table is
            ' disposed inside this block.
            If Not dTableComp Is Nothing Then
                If dTableComp.Rows.Count = 1 Then
                    dRowComp = dTableComp.Rows(0)
                    bGrid = Convert.ToBoolean(dRowComp("Grid"))
                    If bGrid = True Then iNumberOfPins = ConvertToInteger(dRowComp("NumberOfPins"))
                End If
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
            End If

            'Get the grid
            sQuery = "SELECT Pins.Z1X AS TPX, Pins.Z1Y AS TPY, Components.PinSpacing AS CPS, Pins.PinNumber AS PPN " &
                     "FROM Components INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId " &
                     "WHERE Components.CompNetId = " & lCompId & " " &
                     "ORDER BY Pins.PinNumber"
            dTablePin = New DataTable
            g_Pin.ExecuteQuery(sQuery, dTablePin)
            iPin = -1
            If Not dTablePin Is Nothing Then
                For Each dRowPin In dTablePin.Rows
                    iPin = iPin + 1
                    dPinX = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRowPin("TPX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dPinY = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRowPin("TPY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    iPinNumber = ConvertToInteger(dRowPin("PPN"))
                    ' Spacing is read from the same row as the pin, so every square uses the
                    ' spacing of its own component.
                    dPinSpacing = Val(g_Dorrovel.ConvertUOM(Val(ConvertToString(dRowPin("CPS"))), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    ' Passes -1 where the reading grid passes a system number, and the pin number
                    ' where it passes a reading. A False return stops the drawing.
                    If Not DrawGridSquare(-1, dPinX, dPinY, iPinNumber, dPinSpacing, False, False, False, 1) Then Exit For
                Next dRowPin
                dTablePin.Clear()
                dTablePin.Dispose()
                dTablePin = Nothing
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the pin grid for whichever component is current.
    ''' </summary>
    Private Sub rbPinGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPinGrid.Click
        DrawPinGrid(ConvertToLong(g_Component.GetId))
    End Sub
#End Region
#Region "Images"
    ''' <summary>
    ''' Removes the image overlay only. The grid overlay is left as it is.
    ''' </summary>
    Private Sub rbImageNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImageNone.Click
        ClearImage(False)
    End Sub
    Private Sub rbImageComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImageComp.Click
        DrawImageComponents()
    End Sub
    ''' <summary>
    ''' Draws the current-scan image with the same guards TreeScanUpdated uses for this mode: a scan
    ''' table must exist, have rows and have a current row.
    ''' </summary>
    Private Sub rbImageCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImageCurrent.Click
        Dim dRowScan As DataRow = Nothing
        Dim lRowCount As Long

        If g_Scan Is Nothing Then Exit Sub
        g_Scan.GetRowCount(lRowCount)
        If lRowCount <= 0 Then Exit Sub

        g_Scan.GetCurrentDataRow(dRowScan)
        If dRowScan Is Nothing Then Exit Sub

        DrawImageCurrentScan(ConvertToDate(dRowScan("ScanDateTime")), ConvertToString(dRowScan("StimulusId")), ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("CompScanId")))
    End Sub
    ''' <summary>
    ''' Outlines every component of the current sequence with its name. The zero centre and
    ''' deviation arguments mean all placement comes from the component row handed to
    ''' DrawImageSquare, and the Grid flag is passed through for each component.
    ''' </summary>
    Public Sub DrawImageComponents()
        Dim sQuery As String
        Dim dTableComp As DataTable
        Dim dRowComp As DataRow
        Dim lGridIndex As Integer

        Try
            ClearImage(False)

            sQuery = "SELECT * FROM Components WHERE SeqId = " & CLng(Val(g_Sequence.GetId)).ToString
            dTableComp = New DataTable
            g_Component.ExecuteQuery(sQuery, dTableComp)
            lGridIndex = -1
            If Not dTableComp Is Nothing Then
                For Each dRowComp In dTableComp.Rows
                    lGridIndex = lGridIndex + 1
                    ' A False return from DrawImageSquare stops the loop, so the remaining
                    ' components are not outlined.
                    If Not DrawImageSquare(-1, dRowComp, 0, 0, ConvertToString(dRowComp("Name")), 0, 0, ConvertToBoolean(dRowComp("Grid")), True, False, False, False, 0, False) Then Exit For
                Next dRowComp
                dTableComp.Clear()
                dTableComp.Dispose()
                dTableComp = Nothing
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one square per component of a scan. A positive sequence scan id selects every
    ''' component scanned in that sequence under the given stimulus. Otherwise only the single
    ''' component scan is drawn. Each square's system number comes from the scan time and ids.
    ''' </summary>
    Public Sub DrawImageCurrentScan(ByVal dtScanDateTime As Date, ByVal sStimulusId As String, ByVal SeqScanId As String, ByVal CompScanId As String)
        Dim sQuery As String
        Dim dTableScan As DataTable
        Dim dRowScan As DataRow
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim iSystemNumber As Integer
        Dim sName As String

        Try
            ClearImage(False)

            ' For example, SeqScanId "42" with stimulus "3" queries SequenceScanId = 42 AND
            ' StimulusId = 3. A sequence scan id of zero or less falls back to filtering by
            ' CompScanId.
            If Val(SeqScanId) > 0 Then
                sQuery = "SELECT * FROM Components " &
                         "INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " &
                         "WHERE ComponentScans.SequenceScanId = " & CLng(Val(SeqScanId)).ToString & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)).ToString
            Else
                sQuery = "SELECT * FROM Components " &
                         "INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " &
                         "WHERE ComponentScans.CompScanId = " & CLng(Val(CompScanId)).ToString & " AND ComponentScans.StimulusId = " & CLng(Val(sStimulusId)).ToString
            End If
            dTableScan = New DataTable
            g_Scan.ExecuteQuery(sQuery, dTableScan)
            ' The image was already cleared above, so a missing result leaves an empty image.
            If dTableScan Is Nothing Then Exit Sub
            For Each dRowScan In dTableScan.Rows
                ' Grid components are skipped here because their readings are shown by the grid
                ' overlays instead.
                If ConvertToBoolean(dRowScan("Grid")) = True Then Continue For

                ' Gets the component's centre from the joined row before drawing, in contrast to
                ' DrawImageComponents, which passes zeros.
                g_Dorrovel.GetComponentCenter(dRowScan, dCenterX, dCenterY, False, False, 0, 0)
                iSystemNumber = GetScanSystemNumber(dtScanDateTime, ConvertToString(dRowScan("SequenceScanId")), ConvertToString(dRowScan("CompScanId")))
                sName = ConvertToString(dRowScan("Name"))
                ' Each component's CompDeviation is passed to DrawImageSquare, and a False return
                ' stops drawing the remaining components.
                If Not DrawImageSquare(iSystemNumber, dRowScan, dCenterX, dCenterY, sName, ConvertToDouble(dRowScan("CompDeviation")), 0, False, False, False, False, False, 0, False) Then Exit For
            Next dRowScan

            dTableScan.Clear()
            dTableScan.Dispose()
            dTableScan = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region
End Class
