Option Strict Off
Option Explicit On

Imports DevExpress.XtraRichEdit

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the tester name from the range row and converts it with GetSystemNumber. It then loads
    ''' the pin, component and sequence external settings rows for that number and applies each one
    ''' only when exactly one row matches. A missing row or a non-positive component id returns
    ''' False at once.
    ''' </summary>
    Private Function ExternalSetPinCompSeqSettings(ByVal drRange As DataRow, ByVal lCompNetId As Long) As Boolean

        Dim dtComp As DataTable
        Dim dtPin As DataTable
        Dim dtSeq As DataTable
        Dim iSystemNumber As Integer
        Dim sSQL As String

        Try

            If drRange Is Nothing Then Return False
            If lCompNetId <= 0 Then Return False

            '// determine tester id
            iSystemNumber = GetSystemNumber(ConvertToString(drRange("Tester")))

            ' The pin id comes from the range row. Unlike the two queries below, this ExecuteQuery
            ' result is not checked, so the pin table is always released.
            sSQL = "SELECT * FROM PinExternals WHERE PinId = " & ConvertToLong(drRange("PinId")).ToString & " AND ExternalNumber = " & iSystemNumber.ToString
            dtPin = New DataTable
            g_PinExternal.ExecuteQuery(sSQL, dtPin)
            ' When no row or several rows match, the pin settings are left untouched. The
            ' component and sequence lookups below follow the same rule.
            If dtPin.Rows.Count = 1 Then
                ExternalSetPinSettings(dtPin.Rows(0), iSystemNumber)
            End If
            dtPin.Clear()
            dtPin.Dispose()
            dtPin = Nothing

            sSQL = "SELECT * FROM ComponentExternals WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND ExternalNumber = " & iSystemNumber.ToString
            dtComp = New DataTable
            ' The component settings are applied only when the query succeeds and exactly one row
            ' matches.
            If g_CompExternal.ExecuteQuery(sSQL, dtComp) Then
                If dtComp.Rows.Count = 1 Then
                    ExternalSetComponentSettings(dtComp.Rows(0), iSystemNumber)
                End If
                dtComp.Clear()
                dtComp.Dispose()
                dtComp = Nothing
            End If

            ' The sequence id comes from g_Sequence rather than from the range row, so the
            ' settings always belong to the currently selected sequence.
            sSQL = "SELECT * FROM SequenceExternals WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & iSystemNumber.ToString
            dtSeq = New DataTable
            If g_SeqExternal.ExecuteQuery(sSQL, dtSeq) Then
                If dtSeq.Rows.Count = 1 Then
                    ExternalSetSequenceSettings(dtSeq.Rows(0), iSystemNumber)
                End If
                dtSeq.Clear()
                dtSeq.Dispose()
                dtSeq = Nothing
            End If

            Return True

        Catch ex As Exception
            ' After the message is shown, the function falls through and returns its default value
            ' of False.
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Only sets the flag; the scan itself is not started here.
    ''' </summary>
    Public Sub RemoteSetup()

        '// Remotely activate scan
        m_Scan = True

    End Sub

    Public Sub RemoteCancel()

        '// Remotely cancel scan
        m_Scan = False

    End Sub

    ''' <summary>
    ''' Loads the two troublesheet caches. m_dtTSSigData holds the signatures of the chosen scan,
    ''' and m_dtTSCompareSigData holds the min and max reference signatures linked to each signature
    ''' of the sequence. GetTSComponentData later filters both caches by component, so this must run
    ''' first. The status message is cleared on every exit path.
    ''' </summary>
    Private Function GetTSData(ByVal SeqId As String, ByVal SeqScanId As Long, ByVal CompScanId As Long) As Boolean

        Dim sSQL As String = ""

        Try

            g_Dorrovel.SetStatusMessage("Get Troublesheet Signature Data", False)
            ' When both ids are zero or negative, nothing is reloaded and True is returned, so the
            ' previous caches stay in use.
            If SeqScanId > 0 Or CompScanId > 0 Then

                '// Load new Signature Data

                '// Setup the SQL string
                sSQL = "SELECT Sequences.*, Components.*, ComponentScans.*, Pins.*, Ranges.*, RangeExternals.*, Signatures.* , '' as [SigType] FROM Sequences INNER JOIN Components ON Sequences.SeqId = Components.SeqId INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId  AND Signatures.RangeId = Ranges.RangeId LEFT OUTER JOIN RangeExternals ON Ranges.RangeId = RangeExternals.RangeId WHERE "
                ' A positive sequence scan id takes priority. For example, SeqScanId 0 with
                ' CompScanId 57 filters on CompScanId = 57 alone, and SeqId is then ignored. The
                ' empty SigType column gives every row a column that other code can fill in.
                If SeqScanId > 0 Then
                    sSQL &= "Sequences.SeqId = " & SeqId & " AND ComponentScans.SequenceScanId = " & SeqScanId.ToString
                Else
                    sSQL &= "ComponentScans.CompScanId = " & CompScanId.ToString
                End If

                '// Create a new signature data table
                If Not m_dtTSSigData Is Nothing Then
                    ' The old table is released before the query runs. After a failed query, the
                    ' cache is therefore an empty new table rather than the previous data.
                    m_dtTSSigData.Clear()
                    m_dtTSSigData.Dispose()
                    m_dtTSSigData = Nothing
                End If
                m_dtTSSigData = New DataTable

                '// Retrieve signature data and store table
                If Not g_Signature.ExecuteQuery(sSQL, m_dtTSSigData) Then
                    g_Dorrovel.SetStatusMessage("", False)
                    ' An early return here leaves m_dtTSCompareSigData as it was from the previous
                    ' load.
                    Return False
                End If

                '// Load new Compare Signature Data

                '// Setup the SQL string
                g_Dorrovel.SetStatusMessage("Get Troublesheet Compare Signature Data", False)

                ' The inner query takes every signature of every scan of the sequence's
                ' components. It follows CompareMinSigId and CompareMaxSigId to the referenced
                ' signatures and to the serial number and time of the scans they belong to. LEFT
                ' joins keep signatures that have no reference, with null columns, and DISTINCT
                ' folds repeated rows. The outer query adds the Range and Pin columns, which
                ' supply the CompNetId used for filtering later.
                sSQL = "SELECT sq.*, Pins.*, Ranges.*, '' as [SigType] " &
                "FROM (SELECT DISTINCT Signatures.RangeId, CompMinSigs.*, CompMinScans.SerialNumber, CompMinScans.ScanDateTime, CompMaxSigs.*, CompMaxScans.SerialNumber, CompMaxScans.ScanDateTime " &
                "FROM Components INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId LEFT OUTER JOIN Signatures CompMinSigs ON CompMinSigs.SigId = Signatures.CompareMinSigId LEFT OUTER JOIN Signatures CompMaxSigs ON CompMaxSigs.SigId = Signatures.CompareMaxSigId LEFT OUTER JOIN ComponentScans CompMinScans ON CompMinScans.CompScanId = CompMinSigs.ScanId LEFT OUTER JOIN ComponentScans CompMaxScans ON CompMaxScans.CompScanId = CompMaxSigs.ScanId " &
                "WHERE "
                ' Only the sequence filters this table. It therefore covers all scans of the
                ' sequence, whatever SeqScanId or CompScanId was given.
                sSQL &= "Components.SeqId = " & SeqId
                sSQL &= ") as sq INNER JOIN Ranges ON Ranges.RangeId = sq.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId "

                '// Create a new signature data table
                If Not m_dtTSCompareSigData Is Nothing Then
                    m_dtTSCompareSigData.Clear()
                    m_dtTSCompareSigData.Dispose()
                    m_dtTSCompareSigData = Nothing
                End If
                m_dtTSCompareSigData = New DataTable

                '// Retrieve signature data and store table
                If Not g_Signature.ExecuteQuery(sSQL, m_dtTSCompareSigData) Then
                    g_Dorrovel.SetStatusMessage("", False)
                    Return False
                End If
                g_Dorrovel.SetStatusMessage("", False)
                Return True
            Else
                '// No clue of what to use to load new Signature Data Tables
                g_Dorrovel.SetStatusMessage("", False)
                ' The caller gets success here even though nothing was loaded.
                Return True
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        g_Dorrovel.SetStatusMessage("", False)
        ' Reached only after an exception.
        Return False

    End Function

    ''' <summary>
    ''' Builds the per-component tables from the two sequence-wide caches that GetTSData filled.
    ''' Clone copies only the schema, and ImportRow copies each matching row. When a source cache is
    ''' Nothing or empty, the matching per-component table stays Nothing rather than empty.
    ''' </summary>
    Private Function GetTSComponentData(ByVal CompId As String) As Boolean

        Dim drsRecs() As DataRow
        Dim drCurrent As DataRow
        Dim sSQL As String

        Try

            g_Dorrovel.SetStatusMessage("Get Troublesheet Component Data", False)

            '// Get the current Signature DataTable
            If Not m_dtTSCompSigData Is Nothing Then
                m_dtTSCompSigData.Clear()
                m_dtTSCompSigData.Dispose()
                m_dtTSCompSigData = Nothing
            End If
            If Not m_dtTSSigData Is Nothing Then
                If m_dtTSSigData.Rows.Count > 0 Then

                    '// Create a new signature data table
                    m_dtTSCompSigData = m_dtTSSigData.Clone

                    '// Copy records in question to this temp table
                    sSQL = "CompNetId = " & CompId
                    ' DataTable.Select evaluates a filter expression. CompId is inserted without
                    ' quotes, so it is compared as a number; for example, "12" gives the filter
                    ' CompNetId = 12.
                    drsRecs = m_dtTSSigData.Select(sSQL)
                    For Each dr As DataRow In drsRecs
                        drCurrent = dr
                        m_dtTSCompSigData.ImportRow(drCurrent)
                        drCurrent = Nothing
                    Next
                    drsRecs = Nothing

                End If
            End If

            '// Get the current Compare Signature DataTable
            If Not m_dtTSCompCompareSigData Is Nothing Then
                m_dtTSCompCompareSigData.Clear()
                m_dtTSCompCompareSigData.Dispose()
                m_dtTSCompCompareSigData = Nothing
            End If
            If Not m_dtTSCompareSigData Is Nothing Then
                If m_dtTSCompareSigData.Rows.Count > 0 Then

                    '// Create a new signature data table
                    m_dtTSCompCompareSigData = m_dtTSCompareSigData.Clone

                    '// Copy records in question to this temp table
                    sSQL = "CompNetId = " & CompId
                    ' In this table, CompNetId comes from the Pins columns that the outer query
                    ' joined in.
                    drsRecs = m_dtTSCompareSigData.Select(sSQL)
                    For Each dr As DataRow In drsRecs
                        drCurrent = dr
                        m_dtTSCompCompareSigData.ImportRow(drCurrent)
                        drCurrent = Nothing
                    Next
                    drsRecs = Nothing

                End If
            End If

            g_Dorrovel.SetStatusMessage("", False)
            Return True

        Catch ex As Exception
            DisplayException(ex)

        End Try

        g_Dorrovel.SetStatusMessage("", False)
        ' Reached only after an exception; the per-component tables may be released or only partly
        ' filled at this point.
        Return False

    End Function

    ''' <summary>
    ''' Loads every signature of one component across all its scans in the given sequence. The id of
    ''' the last component loaded is kept, so asking again for the same CompId returns True without
    ''' querying; bReset forces a reload.
    ''' </summary>
    Private Function GetSigComponentData(ByVal SeqId As String, ByVal CompId As String, ByVal bReset As Boolean) As Boolean

        ' A Static local in an instance method keeps its value between calls for this form
        ' instance.
        Static sLastCompId As String = ""
        Dim sSQL As String = ""

        Try

            If bReset Then
                sLastCompId = ""
            End If

            '// Check to see if new data needs to be gathered
            If sLastCompId = CompId Then Return True

            '// Setup the SQL string
            g_Dorrovel.SetStatusMessage("Get Component Signature Data", False)
            ' This query matches the troublesheet signature query but adds DISTINCT and filters by
            ' sequence and component instead of by scan.
            sSQL = "SELECT DISTINCT Sequences.*, Components.*, ComponentScans.*, Pins.*, Ranges.*, RangeExternals.*, Signatures.* , '' as [SigType] FROM Sequences INNER JOIN Components ON Sequences.SeqId = Components.SeqId INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId  AND Signatures.RangeId = Ranges.RangeId LEFT OUTER JOIN RangeExternals ON Ranges.RangeId = RangeExternals.RangeId WHERE "
            sSQL &= "Sequences.SeqId = " & SeqId & " AND Components.CompNetId = " & CompId

            '// Create a new signature data table
            If Not m_dtCompSigData Is Nothing Then
                m_dtCompSigData.Clear()
                m_dtCompSigData.Dispose()
                m_dtCompSigData = Nothing
            End If
            m_dtCompSigData = New DataTable

            '// Retrieve signature data and store table
            If Not g_Signature.ExecuteQuery(sSQL, m_dtCompSigData) Then
                g_Dorrovel.SetStatusMessage("", False)
                Return False
            End If

            sLastCompId = CompId
            g_Dorrovel.SetStatusMessage("", False)
            Return True

        Catch ex As Exception
            DisplayException(ex)

        End Try

        g_Dorrovel.SetStatusMessage("", False)
        Return False

    End Function
    ''' <summary>
    ''' Binds lstNoRefItems to the component scans whose CompArea lies at or beyond a limit and that
    ''' are not min/max scans, not passed and not removed. The current sequence's EnableTracker
    ''' value chooses between two pairs of limits. For example, with the tracker on, an area of
    ''' 31000 or -30000 is listed and 12000 is not.
    ''' </summary>
    Private Sub TSBuildNoRefItemList()

        Dim drRange As DataRow = Nothing
        Dim dtNoRef As DataTable = Nothing
        Dim sSQL As String
        Dim dPassedMaxLimit As Double
        Dim dPassedMinLimit As Double

        Try

            g_Dorrovel.SetStatusMessage("Loading Troublesheet No Reference List", False)
            ' Here drRange receives the current sequence row, whose EnableTracker column chooses
            ' the limits.
            g_Sequence.GetCurrentDataRow(drRange)

            If ConvertToBoolean(drRange("EnableTracker")) Then
                dPassedMaxLimit = 30000.0
                dPassedMinLimit = -30000.0
            Else
                dPassedMaxLimit = 999999000000.0
                dPassedMinLimit = -999999000000.0
            End If
            ' The first query lists every scan of the sequence scan; the second lists only the
            ' single component scan.
            If m_TSSeqScanId > 0 Then
                ' IIF appends " | " and the stimulus name when the scan has a stimulus; otherwise
                ' only the component name is shown.
                sSQL = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                "FROM Components, ComponentScans LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                "WHERE Components.SeqId = " & g_Sequence.GetId() & " AND Components.CompNetId = ComponentScans.CompNetId AND (CompArea >= " & dPassedMaxLimit.ToString & " OR CompArea <= " & dPassedMinLimit.ToString & ") AND ComponentScans.SequenceScanId = " & m_TSSeqScanId.ToString & " AND ComponentScans.MinMax = False AND ComponentScans.Passed = False AND ComponentScans.Removed = False "
                ' When this option holds the string "False", the rows are ordered by area from
                ' largest down, then by ids. Any other value orders them by the component order
                ' number.
                If g_OptScan(11) = "False" Then
                    sSQL &= "ORDER BY ComponentScans.CompArea DESC, ComponentScans.CompNetId ASC, ComponentScans.CompScanId ASC"
                Else
                    sSQL &= "ORDER BY Components.OrderNumber ASC"
                End If
                dtNoRef = New DataTable
                g_Scan.ExecuteQuery(sSQL, dtNoRef)
            Else
                sSQL = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                "FROM Components, ComponentScans LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                "WHERE Components.SeqId = " & g_Sequence.GetId() & " AND Components.CompNetId = ComponentScans.CompNetId AND (CompArea >= " & dPassedMaxLimit.ToString & " OR CompArea <= " & dPassedMinLimit.ToString & ") AND ComponentScans.CompScanId = " & m_TSScanId.ToString & " AND ComponentScans.MinMax = False AND ComponentScans.Passed = False AND ComponentScans.Removed = False "
                dtNoRef = New DataTable
                g_Scan.ExecuteQuery(sSQL, dtNoRef)
            End If

            If dtNoRef Is Nothing Then
                lstNoRefItems.DataSource = Nothing
                lstNoRefItems.Enabled = False

            Else

                ' The list is disabled while it is rebound. DataSource is set to Nothing first so
                ' the new table replaces the old binding. ValueMember makes SelectedValue return
                ' CompScanId, which the selection handler relies on.
                If dtNoRef.Rows.Count > 0 Then
                    lstNoRefItems.Enabled = False
                    lstNoRefItems.BeginUpdate()
                    lstNoRefItems.DataSource = Nothing
                    lstNoRefItems.DataSource = dtNoRef
                    lstNoRefItems.DisplayMember = "ComponentNetName"
                    lstNoRefItems.ValueMember = "CompScanId"
                    ' The selection is cleared after binding so the list starts with no component
                    ' chosen.
                    lstNoRefItems.ClearSelected()
                    lstNoRefItems.EndUpdate()
                    lstNoRefItems.SelectedIndex = -1
                    lstNoRefItems.Refresh()
                    lstNoRefItems.Enabled = True
                    m_EnableButtons = True
                Else
                    lstNoRefItems.DataSource = Nothing
                    lstNoRefItems.Enabled = False
                End If

            End If

        Catch ex As Exception
            ' On any error the list is emptied and disabled, so no stale items can be picked.
            lstNoRefItems.DataSource = Nothing
            lstNoRefItems.Enabled = False
            DisplayException(ex)
        End Try

    End Sub
#Region "Troublesheet Support"
    ''' <summary>
    ''' Every tab control's owner-draw event goes through TabDrawItem. An exception is shown to the
    ''' user instead of escaping the paint event.
    ''' </summary>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub TabControl2_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl2.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub TabControl3_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl3.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub TabControl4_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl4.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub tcTroublesheet_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tcTroublesheet.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the no-reference list resets the remove button to its plain caption and disables
    ''' it.
    ''' </summary>
    Private Sub lstNoRefItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNoRefItems.Click

        Try
            btnRemoveTS.Text = csRemoveText
            btnRemoveTS.Enabled = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the component of the chosen no-reference scan. The tabs are disabled during the load
    ''' and re-enabled after End Try, which runs on the normal path, on an early exit and after an
    ''' exception.
    ''' </summary>
    Private Sub lstNoRefItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNoRefItems.SelectedIndexChanged

        Dim lScanId As Long
        Dim lNetComponentId As Long
        Dim sSQL As String
        Dim dtScan As DataTable = Nothing

        Try

            TSTabEnable(False)
            ' An index of -1 means nothing is selected. Exit Try skips the load but still reaches
            ' the re-enable and focus lines below.
            If lstNoRefItems.SelectedIndex <= -1 Then
                lstNoRefItems.ClearSelected()
                Exit Try
            End If

            'clear other list box
            Select Case m_CurrentList
                Case 0 ' lstFailed
                    ' The item count is checked first because setting SelectedIndex 0 on an empty
                    ' list throws. Selecting and then clearing leaves that list with no selection.
                    If lstFailedItems.Items.Count > 0 Then
                        lstFailedItems.SelectedIndex = 0
                        lstFailedItems.ClearSelected()
                    End If
                Case 1 ' lstRemoved
                    If lstRemovedItems.Items.Count > 0 Then
                        lstRemovedItems.SelectedIndex = 0
                        lstRemovedItems.ClearSelected()
                    End If
                Case 2 ' lstPassed
                    If lstPassedItems.Items.Count > 0 Then
                        lstPassedItems.SelectedIndex = 0
                        lstPassedItems.ClearSelected()
                    End If
            End Select

            ' This value is the CompScanId, because TSBuildNoRefItemList set ValueMember to it.
            lScanId = ConvertToLong(lstNoRefItems.SelectedValue)

            '// Get the component id
            g_Dorrovel.SetStatusMessage("Getting Component Id", False)
            sSQL = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & CStr(lScanId)
            dtScan = New DataTable
            g_Scan.ExecuteQuery(sSQL, dtScan)
            ' The component is changed only when exactly one scan row matches. Otherwise the list
            ' keeps its selection, nothing loads and m_CurrentList is unchanged.
            If dtScan.Rows.Count = 1 Then
                lNetComponentId = ConvertToLong(dtScan.Rows(0).Item("CompNetId"))
                TSChangeComponent(lNetComponentId, lScanId)
                lstNoRefItems.Select()
                ' Marks the no-reference list as the active one.
                m_CurrentList = 3
            End If
            dtScan.Clear()
            dtScan.Dispose()
            dtScan = Nothing
            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            DisplayException(ex)

        End Try
        TSTabEnable(True)
        lstNoRefItems.Focus()
    End Sub

