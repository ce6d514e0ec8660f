Imports System.IO
Imports System.Threading
Imports ZenmeLia.ModGlobal

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Create Sequence Scan"
    ''' <summary>
    ''' Builds a sequence-scan row and adds it through g_SeqScan; on success AddDataRow returns the
    ''' new key through iSeqScanId, and the function returns False if the add fails or throws.
    ''' </summary>
    Private Function CreateSequenceScan(ByVal iSeqId As Integer, ByVal iStimulusId As Integer, ByVal ScanDateTime As DateTime, ByVal sSerialNumber As String, ByVal sOperator As String, ByRef iSeqScanId As Integer) As Boolean

        Try
            ' set up row to be added to database
            Dim iCount As Integer
            ' The array length is taken from g_SeqScan's column count, so the indexes used below
            ' must fit within that count.
            g_SeqScan.GetColumnCount(iCount)
            ' The array upper bound is iCount - 1, so there is one slot per column; slots 0 and 2
            ' and everything past 6 stay Nothing.
            Dim newrow(iCount - 1) As Object
            newrow(1) = iSeqId
            newrow(3) = iStimulusId
            newrow(4) = ScanDateTime
            newrow(5) = sSerialNumber
            newrow(6) = sOperator

            ' add the row to database
            If g_SeqScan.AddDataRow(newrow, iSeqScanId) = False Then Return False

            Return True

        Catch ex As Exception
            ' After the exception is shown, control falls to the final Return False.
            DisplayException(ex)
        End Try
        Return False
    End Function
#End Region
#Region "Update Sequence Scan"
    ''' <summary>
    ''' Rewrites an existing sequence-scan row; -1 for iFailed or dDeviation and an empty sStatus
    ''' mean "not supplied", and the row is written only when all three are supplied.
    ''' </summary>
    Private Function UpdateSequenceScan(ByVal iSeqScanId As Integer, ByVal iFailed As Integer, ByVal dDeviation As Double, ByVal sStatus As String) As Boolean

        Dim rowNew As DataRow = Nothing

        Try
            ' If g_SeqScan is Nothing or the row cannot be found, nothing is written and the
            ' function returns False.
            If g_SeqScan Is Nothing = False Then

                If g_SeqScan.GetDataRow(iSeqScanId.ToString, rowNew) Then

                    ' set up row to be updated
                    Dim iCount As Integer
                    g_SeqScan.GetColumnCount(iCount)
                    Dim newrow(iCount - 1) As Object
                    ' Starts from the stored values so that columns not changed below keep their
                    ' current contents.
                    Array.Copy(rowNew.ItemArray, newrow, iCount)

                    ' Slot 0 is emptied before the row is passed to UpdateDataRow.
                    newrow(0) = Nothing

                    If iFailed <> -1 Then
                        ' Stores a Boolean, not the count: 0 failures gives True, 3 failures gives
                        ' False.
                        newrow(8) = iFailed = 0
                    End If

                    If dDeviation <> -1 Then
                        newrow(10) = dDeviation
                    End If

                    ' Each field is filled only when supplied, but the write below still needs all
                    ' three, so a partial call changes nothing in the database.
                    If sStatus <> "" Then
                        newrow(11) = sStatus
                    End If

                    ' update the record
                    If iFailed <> -1 And dDeviation <> -1 And sStatus <> "" Then
                        ' Example: (id, 0, 1.5, "Done") writes the row; (id, -1, 1.5, "Done")
                        ' skips the write and still returns True.
                        If g_SeqScan.UpdateDataRow(iSeqScanId.ToString, newrow) = False Then Return False

                        Return True
                    Else

                        ' for continuous scanning, these are not available
                        Return True
                    End If

                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
#End Region

