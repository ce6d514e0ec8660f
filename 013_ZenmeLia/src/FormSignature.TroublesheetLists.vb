Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports System.ComponentModel
Imports TrackerClass
Imports HWVDBDBase = HWVDBDatabase.dbmgr

Partial Public Class FormSignature

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Declarations"



#End Region

#Region "Set Signature Scale"

    ''' <summary>
    ''' Works out how many rows and columns of 0.66-ratio cells fit the space beside panelSig at the
    ''' requested scale, rebuilds the boxes and, if signature data is loaded, refreshes the scroll
    ''' bars and data. The scale is the number of rows or the number of columns, whichever side is
    ''' shorter.
    ''' </summary>
    Private Sub SetSignatureScale(ByVal iScale As Integer)

        Try

            Dim iOldNumberOfStoredSigs As Integer
            Dim dNewWidth As Double
            Dim dNewHeight As Double

            ' Kept before the count is recomputed so SetVScrollBar can be given both the old and
            ' the new box count.
            iOldNumberOfStoredSigs = m_SignaturesSig

            ' Scales outside 1 to 5 leave the grid as it is.
            If iScale < 1 Or iScale > 5 Then Exit Sub

            ' The space runs from the panel's left and top edges to the form edge, less 30 and 50
            ' pixels of margin.
            dNewWidth = Me.Width - panelSig.Left - 30
            dNewHeight = Me.Height - panelSig.Top - 50

            If dNewWidth < 50 Or dNewHeight < 50 Then Exit Sub

            ' Example: 1000 by 400 at scale 2; 400 / 0.66 is about 606, so width wins: cell height
            ' 200, cell width about 303, columns Int(1000 / 303) = 3, rows 2, giving 6 cells.
            If dNewWidth > dNewHeight / Ratio Then
                'in this case the width has more space so it will determine the number of columns
                m_SigColumns = ModGlobal.ConvertToInteger(Int(dNewWidth / (dNewHeight / ModGlobal.ConvertToDouble(iScale) / Ratio)))
                m_SigRows = iScale
            Else
                'in this case the length has more space so it will determine the number of rows
                m_SigColumns = iScale
                ' Example: 400 by 900 at scale 2: cell width 200, cell height 132, rows Int(900 /
                ' 132) = 6, columns 2, giving 12 cells before the m_SigLimit cap.
                m_SigRows = ModGlobal.ConvertToInteger(Int(dNewHeight / (dNewWidth / ModGlobal.ConvertToDouble(iScale) * Ratio)))
            End If

            ' A zero count would leave an empty grid, so the old layout is kept instead.
            If m_SigColumns < 1 Or m_SigRows < 1 Then Exit Sub

            m_SignaturesSig = Math.Min(m_SigLimit, (m_SigColumns * m_SigRows))

            ' Old boxes are removed before the new count is drawn, and sizing happens last because
            ' it needs the boxes in place.
            ClearSignatureBox(panelSig, m_Signatures)

            DrawSignatureBox(panelSig, m_Signatures)

            AdjustSignatureSize(panelSig, m_SigRows, m_SigColumns)

            ' Scroll bars and data are refreshed only once the signature database object exists;
            ' before that only the empty boxes are laid out.
            If g_Signature Is Nothing = False Then
                SetVScrollBar(iOldNumberOfStoredSigs, m_SignaturesSig)
                SetHBarMaximum()
                SetSignatureData()
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Computes the troublesheet grid's rows, columns and cell count with the same arithmetic as
    ''' SetSignatureScale but creates no boxes; TSChangeComponent does the clearing, drawing and
    ''' sizing around this call.
    ''' </summary>
    Private Sub TSSetScale(ByVal iScale As Integer)

        Try

            Dim iOldNumberOfStoredSigs As Integer
            Dim dNewWidth As Double
            Dim dNewHeight As Double

            iOldNumberOfStoredSigs = m_SignaturesTS

            dNewWidth = Me.Width - panelSigTS.Left - 30
            dNewHeight = Me.Height - panelSigTS.Top - 50

            ' A scale of 0, which TSChangeComponent passes when no radio is checked, exits here
            ' and keeps the previous rows and columns.
            If iScale < 1 Or iScale > 5 Then Exit Sub

            If dNewWidth < 50 Or dNewHeight < 50 Then Exit Sub

            If dNewWidth > dNewHeight / Ratio Then
                'in this case the width has more space so it will determine the number of columns
                m_SigTSColumns = ModGlobal.ConvertToInteger(Int(dNewWidth / (dNewHeight / ModGlobal.ConvertToDouble(iScale) / Ratio)))
                m_SigTSRows = iScale
            Else
                'in this case the length has more space so it will determine the number of rows
                m_SigTSColumns = iScale
                m_SigTSRows = ModGlobal.ConvertToInteger(Int(dNewHeight / (dNewWidth / ModGlobal.ConvertToDouble(iScale) * Ratio)))
            End If

            ' Capped by the same m_SigLimit as the main grid.
            m_SignaturesTS = Math.Min(m_SigLimit, (m_SigTSColumns * m_SigTSRows))

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

#End Region

#Region "Radio Button Checked Changed"

    ''' <summary>
    ''' CheckedChanged fires on the radio losing its check as well as the one gaining it; only the
    ''' newly checked one rebuilds, so a scale switch reloads the component once.
    ''' </summary>
    Private Sub radio1TS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radio1TS.CheckedChanged

        Try

            TSTabEnable(False)

            If radio1TS.Checked = True Then
                TSChangeComponent(m_TSCompNetId, m_TSScanId)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        ' Outside the Try, so the tab is re-enabled even if the rebuild threw.
        TSTabEnable(True)

    End Sub

    ''' <summary>
    ''' Same as radio1TS: scale 2 comes from TSChangeComponent reading which radio is checked.
    ''' </summary>
    Private Sub radio2TS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radio2TS.CheckedChanged


        Try

            TSTabEnable(False)

            If radio2TS.Checked = True Then
                TSChangeComponent(m_TSCompNetId, m_TSScanId)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)

    End Sub

    ''' <summary>
    ''' Scale 3 handler; the checked test keeps the rebuild to the radio being turned on.
    ''' </summary>
    Private Sub radio3TS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radio3TS.CheckedChanged

        Try

            TSTabEnable(False)

            If radio3TS.Checked = True Then
                TSChangeComponent(m_TSCompNetId, m_TSScanId)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)

    End Sub

    ''' <summary>
    ''' Scale 4 handler, same flow as the others.
    ''' </summary>
    Private Sub radio4TS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radio4TS.CheckedChanged

        Try

            TSTabEnable(False)

            If radio4TS.Checked = True Then
                TSChangeComponent(m_TSCompNetId, m_TSScanId)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)

    End Sub

    ''' <summary>
    ''' Scale 5 handler; 5 is the largest scale TSSetScale accepts.
    ''' </summary>
    Private Sub radio5TS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radio5TS.CheckedChanged

        Try

            TSTabEnable(False)

            If radio5TS.Checked = True Then
                TSChangeComponent(m_TSCompNetId, m_TSScanId)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)

    End Sub

#End Region

#Region "Copy Signature"

    ''' <summary>
    ''' Copies each troublesheet box to the clipboard in turn, pastes it into rtbCopyTemp with a
    ''' line feed after each grid row, then puts the whole collected content on the clipboard in one
    ''' copy.
    ''' </summary>
    Private Sub btnCopyTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyTS.Click

        Try

            Dim Data As DataObject = New DataObject()
            Dim iCount As Integer

            TSTabEnable(False)
            m_bTSEnabled = False

            iCount = 1

            ' Controls order is taken as grid order, which the row breaks below rely on.
            For Each ctlSig As PictureBox In panelSigTS.Controls

                m_CurrentSig = ctlSig

                ' SigCopy acts on m_CurrentSig, so it must be set first; Paste then takes what
                ' SigCopy left on the clipboard.
                SigCopy()

                rtbCopyTemp.Paste()

                ' Example with 3 columns: a line feed follows boxes 3, 6 and 9, so each text row
                ' matches a grid row.
                If iCount Mod m_SigTSColumns = 0 Then
                    rtbCopyTemp.AppendText(vbLf)
                End If

                iCount += 1

            Next ctlSig

            ' Copying the whole box replaces the single-signature clipboard contents with the full
            ' grid; clearing afterwards leaves the box empty for the next copy.
            rtbCopyTemp.SelectAll()
            rtbCopyTemp.Copy()
            rtbCopyTemp.Clear()

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        ' Reached on both success and failure, so the tab is never left disabled.
        m_bTSEnabled = True
        TSTabEnable(True)

    End Sub