#End Region

#Region "Scan Forms Interface"
    ''' <summary>
    ''' Ticks the stop-on-failure box, then enables Continue only when a stopped scan can be
    ''' resumed. The registry value must exist, split into exactly ten tab-separated fields, and
    ''' name the current board in its first field and the current sequence in its second. Each
    ''' failed check disables Continue and exits; a match points m_ScanInfo at this form's scan
    ''' controls.
    ''' </summary>
    Public Sub UpdateScanTab(ByVal bStopOnFailure As Boolean)

        Dim sStoppedScan As String
        Dim dtStoppedScan() As String

        Dim g_oScanProps() As String 'gets called before g_oScanProps is initiated in
        g_oScanProps = Split(g_Defaults.GetGeneralDefaults(), vbTab) 'ModGlobal.LoadDefaults(). Therefore must do it in subroutine

        Try

            chkStopOnFailureSCAN.Checked = bStopOnFailure

            '// Only restart last scan if succeeded on selected board and sequence
            sStoppedScan = GetRegKey("StoppedScan", Nothing, "", Nothing)
            g_oScanProps = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' When the registry lookup gives Nothing, no stopped scan is recorded.
            If sStoppedScan Is Nothing Then
                btnContinueSCAN.Enabled = False
                Exit Sub
            End If

            ' For example, a value with nine tabs gives ten fields and passes this check; a value
            ' with eight tabs gives nine fields and disables Continue.
            dtStoppedScan = Split(sStoppedScan, vbTab)
            If dtStoppedScan.Length <> 10 Then
                btnContinueSCAN.Enabled = False
                Exit Sub
            End If

            '// Check for stopped scan on same board and sequence
            'Check again when calling form may have changed board and sequence
            If g_Board.GetName() <> dtStoppedScan(0) Then
                btnContinueSCAN.Enabled = False
                Exit Sub
            End If
            If g_Sequence.GetName() <> dtStoppedScan(1) Then
                btnContinueSCAN.Enabled = False
                Exit Sub
            End If

            '// Enable continue button
            m_ScanInfo.ScanResult = lblResults
            m_ScanInfo.StartScan = btnStartSCAN
            m_ScanInfo.ContinueScan = btnContinueSCAN
            m_ScanInfo.StopScan = btnStopSCAN
            m_ScanInfo.ElapsedTime = txtElapsedSCAN
            m_ScanInfo.EstimatedTime = txtEstimatedSCAN
            m_ScanInfo.RemainingTime = txtRemainingSCAN
            m_ScanInfo.ScanCount = txtCountSCAN
            m_ScanInfo.ScanCounter = txtCounterSCAN
            m_ScanInfo.StartTime = txtStartSCAN
            btnContinueSCAN.Enabled = True

        Catch ex As Exception
            ' An exception leaves the Continue button in whatever state it had reached.
            DisplayException(ex)

        End Try

    End Sub
#End Region

#Region "Compare Functions"
    ''' <summary>
    ''' Asks for a component or net name and searches the failed, removed, passed and no-reference
    ''' lists in that order; the first list with a match wins. It selects that tab and item, which
    ''' raises that list's SelectedIndexChanged and loads the component. A current signature box
    ''' with a valid index and a loaded m_SigsTS are required, or nothing happens.
    ''' </summary>
    Private Sub TSFind(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim drvTS As FormFindText
        Dim iSignature As Integer
        Dim iIndex As Integer

        Try

            iSignature = GetSignatureBoxIndex(m_CurrentSig)
            If iSignature = -1 Then
                Exit Try
            End If
            If m_SigsTS Is Nothing Then
                Exit Try
            End If
            m_TSUpdate = False

            Dim tstruct As StructSig = m_SigsTS(iSignature)

            drvTS = New FormFindText
            drvTS.Text = "Find Component/Net"
            ' The search runs only when the dialog closes with OK.
            If ShowModalDialog(drvTS, False) = Windows.Forms.DialogResult.OK Then

                'find current item in troublesheet window
                iIndex = lstFailedItems.FindString(drvTS.txtFind.Text)
                If iIndex = -1 Then
                    iIndex = lstRemovedItems.FindString(drvTS.txtFind.Text)
                    If iIndex = -1 Then
                        iIndex = lstPassedItems.FindString(drvTS.txtFind.Text)
                        If iIndex = -1 Then

                            iIndex = lstNoRefItems.FindString(drvTS.txtFind.Text)
                            If iIndex = -1 Then
                                DisplayMessage("Component/Net not found", vbOKOnly, "Find Troublesheet Component/Net", False)
                            Else
                                tcTroublesheet.SelectTab(tabNoRef)
                                lstNoRefItems.SelectedIndex = iIndex
                            End If
                        Else
                            tcTroublesheet.SelectTab(tabPassed)
                            lstPassedItems.SelectedIndex = iIndex
                        End If
                    Else
                        tcTroublesheet.SelectTab(tabRemoved)
                        lstRemovedItems.SelectedIndex = iIndex
                    End If
                Else
                    tcTroublesheet.SelectTab(tabFailed)
                    lstFailedItems.SelectedIndex = iIndex
                End If

            End If
            drvTS.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks whether any scan of the component is marked Compare. If none is, and
    ''' NoMergedScanFound is False, it falls back to CompareMinMaxScanFast. Otherwise it compares
    ''' against all such scans with an empty serial number. CompareMinMaxScanFast passes True when
    ''' it finds no min/max scan, which ends the chain: All(False), then MinMax, then All(True),
    ''' then DoComparisonFast.
    ''' </summary>
    Private Function CompareAllScanFast(ByVal lCompNetId As Long, ByVal NoMergedScanFound As Boolean, ByVal lScanId As Long) As Double

        Dim sSQL As String
        Dim bCompare As Boolean

        Try

            '// Determine if there is at least one other comparable scan
            sSQL = "SELECT CompScanId FROM ComponentScans WHERE ComponentScans.Compare = True AND ComponentScans.CompNetId = " & ConvertToString(lCompNetId)
            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If
            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSQL, m_dtStoredScan)

            bCompare = True
            If Not m_dtStoredScan Is Nothing Then
                ' Any matching row sets bCompare to False, meaning a comparable scan exists and no
                ' fallback is needed.
                If m_dtStoredScan.Rows.Count <> 0 Then bCompare = False
            End If

            'not found then try compare to MinMax scan
            If bCompare AndAlso Not NoMergedScanFound Then
                Return CompareMinMaxScanFast(lCompNetId, lScanId)
            End If

            '// Compare this scan with all others
            Return DoComparisonFast(lCompNetId, False, lScanId, "")

        Catch ex As Exception
            ' After an exception the function returns the Double default of 0.
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Compares against earlier Compare scans that share the serial number typed on the form. When
    ''' there are none, it falls back to CompareAllScanFast, which may in turn try the min/max
    ''' scans.
    ''' </summary>
    Private Function CompareSameScanFast(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double

        Dim sSN As String
        Dim sSQL As String
        Dim bCompare As Boolean

        Try

            sSN = txtSerialNumber.Text

            '// Look for scans with the same serial number
            sSQL = "SELECT CompScanId FROM ComponentScans WHERE Compare = True AND CompNetId = " & ConvertToString(lCompNetId) & " AND ComponentScans.SerialNumber = '" & sSN.Replace("'", "''") & "'"
            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If
            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSQL, m_dtStoredScan)

            bCompare = True
            If Not m_dtStoredScan Is Nothing Then
                If m_dtStoredScan.Rows.Count <> 0 Then bCompare = False
            End If

            'not found then try compare to all scans
            If bCompare Then
                Return CompareAllScanFast(lCompNetId, False, lScanId)
            End If

            '// First compare with the same serial number
            Return DoComparisonFast(lCompNetId, False, lScanId, sSN)

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Compares against the component's min/max scans. When none exist, it calls CompareAllScanFast
    ''' with NoMergedScanFound True, so that call cannot come back here.
    ''' </summary>
    Private Function CompareMinMaxScanFast(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double

        Dim sSQL As String
        Dim bCompare As Boolean

        Try

            '// Determine if there is at least one other comparable scan
            sSQL = "SELECT CompScanId FROM ComponentScans WHERE MinMax = True AND CompNetId = " & ConvertToString(lCompNetId)
            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If
            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSQL, m_dtStoredScan)
            bCompare = True
            If Not m_dtStoredScan Is Nothing Then
                If m_dtStoredScan.Rows.Count <> 0 Then bCompare = False
            End If

            'not found then try compare to all scans
            If bCompare Then
                Return CompareAllScanFast(lCompNetId, True, lScanId)
            End If

            '// Otherwise compare this scan to the MinMax scans
            Return DoComparisonFast(lCompNetId, True, lScanId, "")

        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Function
#End Region

End Class