#Region "AutoStoreASCII"
    ''' <summary>
    ''' Appends the current scan to a text file when the loaded sequence's AutoStoreASCII setting is
    ''' on; the file name, level and store-passed flag come from the same sequence row.
    ''' </summary>
    Private Function AutoStoreASCII(ByVal dt As DateTime, ByVal SeqScanId As String, ByVal CompScanId As String) As Boolean

        ' get defaults for autostore ascii
        Dim bStoreASCII As Boolean
        Dim sFileName As String = ""
        Dim sLevel As String = ""
        Dim bStorePassed As Boolean
        Dim rowGeneral As DataRow = Nothing
        Dim outfile As FileStream = Nothing
        Dim writer As StreamWriter = Nothing

        Try
            ' There is no sequence to read settings from if g_Sequence is missing, its id is
            ' missing, or its id is "0", so the function returns False at once.
            If g_Sequence Is Nothing Then Return False
            If g_Sequence.GetId Is Nothing Then Return False
            If g_Sequence.GetId = "0" Then Return False
            ' If no row comes back, every setting keeps its default, so bStoreASCII stays False
            ' and the function returns True without writing.
            g_Sequence.GetDataRow(g_Sequence.GetId, rowGeneral)
            If rowGeneral Is Nothing = False Then
                bStoreASCII = ConvertToBoolean(rowGeneral.Item("AutoStoreASCII"))
                sFileName = ConvertToString(rowGeneral.Item("AutoStoreFile"))
                sLevel = ConvertToString(rowGeneral.Item("AutoStoreLevel"))
                bStorePassed = ConvertToBoolean(rowGeneral.Item("AutoStorePassed"))
            End If

            Try

                ' When storing is off, control goes straight to Return True; only an empty file
                ' name with storing on gives a message and False.
                If bStoreASCII Then
                    If sFileName <> "" Then
                        ' get output stream
                        outfile = New FileStream(sFileName, FileMode.Append)

                        ' prepare file for write
                        writer = New StreamWriter(outfile)
                        writer.BaseStream.Seek(0, SeekOrigin.End)

                        ' store ascii
                        g_Dorrovel.Cursor = Cursors.WaitCursor
                        ' The wait cursor is set just before this call and restored in Finally,
                        ' even if the write throws.
                        StoreASCII(writer, sLevel, "", "", m_SerialNumber, txtOperator.Text, dt, bStorePassed, SeqScanId, CompScanId)

                        ' finish
                        writer.Close()
                        writer = Nothing

                        outfile.Close()
                        outfile = Nothing

                    Else
                        DisplayMessage("Unable to Store ASCII, no filename supplied.", MsgBoxStyle.Information, "Auto Store ASCII", False)
                        Return False
                    End If
                End If

                Return True
            Catch ex As Exception
                DisplayException(ex)
            Finally

                ' Runs on every exit from the inner Try, including the early Return False.
                g_Dorrovel.Cursor = Cursors.Default
                If writer IsNot Nothing Then writer.Close()
                If outfile IsNot Nothing Then outfile.Close()
            End Try
            ' Reached only after the inner Catch has shown an exception.
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function
#End Region
#Region "Display Trouble Sheet Scan Results"
    ''' <summary>
    ''' Switches the form to tab index 2 and tells listeners which scan is current.
    ''' </summary>
    Private Sub btnTroublesheetSCAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTroublesheetSCAN.Click

        Try

            Me.TabControl.SelectedIndex = peTabIndex.TabTroublesheet
            ' Raised after the tab change so that handlers see the troubleshooting tab already
            ' selected.
            RaiseEvent SelectedScanChange(m_SeqScanId, m_CompScanId)

            If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
                Me.btnSetCompareTS.Focus()
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Raises SelectedScanChange with the current ids without changing tabs, so listeners can
    ''' resync.
    ''' </summary>
    Public Sub SetScanToTSScan()

        Try

            RaiseEvent SelectedScanChange(m_SeqScanId, m_CompScanId)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region
#Region "Check for First Scan of CompNetId"
    ''' <summary>
    ''' Returns True when no component scan for this component-net has been marked Compare or
    ''' Merged.
    ''' </summary>
    Private Function FirstTimeScan(ByVal lCompNetId As Long) As Boolean

        Dim dValue As Double
        Dim sQuery As String
        Dim bFirstScan As Boolean


        Try

            ' get deviations for this component-net
            sQuery = "SElECT COUNT(*) FROM ComponentScans " & _
                                     "WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND " & _
                                           "(Compare = True OR Merged = True)"
            ' GetScalar returns the count as a Double through dValue.
            g_Scan.GetScalar(sQuery, dValue)

            ' Example: a count of 3 gives dValue <> 0 = True, so the result is False; a count of 0
            ' gives True. If the query throws, bFirstScan stays False.
            bFirstScan = Not ConvertToBoolean(dValue <> 0)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return bFirstScan

    End Function
#End Region
#Region "Scan Sequence"
    ''' <summary>
    ''' Scans each testable component of a sequence in OrderNumber order. It returns the number of
    ''' components whose deviation is above 0, or -1 on cancel, stop or a failing scan result. The
    ''' highest deviation comes back through dSequenceDeviation.
    ''' </summary>
    Private Function ScanSequence(ByRef dSequenceDeviation As Double, _
                       ByVal SequenceId As Integer, _
                       ByVal sStimulus As String, _
                       ByVal iStimulusCount As Integer, _
                       ByVal iStimulusId As Integer, _
                       ByVal lSeqScanId As Long, _
                       ByVal bPrompt As Boolean, _
                       ByVal sSeqType As String, _
                       ByVal sSeqSide As String) As Integer

        Dim rowCurrent As DataRow = Nothing
        Dim dDeviation As Double
        Dim bRescanPin As Boolean = False
        Dim bStopOnFailure As Boolean = False
        Dim dr As DialogResult
        Dim tblDependents As DataTable
        Dim tblScans As DataTable = Nothing
        Dim bRescanComponent As Boolean = False
        Dim iFailCount As Integer
        Dim i As Integer
        Dim iRetVal As Integer
        Dim saDefaults() As String
        Dim sPrev As String = ""
        Dim sQuery As String
        Dim bGridCleared As Boolean


        Try

            ' Tab-separated general defaults; field 6 set to "True" turns on a beep after each
            ' component.
            saDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' Counts passes; the ScanComponent calls only prompt while this is below 2. Example:
            ' an empty box becomes 1, so bPrompt applies; the next call makes it 2 and prompts are
            ' turned off.
            Me.txtScanPasses.Text = ConvertToString(ConvertToInteger(Me.txtScanPasses.Text) + 1)

            ' Starts below any real deviation so the first component's value replaces it; if
            ' nothing is scanned, the caller gets -9999.
            dSequenceDeviation = -9999
            bStopOnFailure = False
            iFailCount = 0

            'get components
            If sSeqType = "Components" Then
                ' "Components" sequences take all testable components; otherwise only those with a
                ' non-"0" pin on the chosen side, Top or Bottom.
                sQuery = "SELECT * FROM Components WHERE SeqId = " & SequenceId & " AND Test = TRUE ORDER BY OrderNumber"
            ElseIf sSeqSide = "Top" Then
                sQuery = "SELECT * FROM Components WHERE SeqId = " & SequenceId & " AND Test = TRUE AND TopPin <> '0' ORDER BY OrderNumber"
            Else
                sQuery = "SELECT * FROM Components WHERE SeqId = " & SequenceId & " AND Test = TRUE AND BottomPin <> '0' ORDER BY OrderNumber"
            End If
            tblDependents = New DataTable()
            g_Component.ExecuteQuery(sQuery, tblDependents)
            m_ScanInfo.ScanCount.Text = ConvertToString(tblDependents.Rows.Count)

            ' The loop is 1-based here, so rows are read as Rows(i - 1); the redo paths change i
            ' inside the loop to step back.
            For i = 1 To tblDependents.Rows.Count

                ' Set by return code 2. The row is reloaded, and the ComponentScans record and its
                ' Signatures for this component-net in the current sequence scan are deleted
                ' before it is scanned again.
                If bRescanComponent Then
                    ' get next component
                    If i > 1 And i <= tblDependents.Rows.Count Then
                        i -= 1
                        rowCurrent = tblDependents.Rows.Item(i - 1)
                    End If

                    ' delete current scan
                    bRescanComponent = False
                    sQuery = "SELECT CompScanId FROM ComponentScans " & _
                             "WHERE CompNetId = " & ConvertToString(rowCurrent.Item("CompNetId")) & " AND " & _
                                   "SequenceScanId = " & m_SeqScanId.ToString
                    tblScans = New DataTable()
                    g_Scan.ExecuteQuery(sQuery, tblScans)
                    If tblScans Is Nothing = False Then
                        If tblScans.Rows Is Nothing = False AndAlso tblScans.Rows.Count > 0 Then
                            sQuery = "DELETE FROM Signatures WHERE ScanId = " & _
                                     ConvertToString(tblScans.Rows(0).Item("CompScanId"))
                            g_Scan.ExecuteNonQuery(sQuery, True)
                            sQuery = "DELETE FROM ComponentScans WHERE CompScanId = " & _
                                     ConvertToString(tblScans.Rows(0).Item("CompScanId"))
                            g_Scan.ExecuteNonQuery(sQuery, True)
                        End If
                        tblScans.Clear()
                        tblScans.Dispose()
                        tblScans = Nothing
                    End If

                Else
                    rowCurrent = tblDependents.Rows.Item(i - 1)
                End If

                ' Set by a Retry in the completion dialog: i was stepped back once, so after Next
                ' the same last row is reloaded here and its stored scan is removed. Example: with
                ' 5 rows, Retry at i = 5 sets i to 4, Next makes it 5 again, and Rows(4) is
                ' deleted and rescanned.
                If bRescanPin Then
                    rowCurrent = tblDependents.Rows.Item(i - 1)

                    ' delete current scan
                    bRescanPin = False
                    sQuery = "SELECT CompScanId FROM ComponentScans " & _
                             "WHERE CompNetId = " & ConvertToString(rowCurrent.Item("CompNetId")) & " AND " & _
                                   "SequenceScanId = " & m_SeqScanId.ToString
                    tblScans = New DataTable()
                    g_Scan.ExecuteQuery(sQuery, tblScans)
                    If tblScans Is Nothing = False Then
                        If tblScans.Rows Is Nothing = False AndAlso tblScans.Rows.Count > 0 Then
                            sQuery = "DELETE FROM Signatures WHERE ScanId = " & _
                                     ConvertToString(tblScans.Rows(0).Item("CompScanId"))
                            g_Scan.ExecuteNonQuery(sQuery, True)
                            sQuery = "DELETE FROM ComponentScans WHERE CompScanId = " & _
                                     ConvertToString(tblScans.Rows(0).Item("CompScanId"))
                            g_Scan.ExecuteNonQuery(sQuery, True)
                        End If
                        tblScans.Clear()
                        tblScans.Dispose()
                        tblScans = Nothing
                    End If
                End If

                ' Lets pending UI events run, such as a stop or cancel that clears m_Scan, before
                ' the next component is scanned.
                System.Windows.Forms.Application.DoEvents()

                ' don't bother to scan the rest after a failure when stop on failure is set
                If bStopOnFailure Then Exit For

                ' signature already passed
                m_Passed = True
                ' update scan counters
                m_ScanInfo.ScanCounter.Text = ConvertToString(i)
                ' clear the shorts section since shorts exceed displayable with 1 scan
                g_Shorts = Nothing

                ' only scan if not missing
                If IsDBNull(rowCurrent.Item("Test")) Or ConvertToBoolean(rowCurrent.Item("Test")) = True Then

                    ' don't bother spending time to clear grid - we over write it..
                    ' if we don't then there is a noticable flicker because the grid
                    ' cleared is drawn first followed by the components
                    If ConvertToBoolean(rowCurrent.Item("Grid")) Then
                        ' make sure grid is prepared
                        g_Dorrovel.ClearGrid(ConvertToLong(rowCurrent.Item("CompNetId")))
                        g_Dorrovel.DisplayGridExtents()
                        bGridCleared = True
                    End If

                    ' select check mode
                    If ConvertToBoolean(rowCurrent.Item("RangesThenPins")) = True Then

                        ' Sets the first-component flag only when i = 1; the prompt flag uses the
                        ' pass count, as noted above.
                        iRetVal = ScanComponent(rowCurrent, True, dDeviation, i = 1, iStimulusId, lSeqScanId, ConvertToInteger(Me.txtScanPasses.Text) < 2 And bPrompt, "")
                        If saDefaults(6) = "True" Then
                            Beep()
                        End If

                        ' Codes from the scan call: 0 continues, 2 steps i back for a redo, 3
                        ' requests a stop; 1 and any other value force -1 and jump to cleanup.
                        Select Case iRetVal
                            Case 0 'passed
                            Case 1 ' canceled scan
                                iFailCount = -1
                                GoTo QuitScanSequence
                            Case 2 ' redo scan
                                i -= 1
                                m_bScanRedo = True
                                bRescanComponent = True
                            Case 3 'stop scanning
                                m_StopScanning = True
                                GoTo QuitScanSequence
                            Case Else ' failed
                                iFailCount = -1
                                GoTo QuitScanSequence
                        End Select
                    Else
                        iRetVal = ScanComponentPinsThenRange(rowCurrent, True, dDeviation, i = 1, iStimulusId, lSeqScanId, ConvertToInteger(Me.txtScanPasses.Text) < 2 And bPrompt, "")
                        If saDefaults(6) = "True" Then
                            Beep()
                        End If

                        Select Case iRetVal
                            Case 0 'passed
                            Case 1 ' canceled scan
                                iFailCount = -1
                                GoTo QuitScanSequence
                            Case 2 ' redo scan
                                i -= 1
                                m_bScanRedo = True
                                bRescanComponent = True
                            Case 3 'stop scanning
                                m_StopScanning = True
                                GoTo QuitScanSequence
                            Case Else ' failed
                                iFailCount = -1
                                GoTo QuitScanSequence
                        End Select
                    End If
                    ' Pauses 100 ms between components.
                    Thread.Sleep(100)


                    ' The stop comes from outside, so m_StopScanning is set to make the cleanup
                    ' call StopScanning.
                    If m_Scan = False Then
                        m_StopScanning = True
                        Exit For
                    End If

                    ' move back if redo current device
                    If bRescanComponent = False Then

                        ' keep track of # failures
                        If dDeviation > 0 Then iFailCount += 1

                        ' keep track of highest deviation
                        If dDeviation > dSequenceDeviation Then
                            ' Failures are only counted and the highest deviation only kept when
                            ' the component is not being redone, so a redo adds to neither.
                            dSequenceDeviation = dDeviation
                        End If

                        ' STOP
                        If m_StopScanning Or m_CancelScanning Then
                            ' delete the component scan - initiate new scan
                            sQuery = "DELETE FROM ComponentScans WHERE CompScanId = " & g_Dorrovel.NewScanId
                            g_Scan.ExecuteNonQuery(sQuery, True)
                            ' reset newscanid
                            g_Dorrovel.NewScanId = ConvertToInteger(g_Scan.GetId)
                            ' The pending component scan id is replaced with g_Scan's current id,
                            ' and continuous scanning is switched off so no further pass starts.
                            Me.chkScanContinuous.Checked = False

                            Call RefreshSignaturesTab(False)
                            Exit For
                        End If

                        ' automatic stop by user
                        If Me.chkStopOnFailureSCAN.Checked AndAlso dDeviation > 0 Then
                            bStopOnFailure = True
                        End If
                    End If

                    ' With no prober, after the last row and only when prompting, the operator
                    ' confirms completion; Retry rescans the last component.
                    If g_Prober Is Nothing And i = tblDependents.Rows.Count And bPrompt Then
                        g_Dorrovel.GetSequenceInstructions(sPrev)
                        Dim f As New FormConnectCompNetPin("Sequence Scan Complete", sPrev, "", "", "ComponentNet", 0, 0, True, False)
                        dr = f.ShowDialog
                        f.Dispose()

                        ' Any result other than Retry lets the loop end normally.
                        Select Case dr
                            Case System.Windows.Forms.DialogResult.Retry
                                i -= 1
                                m_bScanRedo = True
                                bRescanPin = True
                        End Select

                    End If

                End If

            Next