#End Region

#Region "Pin Selection Changed"

    ''' <summary>
    ''' Shows the chosen failed scan: clears the previously used list, looks up the scan's CompNetId
    ''' and hands both ids to TSChangeComponent, then records this list as current.
    ''' </summary>
    Private Sub lstFailedItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstFailedItems.SelectedIndexChanged

        Dim oTable As DataTable
        Dim lScanId As Long
        Dim lCompNetId As Long
        Dim sSQL As String

        Try

            TSTabEnable(False)

            If m_bBuildLists = False Then

                If lstFailedItems.SelectedIndex > -1 Then

                    ' Case 0 is this list, so nothing needs clearing. For another list, both
                    ' assignments raise that list's own SelectedIndexChanged before this handler
                    ' continues, and it ends with no selection.
                    Select Case m_CurrentList
                        Case 0
                        Case 1
                            If lstRemovedItems.Items.Count > 0 Then
                                lstRemovedItems.SelectedIndex = 0
                                lstRemovedItems.ClearSelected()
                            End If
                        Case 2
                            If lstPassedItems.Items.Count > 0 Then
                                lstPassedItems.SelectedIndex = 0
                                lstPassedItems.ClearSelected()
                            End If
                        Case 3
                            If lstNoRefItems.Items.Count > 0 Then
                                lstNoRefItems.SelectedIndex = 0
                                lstNoRefItems.ClearSelected()
                            End If
                    End Select

                    ' SelectedValue holds the CompScanId for the item.
                    lScanId = ModGlobal.ConvertToLong(lstFailedItems.SelectedValue)

                    ModGlobal.g_Dorrovel.SetStatusMessage("Getting Component Id", False)

                    ' The lookup must return exactly one row; with none or several, the display
                    ' and m_CurrentList stay as they were.
                    sSQL = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & lScanId.ToString
                    oTable = New DataTable
                    ModGlobal.g_Scan.ExecuteQuery(sSQL, oTable)

                    If oTable.Rows.Count = 1 Then
                        lCompNetId = ModGlobal.ConvertToLong(oTable.Rows(0).Item("CompNetId"))
                        TSChangeComponent(lCompNetId, lScanId)
                        ' Focus moves back here because the clearing above may have moved it to
                        ' another list.
                        lstFailedItems.Select()
                        m_CurrentList = 0
                    End If
                    ' The table is released on every path that got this far, whether or not a
                    ' component was shown.
                    oTable.Clear()
                    oTable.Dispose()
                    oTable = Nothing
                    ModGlobal.g_Dorrovel.SetStatusMessage("", False)
                Else
                    ' SelectedIndex of -1 here also covers the event raised when another handler
                    ' cleared this list.
                    lstFailedItems.ClearSelected()
                End If

            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        ' The tab is re-enabled and this list refocused even after an exception.
        TSTabEnable(True)
        lstFailedItems.Focus()

    End Sub

    ''' <summary>
    ''' Removed-list counterpart of the failed-list handler; it clears the failed, passed or
    ''' no-reference list and sets m_CurrentList to 1.
    ''' </summary>
    Private Sub lstRemovedItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstRemovedItems.SelectedIndexChanged

        Dim lCompNetId As Long
        Dim lScanId As Long
        Dim sSQL As String
        Dim oTable As DataTable

        Try

            TSTabEnable(False)

            If m_bBuildLists = False Then

                If lstRemovedItems.SelectedIndex > -1 Then

                    ' Case 1 is this list; the passed and no-reference branches raise those lists'
                    ' handlers as they are cleared.
                    Select Case m_CurrentList
                        Case 0
                            If lstFailedItems.Items.Count > 0 Then
                                lstFailedItems.SelectedIndex = 0
                                lstFailedItems.ClearSelected()
                            End If
                        Case 1
                        Case 2
                            If lstPassedItems.Items.Count > 0 Then
                                lstPassedItems.SelectedIndex = 0
                                lstPassedItems.ClearSelected()
                            End If
                        Case 3
                            If lstNoRefItems.Items.Count > 0 Then
                                lstNoRefItems.SelectedIndex = 0
                                lstNoRefItems.ClearSelected()
                            End If
                    End Select

                    lScanId = ModGlobal.ConvertToLong(lstRemovedItems.SelectedValue)

                    ModGlobal.g_Dorrovel.SetStatusMessage("Getting Component Id", False)

                    ' Same CompScanId to CompNetId lookup; only a single matching row loads the
                    ' component.
                    sSQL = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & lScanId.ToString
                    oTable = New DataTable
                    ModGlobal.g_Scan.ExecuteQuery(sSQL, oTable)

                    If oTable.Rows.Count = 1 Then
                        lCompNetId = ModGlobal.ConvertToLong(oTable.Rows(0).Item("CompNetId"))
                        TSChangeComponent(lCompNetId, lScanId)
                        lstRemovedItems.Select()
                        ' Recorded only after a successful load so the next selection clears this
                        ' list.
                        m_CurrentList = 1
                    End If
                    oTable.Clear()
                    oTable.Dispose()
                    oTable = Nothing
                    ModGlobal.g_Dorrovel.SetStatusMessage("", False)
                Else
                    lstRemovedItems.ClearSelected()
                End If

            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)
        lstRemovedItems.Focus()

    End Sub

    ''' <summary>
    ''' Passed-list counterpart; it sets m_CurrentList to 2 after a successful load.
    ''' </summary>
    Private Sub lstPassedItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPassedItems.SelectedIndexChanged

        Dim lCompNetId As Long
        Dim lScanId As Long
        Dim sSQL As String
        Dim oTable As DataTable

        Try

            TSTabEnable(False)

            If m_bBuildLists = False Then

                If lstPassedItems.SelectedIndex > -1 Then

                    ' Case 2 is this list and is skipped; the others are selected at index 0 and
                    ' then cleared.
                    Select Case m_CurrentList
                        Case 0
                            If lstFailedItems.Items.Count > 0 Then
                                lstFailedItems.SelectedIndex = 0
                                lstFailedItems.ClearSelected()
                            End If
                        Case 1
                            If lstRemovedItems.Items.Count > 0 Then
                                lstRemovedItems.SelectedIndex = 0
                                lstRemovedItems.ClearSelected()
                            End If
                        Case 2
                        Case 3
                            If lstNoRefItems.Items.Count > 0 Then
                                lstNoRefItems.SelectedIndex = 0
                                lstNoRefItems.ClearSelected()
                            End If
                    End Select

                    lScanId = ModGlobal.ConvertToLong(lstPassedItems.SelectedValue)

                    ModGlobal.g_Dorrovel.SetStatusMessage("Getting Component Id", False)
                    sSQL = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & lScanId.ToString
                    oTable = New DataTable
                    ModGlobal.g_Scan.ExecuteQuery(sSQL, oTable)

                    ' Zero or several matching rows leave the current troublesheet display
                    ' unchanged.
                    If oTable.Rows.Count = 1 Then
                        lCompNetId = ModGlobal.ConvertToLong(oTable.Rows(0).Item("CompNetId"))
                        TSChangeComponent(lCompNetId, lScanId)
                        lstPassedItems.Select()
                        m_CurrentList = 2
                    End If
                    oTable.Clear()
                    oTable.Dispose()
                    oTable = Nothing
                    ModGlobal.g_Dorrovel.SetStatusMessage("", False)
                Else
                    lstPassedItems.ClearSelected()
                End If

            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        TSTabEnable(True)
        lstPassedItems.Focus()

    End Sub

    ''' <summary>
    ''' Loads a component scan into the troublesheet grid: fetches component data, stores the ids,
    ''' counts signatures per cell, rebuilds the boxes at the checked radio's scale, sets the
    ''' horizontal bar bounds and fills the boxes. The count is worked out twice, once before the
    ''' grid is rebuilt and again after it together with the bar bounds.
    ''' </summary>
    Private Sub TSChangeComponent(ByVal lCompNetId As Long, ByVal lScanId As Long)

        Dim iOldNumberOfStoredSigs As Integer
        Dim sSQL As String
        Dim oRow As DataRow
        Dim oTableMinMaxs As DataTable
        Dim oTableRanges As DataTable
        Dim oTablePins As DataTable
        Dim iMode As Integer = Nothing

        Try

            If m_bBuildLists = False Then

                ModGlobal.g_Dorrovel.SetStatusMessage("Changing Troublesheet Component", False)

                ' Both ids must be positive; otherwise only the status message is set and cleared,
                ' and the stored ids are kept.
                If lCompNetId > 0 And lScanId > 0 Then

                    GetTSComponentData(lCompNetId.ToString)

                    iOldNumberOfStoredSigs = m_SignaturesTS

                    ' Stored before the queries because every query below and the radio handlers
                    ' read the fields, not the arguments.
                    m_TSCompNetId = lCompNetId
                    m_TSScanId = lScanId

                    ' Both the signature and scan database objects must exist; otherwise nothing
                    ' is counted or redrawn.
                    If g_Signature Is Nothing = False And g_Scan Is Nothing = False Then

                        If m_RangeMode = True Then

                            ModGlobal.g_Dorrovel.SetStatusMessage("Changing Troublesheet Component Getting Range Count", False)
                            ' One row per range number with how many signatures this scan has in
                            ' it; the largest row count becomes the stored count.
                            sSQL = "SELECT COUNT(*), RangeNumber " & _
                                        "FROM ComponentScans " & _
                                        "INNER JOIN Signatures " & _
                                        "ON ComponentScans.CompScanId = Signatures.ScanId  " & _
                                        "INNER JOIN Ranges " & _
                                        "ON Signatures.RangeId = Ranges.RangeId " & _
                                        "WHERE ComponentScans.CompNetId = " & m_TSCompNetId & _
                                        " AND ComponentScans.CompScanId = " & m_TSScanId & _
                                        " GROUP BY Ranges.RangeNumber"

                            oTableRanges = New DataTable
                            g_Signature.ExecuteQuery(sSQL, oTableRanges)

                            If oTableRanges Is Nothing = False Then

                                If oTableRanges.Rows.Count > 0 Then

                                    m_NumberOfStoredSigsTS = 0
                                    For Each oRow In oTableRanges.Rows
                                        ' Example: range counts 8, 12 and 10 give 12; if the scan
                                        ' is flagged MinMax this becomes 6.
                                        If ModGlobal.ConvertToInteger(oRow(0)) > m_NumberOfStoredSigsTS Then m_NumberOfStoredSigsTS = ModGlobal.ConvertToInteger(oRow(0))
                                    Next oRow

                                    ModGlobal.g_Dorrovel.SetStatusMessage("Changing Troublesheet Component Getting Min Max", False)
                                    sSQL = "SELECT CompScanId FROM ComponentScans WHERE CompScanId = " & m_TSScanId & " AND MinMax = True"
                                    oTableMinMaxs = New DataTable
                                    ModGlobal.g_Scan.ExecuteQuery(sSQL, oTableMinMaxs)

                                    ' A MinMax scan stores two signatures per cell, so the count
                                    ' is halved.
                                    If oTableMinMaxs.Rows.Count > 0 Then
                                        m_NumberOfStoredSigsTS = ModGlobal.ConvertToInteger(m_NumberOfStoredSigsTS / 2)
                                    End If
                                    oTableMinMaxs.Clear()
                                    oTableMinMaxs.Dispose()
                                    oTableMinMaxs = Nothing

                                End If

                                oTableRanges.Clear()
                                oTableRanges.Dispose()
                                oTableRanges = Nothing

                            Else

                                ' With no result table the stored ids are zeroed, so the radio
                                ' handlers then do nothing.
                                m_TSCompNetId = 0
                                m_TSScanId = 0

                            End If

                        Else

                            ModGlobal.g_Dorrovel.SetStatusMessage("Changing Troublesheet Component Getting Pin Count", False)
                            ' Pin mode counts distinct pins that have at least one enabled range;
                            ' with no rows the previous count is kept.
                            sSQL = "SELECT DISTINCT Pins.PinId FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId WHERE Ranges.Enable = True AND Pins.CompNetId = " & m_TSCompNetId
                            oTablePins = New DataTable
                            If g_Signature.ExecuteQuery(sSQL, oTablePins) = True Then
                                If oTablePins Is Nothing = False Then
                                    If oTablePins.Rows.Count > 0 Then
                                        m_NumberOfStoredSigsTS = oTablePins.Rows.Count
                                    End If
                                    oTablePins.Clear()
                                    oTablePins.Dispose()
                                    oTablePins = Nothing
                                End If
                            End If

                        End If
                        ModGlobal.g_Dorrovel.SetStatusMessage("", False)

                        ' These checks run in order, so the last checked radio wins; with none
                        ' checked iMode stays 0.
                        If radio1TS.Checked = True Then
                            iMode = 1
                        End If
                        If radio2TS.Checked = True Then
                            iMode = 2
                        End If
                        If radio3TS.Checked = True Then
                            iMode = 3
                        End If
                        If radio4TS.Checked = True Then
                            iMode = 4
                        End If
                        If radio5TS.Checked = True Then
                            iMode = 5
                        End If

                        ' The old boxes are cleared before TSSetScale changes m_SignaturesTS, then
                        ' drawn with the new count and sized to the new rows and columns.
                        ClearSignatureBox(panelSigTS, m_SigsTS)

                        TSSetScale(iMode)

                        DrawSignatureBox(panelSigTS, m_SigsTS)

                        AdjustSignatureSize(panelSigTS, m_SigTSRows, m_SigTSColumns)

                        ' Range mode again: the count is recomputed, then the bar and signature
                        ' data are set only when the scan has range rows.
                        If m_RangeMode = True Then

                            ModGlobal.g_Dorrovel.SetStatusMessage("Getting Range Mode Range Count", False)
                            sSQL = "SELECT COUNT(*), RangeNumber " & _
                                        "FROM ComponentScans " & _
                                        "INNER JOIN Signatures " & _
                                        "ON ComponentScans.CompScanId = Signatures.ScanId  " & _
                                        "INNER JOIN Ranges " & _
                                        "ON Signatures.RangeId = Ranges.RangeId " & _
                                        "WHERE ComponentScans.CompNetId = " & m_TSCompNetId & _
                                        " AND ComponentScans.CompScanId = " & m_TSScanId & _
                                        " GROUP BY Ranges.RangeNumber"

                            oTableRanges = New DataTable
                            g_Signature.ExecuteQuery(sSQL, oTableRanges)

                            If oTableRanges Is Nothing = False Then

                                If oTableRanges.Rows.Count > 0 Then

                                    m_NumberOfStoredSigsTS = 0
                                    For Each oRow In oTableRanges.Rows
                                        If ModGlobal.ConvertToInteger(oRow(0)) > m_NumberOfStoredSigsTS Then m_NumberOfStoredSigsTS = ModGlobal.ConvertToInteger(oRow(0))
                                    Next oRow

                                    ModGlobal.g_Dorrovel.SetStatusMessage("Getting Min Max", False)
                                    sSQL = "SELECT CompScanId FROM ComponentScans WHERE CompScanId = " & m_TSScanId & " AND MinMax = True"
                                    oTableMinMaxs = New DataTable
                                    ModGlobal.g_Scan.ExecuteQuery(sSQL, oTableMinMaxs)
                                    If oTableMinMaxs Is Nothing = False Then

                                        If oTableMinMaxs.Rows.Count > 0 Then
                                            m_NumberOfStoredSigsTS = ModGlobal.ConvertToInteger(m_NumberOfStoredSigsTS / 2)
                                            oTableMinMaxs.Clear()
                                        End If

                                        oTableMinMaxs.Clear()
                                        oTableMinMaxs.Dispose()
                                        oTableMinMaxs = Nothing

                                    End If

                                    TSSetVScrollBar(1, 1)

                                    ' Rounds up: 7 range rows over 3 columns gives Int(2.33) + 1 =
                                    ' 3 pages; 6 rows gives exactly 2.
                                    If oTableRanges.Rows.Count Mod m_SigTSColumns > 0 Then
                                        HBarTS.Maximum = ModGlobal.ConvertToInteger(Int(CDbl(oTableRanges.Rows.Count) / CDbl(m_SigTSColumns)) + 1)
                                    Else
                                        HBarTS.Maximum = ModGlobal.ConvertToInteger(Int(CDbl(oTableRanges.Rows.Count) / CDbl(m_SigTSColumns)))
                                    End If
                                    HBarTS.Minimum = 1
                                    ModGlobal.g_Dorrovel.SetStatusMessage("", False)
                                    ' Runs only after both bar bounds are set.
                                    TSSetSignatureData()

                                End If

                                ' Released whether or not rows were found; with no rows the bar
                                ' and data keep their previous state.
                                oTableRanges.Clear()
                                oTableRanges.Dispose()
                                oTableRanges = Nothing

                            Else

                                m_TSCompNetId = 0
                                m_TSScanId = 0

                            End If

                        Else

                            ' Pin mode: count enabled pins, halve for MinMax, then size the bar by
                            ' the number of ranges in this scan.
                            ModGlobal.g_Dorrovel.SetStatusMessage("Getting Pin Count", False)
                            sSQL = "SELECT DISTINCT Pins.PinId FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId WHERE Ranges.Enable = True AND Pins.CompNetId = " & m_TSCompNetId
                            oTablePins = New DataTable
                            If g_Signature.ExecuteQuery(sSQL, oTablePins) = True Then

                                If oTablePins Is Nothing = False Then
                                    If oTablePins.Rows.Count > 0 Then
                                        m_NumberOfStoredSigsTS = oTablePins.Rows.Count
                                    End If
                                    oTablePins.Clear()
                                    oTablePins.Dispose()
                                    oTablePins = Nothing
                                End If

                                ModGlobal.g_Dorrovel.SetStatusMessage("Getting Min Max", False)
                                sSQL = "SELECT CompScanId FROM ComponentScans WHERE CompScanId = " & m_TSScanId & " AND MinMax = True"
                                oTableMinMaxs = New DataTable
                                ModGlobal.g_Scan.ExecuteQuery(sSQL, oTableMinMaxs)

                                If oTableMinMaxs Is Nothing = False Then

                                    If oTableMinMaxs.Rows.Count > 0 Then
                                        m_NumberOfStoredSigsTS = ModGlobal.ConvertToInteger(m_NumberOfStoredSigsTS / 2)
                                    End If
                                    oTableMinMaxs.Clear()
                                    oTableMinMaxs.Dispose()
                                    oTableMinMaxs = Nothing

                                End If

                                TSSetVScrollBar(1, 1)

                                ModGlobal.g_Dorrovel.SetStatusMessage("Getting Pin Mode Range Count", False)
                                ' This count is not limited to the component, only to the scan,
                                ' and each range number gets one bar position.
                                sSQL = "SELECT COUNT(*), RangeNumber " & _
                                            "FROM Signatures " & _
                                            "INNER JOIN Ranges " & _
                                            "ON Signatures.RangeId = Ranges.RangeId " & _
                                            "WHERE Signatures.ScanId = " & m_TSScanId & _
                                            " GROUP BY Ranges.RangeNumber"

                                oTableRanges = New DataTable
                                ' If this query fails, the bar bounds and displayed data are left
                                ' as they were.
                                If g_Signature.ExecuteQuery(sSQL, oTableRanges) = True Then
                                    HBarTS.Maximum = oTableRanges.Rows.Count
                                    HBarTS.Minimum = 1
                                    oTableRanges.Clear()
                                    oTableRanges.Dispose()
                                    oTableRanges = Nothing
                                    ModGlobal.g_Dorrovel.SetStatusMessage("", False)
                                    TSSetSignatureData()
                                End If

                            End If

                        End If

                    End If

                End If

                ' Clears any status text left from the steps above.
                ModGlobal.g_Dorrovel.SetStatusMessage("", False)

            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Click, not SelectedIndexChanged, sets the button; an item in the removed list can be
    ''' restored, so it reads Un&amp;remove.
    ''' </summary>
    Private Sub lstRemovedItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstRemovedItems.Click

        Try

            btnRemoveTS.Text = csUnRemoveText
            btnRemoveTS.Enabled = True

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Failed items can be removed, so the button reads &amp;Remove and is enabled.
    ''' </summary>
    Private Sub lstFailedItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstFailedItems.Click

        Try

            btnRemoveTS.Text = csRemoveText
            btnRemoveTS.Enabled = True

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Passed items cannot be removed, so the button is disabled.
    ''' </summary>
    Private Sub lstPassedItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstPassedItems.Click

        Try

            btnRemoveTS.Text = csRemoveText
            btnRemoveTS.Enabled = False

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

#End Region

#Region "Update Troublesheet"

    ''' <summary>
    ''' Re-runs the comparison, refreshes the tree form grid, rebuilds the troublesheet lists and,
    ''' when the scan defaults ask for it, redraws the current scan image. The tab and m_bTSEnabled
    ''' are cleared for the whole run and set back afterwards.
    ''' </summary>
    Private Sub btnUpdateTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateTS.Click

        Dim sScanDefaults As String()

        Try

            ' The defaults come as one tab-separated string; field 15 decides whether the scan
            ' image is redrawn at the end.
            sScanDefaults = Split(ModGlobal.g_Defaults.GetScanDefaults, vbTab)

            TSTabEnable(False)
            m_bTSEnabled = False

            ModGlobal.g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The tree form's changes are applied and its grid disabled before comparing, and the
            ' grid is re-enabled and updated only after the comparison.
            ModGlobal.g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            ModGlobal.g_Dorrovel.TreeFormGridEnable(False, 4)
            ModGlobal.g_Dorrovel.DoEvents(False)

            ' Whole-sequence comparison when a sequence scan is known, followed by reloading the
            ' troublesheet data.
            UpdateCompare(False, True)

            ModGlobal.g_Dorrovel.SetStatusMessage("", False)

            ModGlobal.g_Dorrovel.TreeFormGridEnable(True, 4)
            ModGlobal.g_Dorrovel.TreeFormGridUpdate(4, False)

            ' The lists are rebuilt after the comparison because it can change which scans fail or
            ' pass.
            TSBuildSequenceItemList()

            If ModGlobal.ConvertToBoolean(sScanDefaults(15)) Then
                ModGlobal.g_Dorrovel.DrawImageCurrentScan(m_TSScanDateTime, m_TSStimulus, m_TSSeqScanId.ToString, m_TSScanId.ToString)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        ModGlobal.g_Dorrovel.Cursor = Cursors.Default
        ModGlobal.g_Dorrovel.TreeFormGridEnable(True, 4)

        m_bTSEnabled = True
        TSTabEnable(True)

    End Sub

    ''' <summary>
    ''' Re-compares signatures either for every component scan of the current sequence scan or only
    ''' for m_TSScanId, then runs ProcessExternalTroublesheet and, if asked, reloads the
    ''' troublesheet data. It has no handler of its own, so exceptions reach the caller.
    ''' </summary>
    Private Sub UpdateCompare(ByVal bComponentOnly As Boolean, ByVal bUpdateTS As Boolean)

        Dim oTable As DataTable
        Dim oRow As DataRow
        Dim dErrors As Double
        Dim lScanId As Long

        Dim sSQL As String

        ' The sequence-wide path needs a positive sequence scan id and bComponentOnly False; any
        ' other combination compares just the current component scan.
        If m_TSSeqScanId > 0 And bComponentOnly = False Then

            sSQL = "SELECT DISTINCT " & _
                        "Components.CompNetId, " & _
                        "ComponentScans.StimulusId, " & _
                        "Components.Name, " & _
                        "ComponentScans.CompScanId " & _
                    "FROM ComponentScans " & _
                    "INNER JOIN Components " & _
                    "ON Components.CompNetId = ComponentScans.CompNetId " & _
                    "WHERE ComponentScans.SequenceScanId = " & m_TSSeqScanId.ToString

            ModGlobal.g_Dorrovel.SetStatusMessage("Getting Component Scan Data", False)
            oTable = New DataTable
            ModGlobal.g_Scan.ExecuteQuery(sSQL, oTable)
            ' Each row is one component scan; the status line names the component being compared.
            For Each oRow In oTable.Rows
                ModGlobal.g_Dorrovel.SetStatusMessage("Comparing " & ModGlobal.ConvertToString(oRow("Name")), False)
                lScanId = ModGlobal.ConvertToLong(oRow("CompScanId"))
                dErrors = CompareComponentSignatures(ModGlobal.ConvertToLong(oRow("CompNetId")), lScanId)
            Next oRow
            oTable.Clear()
            oTable.Dispose()
            oTable = Nothing

        Else

            sSQL = "SELECT DISTINCT ComponentScans.CompScanId, ComponentScans.StimulusId, Components.Name, Components.CompNetId " & _
                    "FROM ComponentScans " & _
                    "INNER JOIN Components " & _
                    "ON Components.CompNetId = ComponentScans.CompNetId " & _
                    "WHERE ComponentScans.CompScanId = " & m_TSScanId.ToString

            ModGlobal.g_Dorrovel.SetStatusMessage("Getting Component Scan Data", False)

            oTable = New DataTable
            ModGlobal.g_Scan.ExecuteQuery(sSQL, oTable)

            ' With no matching row nothing is compared, but the external troublesheet step still
            ' runs.
            If oTable.Rows.Count > 0 Then
                oRow = oTable.Rows(0)
                ModGlobal.g_Dorrovel.SetStatusMessage("Comparing " & ModGlobal.ConvertToString(oRow("Name")), False)
                lScanId = ModGlobal.ConvertToLong(oRow("CompScanId"))
                dErrors = CompareComponentSignatures(ModGlobal.ConvertToLong(oRow("CompNetId")), lScanId)
            End If

        End If

        ' Runs on both paths, after all comparisons have finished.
        ProcessExternalTroublesheet(m_TSScanDateTime, m_TSSeqScanId.ToString, m_TSScanId.ToString)

        ' GetTSData gets the current sequence id together with the stored scan ids.
        If bUpdateTS Then GetTSData(ModGlobal.g_Sequence.GetId, m_TSSeqScanId, m_TSScanId)

        ModGlobal.g_Dorrovel.SetStatusMessage("Troublesheet Update Complete", False)

    End Sub

#End Region


End Class
