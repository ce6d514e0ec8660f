Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports DorrovelAppRTCASS.CommonControls
Imports ZenmeLia.ModGlobal

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the board view in picPCB. The bounds are the union of the pin coordinates and the
    ''' alignment extents. They are converted from microns to the current unit of measure. picPCB is
    ''' then sized to fit panelPCB with the board's aspect ratio, given a white bitmap, and drawn on
    ''' with DrawAlignmentPoints and then DrawPins. With bDontReload True, an existing picture is
    ''' kept and nothing is recomputed.
    ''' </summary>
    Private Sub LoadPCB(Optional ByVal bDontReload As Boolean = False)
        Try
            ' The defaults come back as one tab-separated string; if it has fewer than 21 fields,
            ' the index below throws and the Catch reports it through DisplayException.
            Dim strArray() As String = Split(g_Defaults.GetGeneralDefaults(), Chr(9))
            If strArray(20) = "True" Then '  Check General Default

                If bDontReload = True AndAlso picPCB.Image IsNot Nothing Then
                    Return
                End If

                ' Cleared before the guards, so every early return below leaves an empty view
                ' rather than a picture of an earlier sequence.
                Dim oldImage As Image = picPCB.Image
                picPCB.Image = Nothing
                If oldImage IsNot Nothing Then oldImage.Dispose()

                ' A missing sequence, a missing id or the id "0" all mean there is nothing to
                ' draw.
                If g_Sequence Is Nothing Then Return
                If g_Sequence.GetId Is Nothing Then Return
                If g_Sequence.GetId = "0" Then Return

                Dim drSeq As DataRow = Nothing
                g_Sequence.GetCurrentDataRow(drSeq)
                If drSeq Is Nothing Then Return

                Dim bTopSide As Boolean
                ' Only the exact text "Top" selects the top side; any other Side value, including
                ' empty, is treated as bottom.
                If ConvertToString(drSeq("Side")) = "Top" Then bTopSide = True Else bTopSide = False

                Dim dTopLeftX As Double, dTopLeftY As Double, dFrontRightX As Double, dFrontRightY As Double

                ' The four alignment values read here are the starting bounds of the view; pin
                ' coordinates can only widen them.
                GetAlignmentExtents(bTopSide, dTopLeftX, dTopLeftY, dFrontRightX, dFrontRightY)

                ' A zero in any of the four values is taken as alignment not set, and the view
                ' stays empty.
                If dTopLeftX = 0 Or dTopLeftY = 0 Or dFrontRightX = 0 Or dFrontRightY = 0 Then
                    picPCB.Image = Nothing
                    Return
                End If

                Dim strSQL As String
                ' With no current pin, the query returns literal zeros, so the origin takes part
                ' in the bounds. For example, a TopLeftX of 500 gives a minimum X of 0. If Pins
                ' has no rows, no row comes back and nothing is drawn. The two-head form also
                ' returns the C columns that are read further down, as does the two-pin form.
                If g_Pin.GetId Is Nothing Or g_Pin.GetId = "0" Then
                    If g_Dorrovel.IsTwoHeadProber Or g_Dorrovel.IsTwoPin Then
                        strSQL = "SELECT 0 AS MaxX, 0 AS MaxY, 0 AS MinX, 0 AS MinY, " &
                        "0 AS CMaxX, 0 AS CMaxY, 0 AS CMinX, 0 AS CMinY " &
                        "FROM Pins"
                    Else
                        strSQL = "SELECT 0 AS MaxX, 0 AS MaxY, 0 AS MinX, 0 AS MinY " &
                        "FROM Pins"
                    End If
                ElseIf g_Dorrovel.IsTwoHeadProber Or g_Dorrovel.IsTwoPin Then
                    ShowLoadStatus("Calculating View PCB Size (DH/DH2)...")
                    ' Z1 columns give the first set of coordinates and Z2 columns the second; both
                    ' are limited to the pins of components in the current sequence.
                    strSQL = "SELECT MAX(Z1X) AS MaxX, MAX(Z1Y) AS MaxY, MIN(Z1X) AS MinX, MIN(Z1Y) AS MinY, " &
                    "MAX(Z2X) AS CMaxX, MAX(Z2Y) AS CMaxY, MIN(Z2X) AS CMinX, MIN(Z2Y) AS CMinY " &
                    "FROM Pins WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId & ")"
                Else
                    ShowLoadStatus("Calculating View PCB Size...")
                    strSQL = "SELECT MAX(Z1X) AS MaxX, MAX(Z1Y) AS MaxY, MIN(Z1X) AS MinX, MIN(Z1Y) AS MinY " &
                    "FROM Pins WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId & ")"
                End If

                Dim dt As New DataTable

                g_Pin.ExecuteQuery(strSQL, dt)

                If dt.Rows.Count > 0 Then
                    Dim dbMaxX, dbMaxY, dbMinX, dbMinY, dbMaxPinX, dbMaxPinY, dbMinPinX, dbMinPinY As Double
                    Dim dXRatio, dYRatio As Double
                    Dim PictureWidth, PictureHeight As Integer

                    'Compare to Alignment Extents
                    If ConvertToDouble(dt.Rows(0)("MaxX")) > dFrontRightX Then
                        dbMaxPinX = ConvertToDouble(dt.Rows(0)("MaxX"))
                    Else
                        dbMaxPinX = dFrontRightX
                    End If

                    If ConvertToDouble(dt.Rows(0)("MaxY")) > dFrontRightY Then
                        dbMaxPinY = ConvertToDouble(dt.Rows(0)("MaxY"))
                    Else
                        dbMaxPinY = dFrontRightY
                    End If

                    ' Each minimum is the smaller of the pin value and the alignment value, and
                    ' each maximum the larger. For example, pins spanning 1000..9000 in X with
                    ' TopLeftX 500 and FrontRightX 9500 give bounds 500..9500.
                    If ConvertToDouble(dt.Rows(0)("MinX")) < dTopLeftX Then
                        dbMinPinX = ConvertToDouble(dt.Rows(0)("MinX"))  '  Neg - front left
                    Else
                        dbMinPinX = dTopLeftX
                    End If

                    If ConvertToDouble(dt.Rows(0)("MinY")) < dTopLeftY Then
                        dbMinPinY = ConvertToDouble(dt.Rows(0)("MinY"))  '  Neg - back right
                    Else
                        dbMinPinY = dTopLeftY
                    End If

                    ' On two-head or two-pin setups, the Z2 extents can widen the bounds further
                    ' but never shrink them.
                    If g_Dorrovel.IsTwoHeadProber Or g_Dorrovel.IsTwoPin Then
                        If ConvertToDouble(dt.Rows(0)("CMaxX")) > dbMaxPinX Then
                            dbMaxPinX = ConvertToDouble(dt.Rows(0)("CMaxX"))
                        End If
                        If ConvertToDouble(dt.Rows(0)("CMaxY")) > dbMaxPinY Then
                            dbMaxPinY = ConvertToDouble(dt.Rows(0)("CMaxY"))
                        End If
                        If ConvertToDouble(dt.Rows(0)("CMinX")) < dbMinPinX Then
                            dbMinPinX = ConvertToDouble(dt.Rows(0)("CMinX"))
                        End If
                        If ConvertToDouble(dt.Rows(0)("CMinY")) < dbMinPinY Then
                            dbMinPinY = ConvertToDouble(dt.Rows(0)("CMinY"))
                        End If
                    End If

                    ' The bounds move from microns into m_UnitOfMeasure; DrawPins converts each
                    ' pin the same way, so both use one scale.
                    dbMaxPinX = StringToDouble(g_Dorrovel.ConvertUOM(dbMaxPinX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dbMaxPinY = StringToDouble(g_Dorrovel.ConvertUOM(dbMaxPinY, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dbMinPinX = StringToDouble(g_Dorrovel.ConvertUOM(dbMinPinX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dbMinPinY = StringToDouble(g_Dorrovel.ConvertUOM(dbMinPinY, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    ' Spans are rounded to whole units; the bounds from the example above give a
                    ' span of 9000.
                    dbMaxX = ConvertToInteger(dbMaxPinX - dbMinPinX)
                    dbMaxY = ConvertToInteger(dbMaxPinY - dbMinPinY)

                    ' Spans under 100 units or a panel under 20 pixels in either direction leave
                    ' the view empty.
                    If dbMaxY < 100 Or dbMaxX < 100 Or panelPCB.Height < 20 Or panelPCB.Width < 20 Then
                        Exit Try
                    End If

                    'Find out the greater ratio
                    dYRatio = dbMaxY / dbMaxX
                    ' Compares the board's height-to-width ratio with the panel's to decide which
                    ' side fills the panel.
                    Dim totalRatio As Double = panelPCB.Height / panelPCB.Width
                    ' For example, a span of 9000 by 4500 gives 0.5. A panel 400 high by 600 wide
                    ' gives 0.667, so the width branch runs: the picture is 600 wide and 300 high.
                    If dYRatio > totalRatio Then
                        picPCB.Height = panelPCB.ClientRectangle.Height
                        Dim picHeightInPixels As Double = ConvertToDouble(picPCB.Height)
                        picPCB.Width = ConvertToInteger(picHeightInPixels / dYRatio)
                    Else
                        picPCB.Width = panelPCB.ClientRectangle.Width
                        Dim picWidthInPixels As Double = ConvertToDouble(picPCB.Width)
                        picPCB.Height = ConvertToInteger(picWidthInPixels * dYRatio)
                    End If
                    PictureWidth = picPCB.Width
                    PictureHeight = picPCB.Height
                    ' The Bitmap constructor rejects a zero size, so a rounded-down dimension
                    ' skips drawing.
                    If PictureWidth > 0 And PictureHeight > 0 Then
                        Dim bmp As Bitmap = New Bitmap(PictureWidth, PictureHeight, Drawing.Imaging.PixelFormat.Format32bppArgb)
                        ' The same bitmap object shown in picPCB is the one drawn on below.
                        picPCB.Image = bmp
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        ' A failure to clear is ignored, and drawing goes ahead on the uncleared
                        ' bitmap.
                        Try
                            g.Clear(Color.White)
                        Catch
                        End Try
                        g.Dispose()
                        ' Units per pixel on each axis; with the numbers above, 9000 / 600 gives
                        ' 15.
                        dXRatio = dbMaxX / PictureWidth
                        dYRatio = dbMaxY / PictureHeight 'Ratio of microns to pixels
                        ShowLoadStatus("Drawing Alignment Points View PCB...")
                        ' Alignment crosses are drawn first, so a pin pixel that lands on a cross
                        ' overwrites it.
                        DrawAlignmentPoints(bmp, dbMinPinX, dbMinPinY, m_XMicrons, m_YMicrons, dXRatio, dYRatio)
                        DrawPins(bmp, dbMinPinX, dbMinPinY, m_XMicrons, m_YMicrons, dXRatio, dYRatio)
                    End If

                    ' The extents table is not needed once the drawing is done.
                    dt.Clear()
                    dt.Dispose()
                    dt = Nothing
                End If
            Else
                ' When the general default is not "True", the view is simply emptied.
                picPCB.Image = Nothing
            End If
        Catch ex As Exception
            ' Errors are reported to the user and not rethrown, so a failed load leaves whatever
            ' image state was reached.
            DisplayException(ex)
        End Try
        ShowLoadStatus("")
    End Sub

    ''' <summary>
    ''' Uses the same "Top" test as LoadPCB; there is no null check on the row, so a missing current
    ''' row raises an exception in the caller.
    ''' </summary>
    Private Function IsTopSequence() As Boolean
        Dim drSeq As DataRow = Nothing
        g_Sequence.GetCurrentDataRow(drSeq)
        If ConvertToString(drSeq("Side")) = "Top" Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Marks alignment points on bmp with 17-pixel crosses: green for alignment points 1 and 2, and
    ''' red for contour point 1 when it is set. It uses the same coordinate mapping as DrawPins, so
    ''' dMinX, dMinY and the ratios must be the ones LoadPCB computed.
    ''' </summary>
    Private Sub DrawAlignmentPoints(ByVal bmp As Bitmap, ByVal dMinX As Double, ByVal dMinY As Double, ByVal XMicrons As Double, ByVal YMicrons As Double, ByVal dXRatio As Double, ByVal dYRatio As Double)

        Dim X1, Y1, X2, Y2 As Double
        Dim dFLX, dFLY, dBRX, dBRY As Double
        Dim dFLContourX, dFLContourY, dBRContourX, dBRContourY As Double
        Dim iXOrigin, iYOrigin, iXStepSize, iYSteps As Integer
        Dim bAbsolute As Boolean

        Dim bTopSide As Boolean
        Dim drSeq As DataRow = Nothing
        Dim bytDataBlock() As Byte = Nothing

        Try
            g_Sequence.GetCurrentDataRow(drSeq)
            ' The side is read again here; it must match the side LoadPCB used for the extents.
            If ConvertToString(drSeq("Side")) = "Top" Then bTopSide = True Else bTopSide = False

            'New Dorrovel Alignment Coordinates
            g_Dorrovel.GetSequenceAlignments(bTopSide, False, 1, X1, Y1, bytDataBlock, iXOrigin, iYOrigin, iXStepSize, iYSteps, bAbsolute, True)
            ' The data block, origin, step and absolute arguments are passed to every call, but
            ' only the coordinates are read afterwards.
            g_Dorrovel.GetSequenceAlignments(bTopSide, False, 2, X2, Y2, bytDataBlock, iXOrigin, iYOrigin, iXStepSize, iYSteps, bAbsolute, True)

            'New Contour Reference Alignment Coordinates
            g_Dorrovel.GetSequenceAlignments(bTopSide, True, 1, dFLContourX, dFLContourY, bytDataBlock, iXOrigin, iYOrigin, iXStepSize, iYSteps, bAbsolute, True)
            g_Dorrovel.GetSequenceAlignments(bTopSide, True, 2, dBRContourX, dBRContourY, bytDataBlock, iXOrigin, iYOrigin, iXStepSize, iYSteps, bAbsolute, True)

            Dim X, Y As Double
            Dim ptX, ptY As Integer
            Dim WColor As Integer

            ' The offset from the minimum bound is divided by units per pixel, giving pixels from
            ' the left or top edge of the bounds.
            X = (X1 - dMinX) / dXRatio
            Y = (Y1 - dMinY) / dYRatio
            ' Scaled to 90% plus a 5% margin, then mirrored horizontally. On a 600-pixel bitmap,
            ' offset 0 maps to 570 and the full span of 600 pixels maps to 30, so X increases
            ' leftwards.
            ptX = bmp.Width - ConvertToInteger((X * 0.9) + (ConvertToDouble(bmp.Width) * 0.05))
            If ptX < 0 Then ptX = 0
            If ptX > bmp.Width - 1 Then ptX = bmp.Width - 1 'right of x-axis

            ' Y is not mirrored: larger Y values sit lower in the picture, within the same 5%
            ' margins.
            ptY = ConvertToInteger((Y * 0.9) + (ConvertToDouble(bmp.Height) * 0.05))
            If ptY < 0 Then ptY = 0
            If ptY > bmp.Height - 1 Then ptY = bmp.Height - 1 'right of y-axis

            bmp.SetPixel(ptX, ptY, Color.Green)

            ' Each arm runs 8 pixels in each direction. Clamping pins arm pixels near an edge to
            ' the border pixel, because SetPixel throws for out-of-range coordinates.
            For WColor = 1 To 8
                Dim nx As Integer = ptX - WColor
                If nx < 0 Then nx = 0
                If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                bmp.SetPixel(nx, ptY, Color.Green)
                nx = ptX + WColor
                If nx < 0 Then nx = 0
                If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                bmp.SetPixel(nx, ptY, Color.Green)
                Dim ny As Integer = ptY - WColor
                If ny < 0 Then ny = 0
                If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                bmp.SetPixel(ptX, ny, Color.Green)
                ny = ptY + WColor
                If ny < 0 Then ny = 0
                If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                bmp.SetPixel(ptX, ny, Color.Green)
            Next

            ' The second alignment point goes through the same mapping and clamping as the first.
            X = (X2 - dMinX) / dXRatio
            Y = (Y2 - dMinY) / dYRatio
            ptX = bmp.Width - ConvertToInteger((X * 0.9) + (ConvertToDouble(bmp.Width) * 0.05))
            If ptX < 0 Then ptX = 0
            If ptX > bmp.Width - 1 Then ptX = bmp.Width - 1 'right of x-axis

            ptY = ConvertToInteger((Y * 0.9) + (ConvertToDouble(bmp.Height) * 0.05))
            If ptY < 0 Then ptY = 0
            If ptY > bmp.Height - 1 Then ptY = bmp.Height - 1 'right of y-axis

            bmp.SetPixel(ptX, ptY, Color.Green)

            For WColor = 1 To 8
                Dim nx As Integer = ptX - WColor
                If nx < 0 Then nx = 0
                If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                bmp.SetPixel(nx, ptY, Color.Green)
                nx = ptX + WColor
                If nx < 0 Then nx = 0
                If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                bmp.SetPixel(nx, ptY, Color.Green)
                Dim ny As Integer = ptY - WColor
                If ny < 0 Then ny = 0
                If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                bmp.SetPixel(ptX, ny, Color.Green)
                ny = ptY + WColor
                If ny < 0 Then ny = 0
                If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                bmp.SetPixel(ptX, ny, Color.Green)
            Next

            ' Zero or negative contour coordinates are treated as not set, and no red cross is
            ' drawn.
            If dFLContourX > 0 And dFLContourY > 0 Then
                X = (dFLContourX - dMinX) / dXRatio
                Y = (dFLContourY - dMinY) / dYRatio
                ptX = bmp.Width - ConvertToInteger((X * 0.9) + (ConvertToDouble(bmp.Width) * 0.05))
                If ptX < 0 Then ptX = 0
                If ptX > bmp.Width - 1 Then ptX = bmp.Width - 1 'right of x-axis

                ptY = ConvertToInteger((Y * 0.9) + (ConvertToDouble(bmp.Height) * 0.05))
                If ptY < 0 Then ptY = 0
                If ptY > bmp.Height - 1 Then ptY = bmp.Height - 1 'right of y-axis

                bmp.SetPixel(ptX, ptY, Color.Red)

                For WColor = 1 To 8
                    Dim nx As Integer = ptX - WColor
                    If nx < 0 Then nx = 0
                    If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                    bmp.SetPixel(nx, ptY, Color.Red)
                    nx = ptX + WColor
                    If nx < 0 Then nx = 0
                    If nx > bmp.Width - 1 Then nx = bmp.Width - 1
                    bmp.SetPixel(nx, ptY, Color.Red)
                    Dim ny As Integer = ptY - WColor
                    If ny < 0 Then ny = 0
                    If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                    bmp.SetPixel(ptX, ny, Color.Red)
                    ny = ptY + WColor
                    If ny < 0 Then ny = 0
                    If ny > bmp.Height - 1 Then ny = bmp.Height - 1
                    bmp.SetPixel(ptX, ny, Color.Red)
                Next
            End If
        Catch ex As Exception
            ' Errors are reported; crosses drawn before the failure stay on the bitmap.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Plots one pixel per pin of the current sequence: black at Z1 and, on two-head or two-pin
    ''' setups, red at Z2. Coordinates are converted from microns into m_UnitOfMeasure and mapped
    ''' exactly as in DrawAlignmentPoints.
    ''' </summary>
    Private Sub DrawPins(ByVal bmp As Bitmap, ByVal dMinX As Double, ByVal dMinY As Double, ByVal XMicrons As Double, ByVal YMicrons As Double, ByVal dXRatio As Double, ByVal dYRatio As Double)
        Try
            Dim dPixelX, dPixelY As Double

            ShowLoadStatus("Query Pins View PCB...")
            Dim strSQL As String
            ' Uses the same sequence filter as the extents query in LoadPCB, so pins fall inside
            ' the computed bounds; clamping only absorbs rounding at the edges.
            strSQL = "SELECT PinId, Z1X, Z1Y, Z2X, Z2Y FROM Pins WHERE CompNetId in (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId & ")"

            Dim dt As New DataTable

            g_Pin.ExecuteQuery(strSQL, dt)

            Dim dRow As DataRow
            Dim x1, y1, x, y, dX2, dY2 As Double
            Dim ptX, ptY As Integer

            ShowLoadStatus("Drawing Pins View PCB...")
            For Each dRow In dt.Rows
                ' ConvertUOM returns a value that StringToDouble parses back into a number.
                x = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRow("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRow("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                x1 = (x - dMinX) / dXRatio
                y1 = (y - dMinY) / dYRatio

                ' Mirrored X with a 5% margin, the same mapping as the alignment crosses.
                ptX = bmp.Width - ConvertToInteger((x1 * 0.9) + (ConvertToDouble(bmp.Width) * 0.05))
                If ptX < 0 Then ptX = 0
                If ptX > bmp.Width - 1 Then ptX = bmp.Width - 1 'right of x-axis

                ptY = ConvertToInteger((y1 * 0.9) + (ConvertToDouble(bmp.Height) * 0.05))
                If ptY < 0 Then ptY = 0
                If ptY > bmp.Height - 1 Then ptY = bmp.Height - 1 'right of y-axis
                bmp.SetPixel(ptX, ptY, Color.Black)

                ' Z2 pixels are drawn after Z1, so a Z2 point that coincides with a Z1 point shows
                ' as red.
                If g_Dorrovel.IsTwoHeadProber Or g_Dorrovel.IsTwoPin Then
                    x = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRow("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dRow("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    x1 = (x - dMinX) / dXRatio
                    y1 = (y - dMinY) / dYRatio

                    ptX = bmp.Width - ConvertToInteger((x1 * 0.9) + (ConvertToDouble(bmp.Width) * 0.05))
                    If ptX < 0 Then ptX = 0
                    If ptX > bmp.Width - 1 Then ptX = bmp.Width - 1 'right of x-axis

                    ptY = ConvertToInteger((y1 * 0.9) + (ConvertToDouble(bmp.Height) * 0.05))
                    If ptY < 0 Then ptY = 0
                    If ptY > bmp.Height - 1 Then ptY = bmp.Height - 1 'right of y-axis
                    bmp.SetPixel(ptX, ptY, Color.Red)
                End If
            Next
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ShowLoadStatus("")
    End Sub

    ''' <summary>
    ''' The menu is rebuilt on every popup from the selected tab: tab 2 is the PCB view, tab 1 the
    ''' image and tab 5 the grid. Any other tab leaves the menu empty; clearing first keeps items
    ''' from piling up.
    ''' </summary>
    Private Sub ContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuImage.Popup
        ContextMenuImage.MenuItems.Clear()

        Select Case TabControl.SelectedIndex
            Case 2 'PCB
                ContextMenuImage.MenuItems.Add("Refresh", AddressOf PCBRefresh)
                ContextMenuImage.MenuItems.Add("Copy", AddressOf CopyImage)
                ContextMenuImage.MenuItems.Add("Save As", AddressOf SaveImage)
            Case 1
                ContextMenuImage.MenuItems.Add("Delete", AddressOf DeleteImage)
                ContextMenuImage.MenuItems.Add("Copy", AddressOf CopyImage)
                ContextMenuImage.MenuItems.Add("Save As", AddressOf SaveImage)
                ContextMenuImage.MenuItems.Add("Set Component Position", AddressOf SetComponentPosition)
            Case 5
                ContextMenuImage.MenuItems.Add("Copy", AddressOf CopyImage)
                ContextMenuImage.MenuItems.Add("Save As", AddressOf SaveImage)
        End Select
    End Sub

    ''' <summary>
    ''' Calls LoadPCB with bDontReload False, so the view is always recomputed.
    ''' </summary>
    Private Sub PCBRefresh(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadPCB()
    End Sub

    ''' <summary>
    ''' Removes every SequencePictures row of the current sequence, not one picture, and then
    ''' empties picImage.
    ''' </summary>
    Private Sub DeleteImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim strSQL As String
            strSQL = "DELETE SequencePictures"
            strSQL = strSQL & " WHERE SeqId = " & g_Sequence.GetId

            Dim objBase As ClsBase
            objBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
            If objBase IsNot Nothing Then
                objBase.ExecuteNonQuery(strSQL, True)
                objBase.Dispose(True, False)
                objBase = Nothing
            End If

            picImage.Image = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picture of the selected tab to the clipboard. An empty picture, or a tab without
    ''' a picture box, makes the Clone call throw; DisplayException reports it.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim pic As PictureBox = Nothing
            Select Case TabControl.SelectedIndex
                Case 2 'PCB
                    pic = picPCB
                Case 1 'Image
                    pic = picImage
                Case 5 'Grid
                    pic = picGrid
            End Select
            ' The copy is a clone, so the border added below never reaches the displayed image.
            Dim nPicImage As Image = pic.Image.Clone()
            Select Case TabControl.SelectedIndex
                Case 2 'PCB
                    Dim g As Graphics
                    g = Graphics.FromImage(nPicImage)
                    Dim bluePen As New Pen(Color.Gray)
                    ' A one-pixel gray frame; Width-1 and Height-1 keep the right and bottom lines
                    ' inside the bitmap.
                    g.DrawRectangle(bluePen, 0, 0, nPicImage.Width - 1, nPicImage.Height - 1)
                    If bluePen IsNot Nothing Then
                        bluePen.Dispose()
                    End If
                    If g IsNot Nothing Then
                        g.Dispose()
                    End If
            End Select
            Clipboard.SetImage(nPicImage)

            If nPicImage IsNot Nothing Then
                nPicImage.Dispose()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a file name built from the sequence name and the selected tab. The side is added
    ''' only for the image tab. The chosen file is written in BMP format whatever extension is
    ''' given.
    ''' </summary>
    Private Sub SaveImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim pic As PictureBox = Nothing
            Dim FileName As String = ""
            Dim strFilename As String
            Dim drSeq As DataRow = Nothing

            If g_Sequence Is Nothing Then Return
            g_Sequence.GetCurrentDataRow(drSeq)
            If drSeq Is Nothing Then Return

            Dim Side As String
            If ConvertToString(drSeq("Side")) = "Top" Then Side = "Top" Else Side = "Bottom"

            Dim Title As String

            Select Case TabControl.SelectedIndex
                Case 2 'PCB
                    pic = picPCB
                    FileName = g_Sequence.GetName & "PCB" & ".bmp"
                    Title = "Save PCB"
                Case 1 'Image
                    pic = picImage
                    FileName = g_Sequence.GetName & "  - " & Side & ".bmp"
                    Title = "Save Image"
                Case 5 'Grid
                    pic = picGrid
                    FileName = g_Sequence.GetName & "Grid" & ".bmp"
                    Title = "Save Grid"
            End Select

            SaveFileDialog.FileName = FileName
            ' Windows are docked while the dialog is open and undocked on both the cancel and
            ' accept paths.
            g_Dorrovel.DockWindows(True)
            If SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                g_Dorrovel.DockWindows(False)
                Exit Sub
            End If
            strFilename = SaveFileDialog.FileName
            g_Dorrovel.DockWindows(False)

            ' Saves a new Bitmap made from the picture's image, not the displayed image object
            ' itself.
            Using bmp As New Bitmap(pic.Image)
                bmp.Save(strFilename, System.Drawing.Imaging.ImageFormat.Bmp)
            End Using
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the stored mouse position to g_Dorrovel.SetComponentPosition, redraws the image
    ''' components and restores the previous view.
    ''' </summary>
    Private Sub SetComponentPosition(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If picImage.Image Is Nothing Then Return
            ' A nonzero m_dImageRightX refuses the operation and shows the prober message.
            If m_dImageRightX <> 0 Then
                DisplayMessage("Unable to set component position. Image create with Prober.", vbInformation, "Create Image", False)
                Exit Sub
            End If

            g_Dorrovel.SetComponentPosition(m_MouseRCX, m_MouseRCY)

            ' Switches the image option to components, so the redraw below shows them.
            If rbImageComp.Checked = False Then rbImageComp.Checked = True

            ' Scroll and zoom are captured before DrawImageComponents. Zoom is written back before
            ' ResizePictureBox, and the scroll values are applied last, once the picture box has
            ' its size.
            Dim nHorizontalValue As Integer = panelImage.HorizontalScroll.Value
            Dim nVerticalValue As Integer = panelImage.VerticalScroll.Value
            Dim nZoomLevel As Integer = m_ZoomLevel
            DrawImageComponents()
            m_ZoomLevel = nZoomLevel
            ResizePictureBox(picImage, panelImage)
            panelImage.HorizontalScroll.Value = nHorizontalValue
            panelImage.VerticalScroll.Value = nVerticalValue
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the prober's current position and records it as the board's back-right corner. Create
    ''' Image is enabled once both corners have a nonzero X.
    ''' </summary>
    Private Sub btnBackRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackRight.Click
        Try
            ' The position is not read while a scan is running, without a prober, or before the
            ' sequence is aligned.
            If g_ScanInProcess Then
                DisplayMessage("Scan in process cannot set Back Right Position.", vbInformation, "Create Image", False)
                Exit Sub
            End If

            If g_Prober Is Nothing Then
                DisplayMessage("Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again.", vbInformation, "Set Back Right", False)
                Exit Sub
            End If

            If g_Dorrovel.SequenceAligned = False Then
                DisplayMessage("Cannot set Back Right of board. The sequence must be aligned to create an image.", vbInformation, "Create Image", False)
                Exit Sub
            End If

            'Query Prober for BackRight
            Dim X As Double, Y As Double, X2 As Double, Y2 As Double
            Dim ProberError As TaltaRio.Prober.ProberError
            ' Only the first X,Y pair of the four returned values is used.
            ProberError = g_Prober.QueryXYXY(X, Y, X2, Y2, False, -1, False)

            ' Any nonzero error code ends the handler and leaves the stored corner unchanged.
            If ProberError <> 0 Then
                DisplayMessage(g_Prober.ErrorMessage(ProberError), vbInformation, "Query Prober Back Position", True)
                Exit Sub
            End If
            ' Both values are stored before the zero check, so a zero X replaces any earlier
            ' back-right value.
            m_BaseSize.BackRightX = X
            m_BaseSize.BackRightY = Y

            If m_BaseSize.BackRightX = 0 Then
                DisplayMessage("Back Right Position Not Set, X Position Cannot be Zero", MsgBoxStyle.OkOnly, Nothing, True)
                Exit Sub
            Else
                DisplayMessage("Back Right Position Set", MsgBoxStyle.OkOnly, Nothing, False)
            End If

            ' The button is only ever enabled here, never disabled; with front-left not yet set,
            ' the user is told why.
            If m_BaseSize.BackRightX <> 0 And m_BaseSize.FrontLeftX <> 0 Then
                btnCreateImage.Enabled = True
            ElseIf m_BaseSize.FrontLeftX = 0 Then
                DisplayMessage("Front Left Position Not Set, Create Image Not Enabled", MsgBoxStyle.OkOnly, Nothing, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


End Class