' Every exit path comes here, whether through GoTo or Exit For, so the cleanup below always runs
' before returning.
QuitScanSequence:

            ' A stop-on-failure exit is turned into a full stop so that StopScanning runs below.
            If bStopOnFailure Then
                m_StopScanning = True
                Call RefreshSignaturesTab(False)
            End If

            ' The grid is cleared at the end only when scan option 12 is on and a component drew
            ' on it.
            If g_OptScan(12) = "True" Then
                If bGridCleared Then g_Dorrovel.ClearGrid(ConvertToLong(g_Component.GetId))
            End If

            ' With a prober attached, Z goes home; XY goes home too when scan option 8 is on or
            ' the prober has two heads. Then the camera image is shown again.
            If g_Prober Is Nothing = False Then
                ' move the probe back to user selected position
                g_Dorrovel.DoScanZHome()
                If g_OptScan(8) = "True" Or g_Dorrovel.IsTwoHeadProber Then g_Dorrovel.DoScanXYHome()
                g_Dorrovel.DisplayCameraImage()
            End If

            ' stop scanning
            If m_StopScanning Then
                ' Finalises the stopped scan using the last row, the fail count and the deviation,
                ' then forces the result to -1 whatever was counted.
                StopScanning(rowCurrent, m_SerialNumber, sStimulus, iStimulusCount, iStimulusId, lSeqScanId, iFailCount, dSequenceDeviation)
                iFailCount = -1
            End If

            ' clear scan counters
            rowCurrent = Nothing
            tblDependents.Clear()
            tblDependents.Dispose()
            tblDependents = Nothing
            m_ScanInfo.ScanCounter.Text = ""
            m_ScanInfo.ScanCount.Text = ""
            g_Dorrovel.SetStatusMessage("", False)

            ' Example: 10 components with deviations 0, 2.1, 0, … and no stop gives 1, with
            ' dSequenceDeviation 2.1.
            Return iFailCount

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Reached only after an exception; the function then returns -1.
        g_Dorrovel.SetStatusMessage("", False)
        Return -1

    End Function
