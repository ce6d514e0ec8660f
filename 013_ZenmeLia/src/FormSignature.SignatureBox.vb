Option Strict Off
Option Explicit On
Imports System.Threading
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws signature trace from databases signature array. To be used with
    ''' waveform (reading) over time.
    ''' </summary>
    '''<remarks></remarks>
    Public Sub DrawSignatureData(ByVal baData() As Byte, ByVal baVertData() As Byte, ByVal pPen As System.Drawing.Pen, ByVal g As System.Drawing.Graphics)
        Dim x1, y1, x2, y2 As Integer
        Dim i, j, k, l As Integer
        ' A byte sample v maps to a pixel offset of (v - 128) * coef / 100, so 128 is the centre;
        ' with a 400-pixel graticule xcoef is -200, and v = 178 gives i = -100, drawn at m_HCenter
        ' + 100. Because ycoef is positive and is subtracted from m_VCenter, larger values move
        ' up.
        Dim xcoef As Integer = ConvertToInteger(-m_GraticuleWidth / 2)
        Dim ycoef As Integer = ConvertToInteger(m_GraticuleHeight / 2)
        Try
            If baData Is Nothing Then Exit Sub
            ' When baVertData is Nothing, the first 100 bytes of baData are the horizontal channel
            ' and bytes 100 to 199 are the vertical channel; otherwise both arrays hold 100
            ' samples each.
            If baData.Length < 100 Then Exit Sub
            If Not baVertData Is Nothing Then
                If baVertData.Length < 100 Then Exit Sub
            End If

            ' "Line" joins consecutive samples with segments; any other setting draws each sample
            ' as a short mark.
            If g_OptSignature(2) = "Line" Then
                ' The loop stops at 98 so that x + 1 stays within the 100 samples; x1/y1 are
                ' horizontal samples x and x+1, and x2/y2 are the matching vertical samples.
                For x As Integer = 0 To 98
                    x1 = baData(x)
                    y1 = baData(x + 1)
                    If baVertData Is Nothing Then
                        x2 = baData(x + 100)
                        y2 = baData(x + 101)
                    Else
                        x2 = baVertData(x)
                        y2 = baVertData(x + 1)
                    End If


                    ' "Signatures" draws an X-Y curve: point (i, k) is sample x and point (j, l)
                    ' is sample x+1, with the horizontal channel scaled by the width and the
                    ' vertical channel by the height.
                    If g_OptSignature(0) = "Signatures" Then
                        i = ConvertToInteger((x1 - 128) * (xcoef / 10) / 10)
                        k = ConvertToInteger((x2 - 128) * (ycoef / 10) / 10)
                        j = ConvertToInteger((y1 - 128) * (xcoef / 10) / 10)
                        l = ConvertToInteger((y2 - 128) * (ycoef / 10) / 10)
                        g.DrawLine(pPen, m_HCenter - i, m_VCenter - k, m_HCenter - j, m_VCenter - l)
                    Else

                        ' Otherwise both channels are drawn as waveforms over time: the sample
                        ' index is the horizontal axis through x*2 - 100, so with a 400-pixel
                        ' graticule x = 0 lands at m_HCenter - 200 (the left edge) and x = 99
                        ' lands near the right edge. Both values use the height scale, and each
                        ' channel is a separate segment.
                        i = ConvertToInteger((x1 - 128) * (ycoef / 10) / 10)
                        k = ConvertToInteger((x2 - 128) * (ycoef / 10) / 10)
                        j = ConvertToInteger((y1 - 128) * (ycoef / 10) / 10)
                        l = ConvertToInteger((y2 - 128) * (ycoef / 10) / 10)
                        g.DrawLine(pPen, m_HCenter - ConvertToInteger((x * 2 - 100) * (xcoef / 10) / 10), m_VCenter - i, m_HCenter - ConvertToInteger((x * 2 - 98) * (xcoef / 10) / 10), m_VCenter - j)
                        g.DrawLine(pPen, m_HCenter - ConvertToInteger((x * 2 - 100) * (xcoef / 10) / 10), m_VCenter - k, m_HCenter - ConvertToInteger((x * 2 - 98) * (xcoef / 10) / 10), m_VCenter - l)
                    End If

                Next

                ' The segment loop ends at sample 98, so this draws the closing segment from
                ' sample 99 back to sample 0 and completes the closed X-Y curve.
                If g_OptSignature(0) = "Signatures" Then
                    'To finish the lef balf of the curve
                    x1 = baData(99)
                    y1 = baData(0)
                    If baVertData Is Nothing Then
                        x2 = baData(199)
                        y2 = baData(100)
                    Else
                        x2 = baVertData(99)
                        y2 = baVertData(0)
                    End If

                    i = ConvertToInteger((x1 - 128) * (xcoef / 10) / 10)
                    k = ConvertToInteger((x2 - 128) * (ycoef / 10) / 10)
                    j = ConvertToInteger((y1 - 128) * (xcoef / 10) / 10)
                    l = ConvertToInteger((y2 - 128) * (ycoef / 10) / 10)
                    g.DrawLine(pPen, m_HCenter - i, m_VCenter - k, m_HCenter - j, m_VCenter - l)
                End If

            Else
                ' Point mode visits all 100 samples. DrawLine needs two distinct points, so each
                ' sample becomes a one-pixel segment in X-Y mode; in time mode the first channel
                ' steps from its value to value + 1, and the second channel is a flat step.
                For x As Integer = 0 To 99
                    x1 = baData(x)
                    y1 = x1 + 1
                    If baVertData Is Nothing Then
                        x2 = baData(x + 100)
                        y2 = x2
                    Else
                        x2 = baVertData(x)
                        y2 = x2
                    End If

                    If g_OptSignature(0) = "Signatures" Then
                        i = ConvertToInteger((x1 - 128) * (xcoef / 10) / 10)
                        k = ConvertToInteger((x2 - 128) * (ycoef / 10) / 10)
                        j = ConvertToInteger((y1 - 128) * (xcoef / 10) / 10)
                        l = ConvertToInteger((y2 - 128) * (ycoef / 10) / 10)
                        g.DrawLine(pPen, m_HCenter - i, m_VCenter - k, m_HCenter - i + 1, m_VCenter - k)
                    Else
                        i = ConvertToInteger((x1 - 128) * (ycoef / 10) / 10)
                        k = ConvertToInteger((x2 - 128) * (ycoef / 10) / 10)
                        j = ConvertToInteger((y1 - 128) * (ycoef / 10) / 10)
                        l = ConvertToInteger((y2 - 128) * (ycoef / 10) / 10)
                        g.DrawLine(pPen, m_HCenter - ConvertToInteger((x * 2 - 100) * (xcoef / 10) / 10), m_VCenter - i, m_HCenter - ConvertToInteger((x * 2 - 98) * (xcoef / 10) / 10), m_VCenter - j)
                        g.DrawLine(pPen, m_HCenter - ConvertToInteger((x * 2 - 100) * (xcoef / 10) / 10), m_VCenter - k, m_HCenter - ConvertToInteger((x * 2 - 98) * (xcoef / 10) / 10), m_VCenter - l)
                    End If
                Next

            End If


        Catch ex As Exception
            ' Errors are reported rather than rethrown, so a short array ends the drawing partway
            ' with whatever was already drawn left on the surface.
            DisplayException(ex)
        End Try

    End Sub
    
    ''' <summary>
    ''' Shared Paint handler for the signature PictureBoxes. It chooses built-in or external drawing
    ''' from the selected tab and the tester recorded for the data, and m_bPaintSig blocks reentry.
    ''' </summary>
    Private Sub Signature_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim drRange, drPin, drPinExt As DataRow, dtPinExt As DataTable
        Dim drComp, drCompExt As DataRow, dtCompExt As DataTable
        Dim drSeq, drSeqExt As DataRow, dtSeqExt As DataTable
        Dim ctlSig As PictureBox = sender
        drRange = Nothing
        dtPinExt = Nothing
        drPin = Nothing
        drPinExt = Nothing
        dtCompExt = Nothing
        drComp = Nothing
        drCompExt = Nothing
        dtSeqExt = Nothing
        drSeq = Nothing
        drSeqExt = Nothing
        Try
            If m_bPaintSig Then Exit Sub
            m_bPaintSig = True
            Dim sSQL As String
            ' Each early exit leaves through Exit Try, so the flag reset after the Try block still
            ' runs.
            If ctlSig Is Nothing Then Exit Try
            If e Is Nothing Then Exit Try
            Dim gGraphics As Graphics = e.Graphics
            If gGraphics Is Nothing Then Exit Try
            Select Case TabControl.SelectedIndex
                Case 0, 2       'Failed and removed items Signatures
                    Dim iIndex As Integer
                    Dim ssig() As StructSig

                    ' The box index comes from the name's last character when the name is 4
                    ' characters long, or its last two when it is 5 long; a name such as "sig12"
                    ' gives 12, and longer names are ignored.
                    If ctlSig.Name.Length > 5 Then Exit Try

                    If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                        ssig = m_Signatures
                    Else
                        ssig = m_SigsTS
                    End If

                    If ssig Is Nothing Then Exit Try
                    Dim position As Integer = 1
                    If ctlSig.Name.Length > 4 Then position = 2
                    iIndex = ConvertToInteger(Microsoft.VisualBasic.Right(ctlSig.Name, position))

                    ' An index outside the array bounds draws nothing, and the box keeps whatever
                    ' was painted before.
                    If iIndex < LBound(ssig) Or iIndex > UBound(ssig) Then Exit Try

                    ' An entry with no data table, or an empty one, is shown as a plain dark gray
                    ' box.
                    If ssig(iIndex).dtSigData Is Nothing Then
                        If Not ssig(iIndex).sig Is Nothing Then ssig(iIndex).sig.BackColor = System.Drawing.Color.DarkGray
                        Exit Try
                    End If
                    If ssig(iIndex).dtSigData.Rows.Count <= 0 Then
                        If Not ssig(iIndex).sig Is Nothing Then ssig(iIndex).sig.BackColor = System.Drawing.Color.DarkGray
                        Exit Try
                    End If
                    ' The Tester column of the first data row decides: a value other than
                    ' "Tracker" or empty goes to the external drawer, which takes that row's
                    ' RangeId and CompNetId.
                    If Not ConvertToString(ssig(iIndex).dtSigData.Rows(0)("Tester")).Trim = "Tracker" And Not ConvertToString(ssig(iIndex).dtSigData.Rows(0)("Tester")).Trim = "" Then
                        DrawExternalGraticuleAndSignature(ctlSig, gGraphics, ConvertToLong(ssig(iIndex).dtSigData.Rows(0)("RangeId")), ConvertToLong(ssig(iIndex).dtSigData.Rows(0)("CompNetId")), Nothing, Nothing, Nothing, Nothing, 0)
                        Exit Try
                    End If
                    DrawGraticuleAndSignature(ctlSig, gGraphics)

                Case 3, 4
                    DrawGraticuleAndSignature(ctlSig, gGraphics)
                Case 1
                    ' On tab 1, disabled boxes are skipped and keep their previous look.
                    If Not ctlSig.Enabled Then
                        Exit Try
                    End If
                    If m_Tester = "Tracker" Or m_Tester = "" Then
                        DrawGraticuleAndSignature(ctlSig, gGraphics)
                    Else
                        DrawExternalGraticuleAndSignature(ctlSig, gGraphics, 0, 0, Nothing, Nothing, Nothing, Nothing, 0)
                    End If

                ' The current range row decides the drawing. For an external tester, the matching
                ' PinExternals, ComponentExternals and SequenceExternals rows are fetched by that
                ' tester's system number and passed with the range row.
                Case 5  'tab Signature
                    If Not g_Range Is Nothing Then
                        Dim SystemNum As Integer
                        g_Range.GetCurrentDataRow(drRange)
                        If Not drRange Is Nothing Then
                            If ConvertToString(drRange("Tester")) = "Tracker" Or ConvertToString(drRange("Tester")) = "" Then
                                DrawGraticuleAndSignature(ctlSig, gGraphics)
                            Else
                                SystemNum = GetSystemNumber(ConvertToString(drRange("Tester")))
                                g_Pin.GetCurrentDataRow(drPin)
                                dtPinExt = New DataTable
                                ' The pin id comes from the range row, and the ids are embedded as
                                ' numbers converted through ConvertToLong. A lookup row is used
                                ' only when exactly one row matches; zero or several matches pass
                                ' Nothing.
                                sSQL = "SELECT * FROM PinExternals Where PinId = " & ConvertToLong(drRange("PinId")).ToString & " AND ExternalNumber = " & SystemNum.ToString
                                g_PinExternal.ExecuteQuery(sSQL, dtPinExt)
                                If Not dtPinExt Is Nothing Then
                                    If dtPinExt.Rows.Count = 1 Then drPinExt = dtPinExt.Rows(0)
                                End If
                                ' Each lookup depends on the one before: the component query runs
                                ' only when a current pin row exists, and the sequence query only
                                ' when a component row was obtained.
                                If Not drPin Is Nothing Then
                                    g_Component.GetCurrentDataRow(drComp)
                                    dtCompExt = New DataTable
                                    sSQL = "SELECT * FROM ComponentExternals Where CompNetId = " & ConvertToLong(drComp("CompNetId")).ToString & " AND ExternalNumber = " & SystemNum.ToString
                                    g_CompExternal.ExecuteQuery(sSQL, dtCompExt)
                                    If Not dtCompExt Is Nothing Then
                                        If dtCompExt.Rows.Count = 1 Then drCompExt = dtCompExt.Rows(0)
                                    End If

                                End If
                                If Not drComp Is Nothing Then
                                    g_Sequence.GetCurrentDataRow(drSeq)
                                    dtSeqExt = New DataTable
                                    sSQL = "SELECT * FROM SequenceExternals Where SeqId = " & ConvertToLong(drSeq("SeqId")).ToString & " AND ExternalNumber = " & SystemNum.ToString
                                    g_SeqExternal.ExecuteQuery(sSQL, dtSeqExt)
                                    If Not dtSeqExt Is Nothing Then
                                        If dtSeqExt.Rows.Count = 1 Then drSeqExt = dtSeqExt.Rows(0)
                                    End If
                                End If
                                DrawExternalGraticuleAndSignature(ctlSig, gGraphics, 0, 0, drRange, drPinExt, drCompExt, drSeqExt, 0)

                                ' The lookup tables are released once the external drawer has
                                ' received their rows, so nothing from this paint is kept.
                                dtPinExt.Clear()
                                dtPinExt.Dispose()
                                dtPinExt = Nothing
                                If Not dtCompExt Is Nothing Then
                                    dtCompExt.Clear()
                                    dtCompExt.Dispose()
                                    dtCompExt = Nothing
                                End If
                                If Not dtSeqExt Is Nothing Then
                                    dtSeqExt.Clear()
                                    dtSeqExt.Dispose()
                                    dtSeqExt = Nothing
                                End If
                            End If


                        End If
                    End If
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Placed after the Try block so that normal completion, every Exit Try and every caught
        ' exception all release the guard for the next paint.
        m_bPaintSig = False
    End Sub

    ''' <summary>
    ''' The graticule is drawn first so the signature trace is painted over the grid lines; the same
    ''' optional range row goes to both calls.
    ''' </summary>
    Private Sub DrawGraticuleAndSignature(ByVal pPic As PictureBox, ByVal gGraphics As Graphics, Optional ByVal drRange As DataRow = Nothing)
        Try
            DrawGraticule(pPic, gGraphics, drRange)
            DrawSignature(pPic, gGraphics, drRange)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties every entry's comparison and signature tables, disposes its hardware image, paints
    ''' each box dark gray at once, and then strips all controls from the panel.
    ''' </summary>
    Private Sub ClearSignatureBox(ByVal p As Panel, ByVal Sigs() As StructSig)

        Try
            If Not m_FormLoaded Then Exit Sub

            Dim g As Graphics
            Dim ctl As Control
            Dim s As StructSig
            For Each s In Sigs
                If Not s.dtCompareSigData Is Nothing Then
                    s.dtCompareSigData.Clear()
                End If
                If Not s.dtSigData Is Nothing Then
                    s.dtSigData.Clear()
                End If
                If Not s.HardwareImage Is Nothing Then s.HardwareImage.Dispose()
                s.HardwareMaxXValue = 0
                s.HardwareMaxYValue = 0
                s.HardwareMinXValue = 0
                s.HardwareMinYValue = 0
                s.HardwareRangeId = 0
                s.HardwareReading = 0
                s.HardwareReading2 = 0
                s.HardwareReading3 = 0
                s.HardwareSet = False
                s.HardwareSig = Nothing
                s.HardwareTester = ""
                s.HardwareWaveform = Nothing
                s.HardwareWaveformOverTime = False
                s.HardwareWaveformValuesX = 0
                s.HardwareWaveformValuesY = 0

                If Not s.sig Is Nothing Then
                    ' CreateGraphics paints outside the Paint cycle, so the gray shows
                    ' immediately; a later repaint of the box goes through Signature_Paint again.
                    g = s.sig.CreateGraphics()
                    Try
                        g.Clear(System.Drawing.Color.DarkGray)
                    Catch
                    End Try
                    g.Dispose()
                End If
            Next

            ' The count is fixed when the loop starts and index 0 is removed each time because the
            ' collection shrinks; with 3 controls, Controls(0) is removed three times and the
            ' panel ends empty.
            For x As Integer = 0 To p.Controls.Count - 1
                ctl = p.Controls(0)
                p.Controls.Remove(ctl)
            Next
            p.Update()


        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Hides every box, then shows and adds to the panel only the first NumUsed entries, giving
    ''' each the configured back color. A panel name other than panelSig or panelSigTS leaves
    ''' NumUsed at 0, so nothing is shown.
    ''' </summary>
    Private Sub DrawSignatureBox(ByVal p As Panel, ByVal Sigs() As StructSig)
        Dim i, NumUsed As Integer
        Try
            If Not m_FormLoaded Then
                Exit Sub
            End If

            m_SigBackColor = System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(4)))

            For i = 0 To UBound(Sigs)
                If Not Sigs(i).sig Is Nothing Then Sigs(i).sig.Visible = False
            Next
            Select Case p.Name
                Case "panelSig"
                    NumUsed = m_SignaturesSig
                Case "panelSigTS"
                    NumUsed = m_SignaturesTS
            End Select

            ' NumUsed must not exceed the array length, since entries up to NumUsed - 1 are
            ' indexed directly.
            For i = 0 To NumUsed - 1
                If Not Sigs(i).sig Is Nothing Then
                    Sigs(i).sig.Visible = True
                    Sigs(i).sig.BackColor = m_SigBackColor
                    p.Controls.Add(Sigs(i).sig)
                End If
            Next
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fits an iRows by iColumns grid of boxes at the Ratio aspect into the space right of and
    ''' below the panel's position, then places the boxes and the panel's scroll bars.
    ''' </summary>
    Private Sub AdjustSignatureSize(ByVal p As Panel, Optional ByVal iRows As Integer = 1, Optional ByVal iColumns As Integer = 1)
        Dim iSigHeight, iSigWidth, avSig, avSigGap, avWidth, avHeight As Integer
        Dim i As Integer

        Try
            If Not m_FormLoaded Then
                Exit Sub
            End If

            If p Is Nothing Then
                Exit Sub
            End If

            ' Tabs 0 and 2 keep wider right and bottom margins (30 and 50 pixels) than the other
            ' tabs (10 and 30).
            If TabControl.SelectedIndex = peTabIndex.TabSignature Or TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                avWidth = Me.Width - p.Left - 30
                avHeight = Me.Height - p.Top - 50
            Else
                avWidth = Me.Width - p.Left - 10
                avHeight = Me.Height - p.Top - 30
            End If

            ' More rows than columns means width drives the size. With avWidth 600, 3 rows and 2
            ' columns, cells are 296 by 194 and the panel is 594 high.
            If iRows > iColumns Then
                p.Width = avWidth
                iSigWidth = ConvertToInteger(Int(avWidth / iColumns) - 4)
                iSigHeight = ConvertToInteger(Int(avWidth / iColumns * Ratio) - 4)
                p.Height = ConvertToInteger(Int(avWidth / iColumns * Ratio) * iRows)
            Else
                If iRows = iColumns Then
                    ' With a square grid, height drives the size when the width is more than
                    ' enough for it. With avWidth 600, avHeight 300 and a 2x2 grid, 600 > 454.5,
                    ' so cells are 146 by 223 and the panel is 454 wide.
                    If avWidth > avHeight / Ratio Then
                        p.Height = avHeight
                        iSigHeight = ConvertToInteger(Int(avHeight / iRows) - 4)
                        iSigWidth = ConvertToInteger(Int(avHeight / iRows / Ratio) - 4)
                        p.Width = ConvertToInteger(Int(avHeight / iRows / Ratio) * iColumns)
                    Else
                        p.Width = avWidth
                        iSigWidth = ConvertToInteger(Int(avWidth / iColumns) - 4)
                        iSigHeight = ConvertToInteger(Int(avWidth / iColumns * Ratio) - 4)
                        p.Height = ConvertToInteger(Int(avWidth / iColumns * Ratio) * iRows)
                    End If
                Else
                    ' More columns than rows means height drives the size, and the panel width
                    ' becomes the derived cell width times the column count.
                    p.Height = avHeight
                    iSigHeight = ConvertToInteger(Int(avHeight / iRows) - 4)
                    iSigWidth = ConvertToInteger(Int(avHeight / iRows / Ratio) - 4)
                    p.Width = ConvertToInteger(Int(avHeight / iRows / Ratio) * iColumns)
                End If
            End If

            Select Case p.Name
                Case "panelSig"
                    m_NumberOfSigs = m_SignaturesSig
                Case "panelSigTS"
                    m_NumberOfSigs = m_SignaturesTS
                Case Else
                    m_NumberOfSigs = 1
            End Select
            ' Each box sits on a pitch of its size plus 3 pixels, offset by 1: box i goes in row i
            ' \ iColumns and column i Mod iColumns.
            If p.Controls.Count > 0 Then
                Dim pic As PictureBox
                ' With one control, i is still 0, so the box goes to the top-left corner, 2 pixels
                ' smaller than the cell.
                If p.Controls.Count = 1 Then

                    p.Controls(i).Width = iSigWidth - 2
                    p.Controls(i).Height = iSigHeight - 2
                    p.Controls(i).Top = ConvertToInteger(Int(i / iColumns) * (iSigHeight + 3) + 1)
                    p.Controls(i).Left = (i) Mod iColumns * (iSigWidth + 3) + 1
                    pic = p.Controls(i)
                    pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    p.Invalidate()
                Else
                    ' Lays out m_NumberOfSigs boxes in panel order, which requires the panel to
                    ' hold at least that many controls.
                    For i = 0 To m_NumberOfSigs - 1
                        p.Controls(i).Width = iSigWidth
                        p.Controls(i).Height = iSigHeight
                        p.Controls(i).Top = ConvertToInteger(Int(i / iColumns) * (iSigHeight + 3) + 1)
                        p.Controls(i).Left = (i) Mod iColumns * (iSigWidth + 3) + 1
                        pic = p.Controls(i)
                        pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                        p.Invalidate()
                    Next
                End If
            End If
            ' Scroll bars are placed 2 pixels right of and below the resized panel, and stretched
            ' to its height and width.
            Select Case p.Name
                Case "panelSig"
                    VBar.Left = p.Left + p.Width + 2
                    VBar.Height = p.Height
                    HBar.Top = p.Top + p.Height + 2
                    HBar.Width = p.Width
                Case "panelSigTS"
                    VBarTS.Left = p.Left + p.Width + 2
                    VBarTS.Height = p.Height
                    HBarTS.Top = p.Top + p.Height + 2
                    HBarTS.Width = p.Width
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sizes the external panel to the Ratio aspect within the space above two stacked text boxes,
    ''' then places the text boxes and their labels under it.
    ''' </summary>
    Private Sub AdjustExternalSize(ByVal p As Panel, ByVal t As TextBox, ByVal tHold As TextBox, ByVal l As Label, ByVal lHold As Label)
        Dim ht, wdth As Integer
        Try
            If Not m_FormLoaded Then
                Exit Sub
            End If

            wdth = Me.Width - p.Left - 10

            ht = Me.Height - p.Top - t.Height - tHold.Height - 40

            ' When the free height exceeds what the width needs, width governs: wdth 500 and ht
            ' 400 give a 500 by 330 panel. Otherwise height governs: ht 264 gives a width of 400.
            If ht > wdth * Ratio Then
                p.Height = ConvertToInteger(ConvertToDouble(wdth) * Ratio)
                p.Width = wdth
            Else
                p.Height = ht
                p.Width = ConvertToInteger(ConvertToDouble(ht) / Ratio)
            End If
            ' Each text box sits 10 pixels below the item above it, its label shares its top, and
            ' its width ends 10 pixels short of the panel's right edge.
            t.Top = p.Bottom + 10
            tHold.Top = t.Bottom + 10
            l.Top = t.Top
            lHold.Top = tHold.Top
            t.Width = p.Right - t.Left - 10
            tHold.Width = p.Right - tHold.Left - 10
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
   
    ''' <summary>
    ''' Empties the result lists and signature panels, resets the scroll ranges, turns off the
    ''' related buttons and stops every timer; bSigTab decides whether the scan list is cleared as
    ''' well.
    ''' </summary>
    Public Sub CleanScreen(Optional ByVal bSigTab As Boolean = True)
        Try
            If bSigTab Then
                If Not lstScans Is Nothing Then
                    ' The binding is removed before Items.Clear, because WinForms does not allow
                    ' the Items collection to be changed while DataSource is set.
                    lstScans.DataSource = Nothing
                    lstScans.Items.Clear()
                    lstScans.Update()
                End If
            End If
            If Not lstFailedItems Is Nothing Then
                lstFailedItems.DataSource = Nothing
                lstFailedItems.Items.Clear()
                lstFailedItems.Update()
                Me.panelSig.Controls.Clear()
                VBar.Maximum = 0
                HBar.Maximum = 0
                VBar.Minimum = 0
                HBar.Minimum = 0
            End If

            If Not lstRemovedItems Is Nothing Then
                lstRemovedItems.DataSource = Nothing
                lstRemovedItems.Items.Clear()
                lstRemovedItems.Update()
                EnableButtonsSig(False)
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

            panelSigTS.Controls.Clear()
            VBarTS.Maximum = 0
            HBarTS.Maximum = 0
            VBarTS.Minimum = 0
            HBarTS.Minimum = 0

            ' And binds tighter than Or, so the serial and operator fields are cleared when the
            ' software type is neither GoldDisk nor GoldDiskUser, or whenever bSigTab is True.
            If g_SoftwareType <> SoftwareType.GoldDisk And g_SoftwareType <> SoftwareType.GoldDiskUser Or bSigTab Then
                txtSerialNumber.Text = ""
                txtOperator.Text = ""
            End If

            btnTroublesheetSCAN.Enabled = False
            TSEnableButtons(False)
            ' With no pin selection the scan buttons are disabled; otherwise the preview buttons
            ' are enabled.
            If g_Pin Is Nothing Then
                EnableScanButtons(False)
            Else
                EnablePreviewButtons(True)
            End If
            'got to turn off timers in signature realtime
            TimerExternalImageRT.Enabled = False
            TimerExternalReadingRT.Enabled = False
            timerExternalSignatureRealtime.Enabled = False
            TimerExternalWaveformRT.Enabled = False
            timerFootSwitch.Enabled = False
            timerPreview.Enabled = False
            timerRealTime.Enabled = False
            timerScan.Enabled = False
            timerScanning.Enabled = False
            timerScanningElapsed.Enabled = False
            timerSignatureRealtime.Enabled = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub EnableRadioButtons(ByVal flag As Boolean)
        Try
            radio1.Enabled = flag
            radio2.Enabled = flag
            radio3.Enabled = flag

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Event-handler entry point that calls the two-argument SigGetSignature overload with False,
    ''' False and reports any exception.
    ''' </summary>
    Private Sub SigGetSignature(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SigGetSignature(False, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Event-handler entry point that calls the two-argument SigGetExternalSignature overload with
    ''' False, False and reports any exception.
    ''' </summary>
    Private Sub SigGetExternalSignature(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SigGetExternalSignature(False, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