#End Region
#Region "Scan List"
    ''' <summary>
    ''' Works like ScanSequence, but scans the component ids in saItems in array order and passes
    ''' sPath to the scan calls. It has no per-component beep; instead it beeps once when done, or
    ''' three times when failures occurred.
    ''' </summary>
    Private Function ScanList(ByRef dSequenceDeviation As Double, _
                      ByVal SequenceId As Integer, _
                      ByVal saItems() As String, _
                      ByVal sPath As String, _
                      ByVal iStimulusId As Integer, _
                      ByVal lSeqScanId As Long, _
                       ByVal bPrompt As Boolean) As Integer

        Dim rowCurrent As DataRow = Nothing
        Dim dDeviation As Double
        Dim bRescanPin As Boolean = False
        Dim bStopOnFailure As Boolean = False
        Dim dr As DialogResult
        Dim bRescanComponent As Boolean = False
        Dim dt As DataTable = Nothing
        Dim iFailCount As Integer
        Dim i As Integer
        Dim iRetVal As Integer
        Dim saDefaults() As String
        Dim sPrev As String = ""
        Dim sQuery As String
        Dim bGridCleared As Boolean


        Try

            saDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' Pass counter with the same first-pass prompting rule as ScanSequence.
            Me.txtScanPasses.Text = ConvertToString(ConvertToInteger(Me.txtScanPasses.Text) + 1)

            ' Redo state is reset so that flags from an earlier list do not carry over.
            dSequenceDeviation = -9999
            m_ScanInfo.ScanCount.Text = ConvertToString(saItems.GetLength(0))
            iFailCount = 0
            bStopOnFailure = False
            bRescanPin = False
            m_bScanRedo = False

            ' Uses the array's own bounds, so the counter shown is i + 1 and the first-component
            ' flag is i = lower bound.
            For i = saItems.GetLowerBound(0) To saItems.GetUpperBound(0)

                ' Entered after a redo code or a completion Retry. The row is reloaded and its
                ' stored ComponentScans and Signatures records for this sequence scan are deleted
                ' before it is scanned again.
                If bRescanComponent Then

                    ' get next component
                    If i > 0 Then
                        ' A Retry from the completion dialog has already stepped i back once, so i
                        ' is not stepped back again. Example: with items 0..2, Retry at i = 2 sets
                        ' i to 1, Next makes it 2, and saItems(2) is reloaded.
                        If bRescanPin = False Then
                            i -= 1
                        End If
                        g_Component.GetDataRow(saItems(i), rowCurrent)
                        bRescanPin = False
                        bRescanComponent = False
                    End If

                    ' delete current scan
                    bRescanComponent = False
                    sQuery = "SELECT CompScanId FROM ComponentScans " & _
                             "WHERE CompNetId = " & ConvertToString(rowCurrent.Item("CompNetId")) & " AND " & _
                                   "SequenceScanId = " & m_SeqScanId.ToString
                    dt = New DataTable()
                    g_Scan.ExecuteQuery(sQuery, dt)
                    ' If the component has no stored scan, nothing is deleted and the component is
                    ' simply scanned again.
                    If dt Is Nothing = False AndAlso dt.Rows Is Nothing = False AndAlso dt.Rows.Count > 0 Then
                        sQuery = "DELETE FROM Signatures WHERE ScanId = " & _
                                 ConvertToString(dt.Rows(0).Item("CompScanId"))
                        g_Scan.ExecuteNonQuery(sQuery, True)
                        sQuery = "DELETE FROM ComponentScans WHERE CompScanId = " & _
                                 ConvertToString(dt.Rows(0).Item("CompScanId"))
                        g_Scan.ExecuteNonQuery(sQuery, True)
                    End If
                    dt.Clear()
                    dt.Dispose()
                    dt = Nothing

                Else
                    g_Component.GetDataRow(saItems(i), rowCurrent)
                End If

                ' Lets stop or cancel clicks run before this component is scanned.
                System.Windows.Forms.Application.DoEvents()

                ' signature already passed
                m_Passed = True

                ' update scan counters
                m_ScanInfo.ScanCounter.Text = ConvertToString(i + 1)
                ' clear the shorts section since shorts exceed displayable with 1 scan
                g_Shorts = Nothing

                ' don't bother scanning the rest after a failure when stop on failure is set
                If bStopOnFailure Then Exit For

                ' only scan if not missing
                If IsDBNull(rowCurrent.Item("Test")) Or ConvertToBoolean(rowCurrent.Item("Test")) = True Then

                    ' don't bother spending time to clear grid - we over write it..
                    ' if we don't then there is a noticable flicker because the grid
                    ' cleared is drawn first followed by the components
                    If g_OptScan(12) = "True" Then
                        ' Unlike ScanSequence, the grid is prepared per component only when scan
                        ' option 12 is on.
                        If ConvertToBoolean(rowCurrent.Item("Grid")) Then
                            ' make sure grid is prepared
                            g_Dorrovel.ClearGrid(ConvertToLong(rowCurrent.Item("CompNetId")))
                            g_Dorrovel.DisplayGridExtents()
                            bGridCleared = True
                        End If
                    End If

                    ' select check mode
                    If ConvertToBoolean(rowCurrent.Item("RangesThenPins")) = True Then

                        ' Handles the same return codes as in ScanSequence, but the beep is given
                        ' once at the end rather than per component.
                        iRetVal = ScanComponent(rowCurrent, True, dDeviation, i = saItems.GetLowerBound(0), iStimulusId, lSeqScanId, ConvertToInteger(Me.txtScanPasses.Text) < 2 And bPrompt, sPath)
                        Select Case iRetVal
                            Case 0 'passed
                            Case 1 ' canceled scan
                                iFailCount = -1
                                GoTo QuitScanList
                            Case 2 ' redo scan
                                i -= 1
                                m_bScanRedo = True
                                bRescanComponent = True
                            Case 3 'stop scanning
                                m_StopScanning = True
                                GoTo QuitScanList
                            Case Else ' failed
                                iFailCount = -1
                                GoTo QuitScanList
                        End Select
                    Else
                        iRetVal = ScanComponentPinsThenRange(rowCurrent, True, dDeviation, i = saItems.GetLowerBound(0), iStimulusId, lSeqScanId, ConvertToInteger(Me.txtScanPasses.Text) < 2 And bPrompt, sPath)
                        Select Case iRetVal
                            Case 0 'passed
                            Case 1 ' canceled scan
                                iFailCount = -1
                                GoTo QuitScanList
                            Case 2 ' redo scan
                                i -= 1
                                m_bScanRedo = True
                                bRescanComponent = True
                            Case 3 'stop scanning
                                m_StopScanning = True
                                GoTo QuitScanList
                            Case Else ' failed
                                iFailCount = -1
                                GoTo QuitScanList
                        End Select
                    End If
                    Thread.Sleep(100)

                    ' A cleared m_Scan ends the list and causes StopScanning to be called in the
                    ' cleanup.
                    If m_Scan = False Then
                        m_StopScanning = True
                        Exit For
                    End If

                    ' check for redo of current component
                    ' repeat this component
                    If bRescanComponent = False Then

                        ' keep track of # failures
                        If dDeviation > 0 Then iFailCount += 1

                        If dDeviation > dSequenceDeviation Then
                            dSequenceDeviation = dDeviation
                        End If

                        ' STOP
                        If m_StopScanning Or m_CancelScanning Then
                            ' delete the component scan - initiate new scan
                            sQuery = "DELETE FROM ComponentScans WHERE CompScanId = " & g_Dorrovel.NewScanId
                            g_Scan.ExecuteNonQuery(sQuery, True)

                            ' reset newscanid
                            g_Dorrovel.NewScanId = ConvertToInteger(g_Scan.GetId)
                            ' Continuous scanning is switched off so a stopped list does not start
                            ' another pass.
                            Me.chkScanContinuous.Checked = False

                            Call RefreshSignaturesTab(False)
                            Exit For
                        End If

                        ' automatic stop by user
                        If Me.chkStopOnFailureSCAN.Checked AndAlso dDeviation > 0 Then
                            bStopOnFailure = True
                        End If
                    End If

                End If

                ' This check sits outside the Test block, so the completion dialog still appears
                ' after the last item even when that item was skipped as not testable.
                If g_Prober Is Nothing And i = saItems.GetUpperBound(0) And bPrompt Then
                    g_Dorrovel.GetSequenceInstructions(sPrev)
                    Dim f As New FormConnectCompNetPin("Sequence Scan List Complete", sPrev, "", "", "ComponentNet", 0, 0, True, False)

                    dr = ShowModalDialog(f, False)
                    f.Dispose()


                    ' Retry also clears the stop-on-failure flag, so the rescan of the last item
                    ' is not blocked by an earlier failure.
                    Select Case dr
                        Case System.Windows.Forms.DialogResult.Retry
                            bRescanPin = True
                            bRescanComponent = True
                            bStopOnFailure = False
                            i -= 1
                    End Select

                End If

            Next

QuitScanList:

            ' As in ScanSequence, a stop-on-failure exit becomes a full stop.
            If bStopOnFailure Then
                m_StopScanning = True
                Call RefreshSignaturesTab(False)
            End If

            If g_OptScan(12) = "True" Then
                If bGridCleared Then g_Dorrovel.ClearGrid(ConvertToLong(g_Component.GetId))
            End If

            If g_Prober Is Nothing = False Then
                ' move the probe back to user selected position
                g_Dorrovel.DoScanZHome()
                If g_OptScan(8) = "True" Or g_Dorrovel.IsTwoHeadProber Then g_Dorrovel.DoScanXYHome()
                g_Dorrovel.DisplayCameraImage()
            End If

            ' stop scanning
            If m_StopScanning Then
                ' The stimulus name and count are not known here, so "" and 0 are passed.
                StopScanning(rowCurrent, m_SerialNumber, "", 0, iStimulusId, lSeqScanId, iFailCount, dSequenceDeviation)
                iFailCount = -1
            End If

            ' beep that we are done
            If saDefaults(6) = "True" Then
                ' The three beeps mean at least one component failed. A -1 result, from a cancel
                ' or stop, gives a single beep.
                If iFailCount > 0 Then
                    Beep()
                    Beep()
                    Beep()
                Else
                    Beep()
                End If
            End If

            ' clear counters
            rowCurrent = Nothing
            m_ScanInfo.ScanCounter.Text = ""
            m_ScanInfo.ScanCount.Text = ""
            ' Like ScanSequence, this gives the failure count, or -1 on cancel, stop or a failing
            ' code.
            Return iFailCount

        Catch ex As Exception
            ' After an exception the caller receives -1, and the scan counters are left as they
            ' were.
            DisplayException(ex)
        End Try
        Return -1

    End Function

#End Region

End Class
