Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes external troubleshooting results from dtTS into the Signatures and ComponentScans
    ''' tables and returns the largest component deviation it wrote. Rows are handled in groups: a
    ''' group changes when the component id or stimulus name changes. Each new group first looks up
    ''' its component scan. Each row then updates the matching pin signatures. The group's scan row
    ''' is written when the next group starts, or after the loop for the last group. It returns -1
    ''' when nothing was flushed or an exception was caught.
    ''' </summary>
    Private Function UpdateExternalTroublesheet(iSystemNumber As Integer, dtTS As DataTable, dtDateTime As DateTime, SeqScanId As String, CompScanId As String) As Double
        Dim drTS As DataRow
        Dim drSig As DataRow
        Dim dtSig As DataTable
        Dim drCompScan As DataRow = Nothing
        Dim dtCompScan As DataTable
        Dim drComponent As DataRow
        Dim dtComponent As DataTable
        Dim CompQuery As String
        Dim CompNetId As Long
        Dim CompNetIdTS As Long
        Dim CompNetId1 As Long
        Dim CompScanId1 As Long
        Dim SigId As Long
        Dim StimulusId As String = ""
        Dim StimulusName As String = ""
        Dim Area As String = ""
        Dim AreaPercent As String = ""
        Dim PinArea As String = ""
        Dim CompDeviation As String = ""
        Dim CompArea As String = ""
        Dim CompStatus As String = ""
        Dim Pass As Boolean = True
        Dim Query As String
        Dim NewDeviation As Double
        ' Starts below any deviation Val can return from a written string, so the first flushed
        ' scan always raises it.
        Dim MaxCompDeviation As Double = -1
        Dim MergeOnlyMin As Boolean

        Try
            g_Dorrovel.SetStatusMessage("Check for Grid Component", False)
            ' Only the order of non-grid components matters here: the loop below keeps the
            ' CompNetId of the last row. That value is the fallback when a troubleshooting row
            ' carries component id 0.
            CompQuery = "SELECT CompNetId FROM Components WHERE Grid = False ORDER BY OrderNumber ASC"
            dtComponent = New DataTable
            g_Component.ExecuteQuery(CompQuery, dtComponent)

            For Each drComponent In dtComponent.Rows
                CompNetId = ConvertToLong(drComponent("CompNetId"))
            Next


            ' These sentinels mark "no group seen yet". They keep the first row from flushing a
            ' scan that was never looked up.
            Dim CompNetIdLast As Long = -1
            Dim StimulusNameLast As String = "~|@"

            For Each rowTS As DataRow In dtTS.Rows
                CompNetIdTS = ConvertToLong(rowTS.Item("CompNetId"))
                ' Flushes the previous group's ComponentScans row when the key changes. Three
                ' conditions must all hold: a key has changed, both sentinels have been replaced,
                ' and a scan row was found at some point. StimulusName still holds the previous
                ' row's name here, because it is reloaded only after this check.
                If (CompNetIdTS <> CompNetIdLast Or ConvertToString(rowTS.Item("StimulusName")) <> StimulusName) AndAlso (CompNetIdLast <> -1 And StimulusNameLast <> "~|@") AndAlso drCompScan IsNot Nothing Then
                    g_Dorrovel.SetStatusMessage("Update Scan " & ConvertToString(CompScanId1), False)
                    ' The CompDeviation, CompArea and CompStatus strings are the ones left by the
                    ' last signature update of the group. Single quotes are doubled so text values
                    ' stay inside their SQL literals.
                    CompQuery = "UPDATE ComponentScans SET CompDeviation = '" & Replace(CompDeviation, "'", "''") & "', CompArea = '" & Replace(CompArea, "'", "''") & "', CompStatus = '" & Replace(CompStatus, "'", "''") & "', Passed = " & Pass.ToString & " WHERE CompScanId = " & ConvertToString(CompScanId1)
                    ' Val reads the leading number of the deviation string. For example, a flushed
                    ' "2.5" after an earlier "0" raises the maximum to 2.5.
                    If Val(CompDeviation) > MaxCompDeviation Then
                        MaxCompDeviation = Val(CompDeviation)
                    End If
                    g_Scan.ExecuteNonQuery(CompQuery, False)
                End If
                ' The previous name must be saved before StimulusName is overwritten with this
                ' row's value. The group test below compares the two.
                StimulusNameLast = StimulusName
                StimulusId = ConvertToString(rowTS.Item("StimulusId"))
                StimulusName = ConvertToString(rowTS.Item("StimulusName"))

                ' A new group begins here. The component id is resolved, Pass is reset, and the
                ' scan is looked up once per group rather than once per row.
                If (CompNetIdTS <> CompNetIdLast) Or (StimulusName <> StimulusNameLast) Then
                    CompNetIdLast = CompNetIdTS
                    ' A troubleshooting row with CompNetId 0 is attributed to the component found
                    ' by the grid query above.
                    If CompNetIdTS = 0 Then
                        CompNetId1 = CompNetId
                    Else
                        CompNetId1 = CompNetIdTS
                    End If
                    Pass = True

                    g_Dorrovel.SetStatusMessage("Find Scan " & ConvertToString(rowTS.Item("Name")) & " " & StimulusName, False)
                    ' With a sequence scan id, the scan is found among all scans of that sequence
                    ' by component and stimulus name. Otherwise the search is narrowed to the
                    ' single given CompScanId. Val of an empty or non-numeric SeqScanId gives 0
                    ' and takes the second branch.
                    If Val(SeqScanId) > 0 Then
                        CompQuery = "SELECT CompScanId FROM ComponentScans INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId WHERE SequenceScanId = " & CStr(ConvertToLong(SeqScanId)) & " AND CompNetId = " & CStr(CompNetId1) & " AND SequenceStimuli.StimulusName = '" & Replace(StimulusName, "'", "''") & "'"
                    Else
                        CompQuery = "SELECT CompScanId FROM ComponentScans INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId WHERE CompScanId = " & CStr(ConvertToLong(CompScanId)) & " AND CompNetId = " & CStr(CompNetId1) & " AND SequenceStimuli.StimulusName = '" & Replace(StimulusName, "'", "''") & "'"
                    End If
                    dtCompScan = New DataTable
                    g_Scan.ExecuteQuery(CompQuery, dtCompScan)

                    ' When no scan matches, drCompScan is cleared and CompScanId1 is set to 0, so
                    ' no signatures are found and the previous group's scan is left untouched.
                    If dtCompScan.Rows.Count > 0 Then
                        drCompScan = dtCompScan.Rows(0)
                        CompScanId1 = ConvertToLong(drCompScan("CompScanId"))
                    Else
                        drCompScan = Nothing
                        CompScanId1 = 0
                    End If
                    dtCompScan.Clear()
                    dtCompScan.Dispose()
                    dtCompScan = Nothing

                End If
                g_Dorrovel.SetStatusMessage("Find Signature " & ConvertToString(rowTS.Item("Name")) & " " & StimulusName, False)

                Dim tCompareMinSigId As String
                Dim tCompareMaxSigId As String
                ' Selects every signature of the current scan whose range belongs to a pin with
                ' this row's pin number, together with the range's external tolerances.
                CompQuery = "SELECT Signatures.SigId, RangeExternals.PositiveTolerance, RangeExternals.NegativeTolerance FROM Signatures, Ranges, RangeExternals, Pins WHERE Signatures.RangeId = Ranges.RangeId AND RangeExternals.RangeId = Ranges.RangeId AND Ranges.PinId = Pins.PinId AND Signatures.ScanId = " & CompScanId1 & " AND Pins.PinNumber = " & CStr(ConvertToLong(rowTS.Item("PinNumber")))

                dtSig = New DataTable
                g_Scan.ExecuteQuery(CompQuery, dtSig)

                For Each drSig In dtSig.Rows
                    SigId = ConvertToLong(drSig("SigId"))
                    g_Dorrovel.SetStatusMessage("Update Signature " & ConvertToString(drSig("SigId")) & " " & StimulusName, False)
                    ' A deviation is kept only when the value lies outside the negative/positive
                    ' tolerance band. Inside the band the deviation is forced to 0. For example,
                    ' Deviation 12 with a tolerance of 10 gives 2, while any in-band case gives 0.
                    If ConvertToDouble(rowTS.Item("Deviation")) < ConvertToDouble(drSig("NegativeTolerance")) Or ConvertToDouble(rowTS.Item("Deviation")) > ConvertToDouble(drSig("PositiveTolerance")) Then
                        NewDeviation = ConvertToDouble(rowTS.Item("Deviation")) - ConvertToDouble(drSig("PositiveTolerance"))
                    Else
                        NewDeviation = 0
                    End If
                    ' The same deviation number, as a string, feeds the signature's Deviation,
                    ' Area and PinArea columns. It also feeds the component's deviation and area
                    ' written at the next flush.
                    AreaPercent = NewDeviation.ToString
                    Area = NewDeviation.ToString
                    PinArea = NewDeviation.ToString
                    CompDeviation = NewDeviation.ToString
                    CompArea = NewDeviation.ToString
                    CompStatus = ConvertToString(rowTS.Item("Status"))
                    tCompareMinSigId = CStr(ConvertToLong(rowTS.Item("CompareMinSigId")))
                    tCompareMaxSigId = CStr(ConvertToLong(rowTS.Item("CompareMaxSigId")))

                    ' Pass only goes from True to False within a group and is reset only at the
                    ' start of the next one. Once any signature in the group deviates, later
                    ' signatures in that group are also written as not passed, and so is the scan.
                    If NewDeviation > 0 Then
                        Pass = False
                    End If
                    ' When the external system merges only the minimum comparison, CompareMaxSigId
                    ' is cleared to 0. Otherwise both comparison signature ids from the
                    ' troubleshooting row are stored.
                    MergeOnlyMin = g_External.GetMergeOnlyMin(iSystemNumber)

                    If MergeOnlyMin Then
                        ' AreaPercent, Area and PinArea are concatenated unquoted, so they must be
                        ' numeric strings. They come from Double.ToString above.
                        Query = "UPDATE Signatures SET Deviation = " & AreaPercent & ", Area = " & Area & ", PinArea = " & PinArea & ", Passed = " & Pass.ToString & ", CompareMinSigId = " & tCompareMinSigId & ", CompareMaxSigId = 0  WHERE SigId = " & CStr(SigId)
                    Else
                        Query = "UPDATE Signatures SET Deviation = " & AreaPercent & ", Area = " & Area & ", PinArea = " & PinArea & ", Passed = " & Pass.ToString & ", CompareMinSigId = " & tCompareMinSigId & ", CompareMaxSigId = " & tCompareMaxSigId & " WHERE SigId = " & CStr(SigId)
                    End If
                    g_Signature.ExecuteNonQuery(Query, False)

                Next
                dtSig.Clear()
                dtSig.Dispose()
                dtSig = Nothing
            Next


            ' The loop writes a scan only when a following row starts a new group. This final
            ' update writes the last group, using the CompScanId1 and strings left by the last
            ' iteration.
            If dtTS.Rows.Count > 0 Then
                g_Dorrovel.SetStatusMessage("Update Scan " & ConvertToString(CompScanId1), False)
                CompQuery = "UPDATE ComponentScans SET CompDeviation = '" & Replace(CompDeviation, "'", "''") & "', CompArea = '" & Replace(CompArea, "'", "''") & "', CompStatus = '" & Replace(CompStatus, "'", "''") & "', Passed = " & Pass.ToString & " WHERE CompScanId = " & ConvertToString(CompScanId1)
                g_Scan.ExecuteNonQuery(CompQuery, False)
                ' The last group's deviation also takes part in the maximum. With one group whose
                ' deviation string is "0", the function returns 0 rather than -1.
                If Val(CompDeviation) > MaxCompDeviation Then
                    MaxCompDeviation = Val(CompDeviation)
                End If

            End If


            dtComponent.Clear()
            dtComponent.Dispose()
            dtComponent = Nothing

            ' The maximum of all flushed CompDeviation values. It stays -1 only when no scan was
            ' written.
            Return MaxCompDeviation


        Catch Err As System.Exception
            DisplayException(Err)
        End Try
        ' Reached only after DisplayException has reported a failure. Callers receive the same -1
        ' as the "nothing written" case.
        Return -1
    End Function

    ''' <summary>
    ''' Fills cboStimulus with the named stimuli of the current sequence, ordered by stimulus
    ''' number, behind a leading "All Stimulus" entry with id 0. The combo is disabled first and
    ''' re-enabled only after a successful fill. With no sequence, no query result or no stimuli, it
    ''' is left empty and disabled.
    ''' </summary>
    Private Sub UpdateStimulusList()

        Dim cbo As ComboBox
        Dim drNew As DataRow
        Dim drStimulus As DataRow = Nothing
        Dim dtStimulus As DataTable
        Dim Values(2) As Object
        Dim Sb As ClsBase

        Try
            cbo = cboStimulus

            cbo.Enabled = False

            ' The DataSource must be detached before Items.Clear. A bound ComboBox does not allow
            ' its item list to be modified directly.
            cbo.DataSource = Nothing
            cbo.Items.Clear()

            If g_Sequence Is Nothing Then Exit Sub

            Sb = New ClsBase(gDatabaseObject, "SequenceStimuli", "StimulusId")
            If Sb Is Nothing Then Exit Sub

            dtStimulus = New DataTable

            ' Stimuli with an empty name are excluded, so every list entry has display text.
            Dim Query = "SELECT StimulusId, StimulusName, StimulusNumber FROM SequenceStimuli WHERE SeqId = " & g_Sequence.GetId & " AND StimulusName <> '' ORDER BY StimulusNumber ASC"

            Sb.ExecuteQuery(Query, dtStimulus)

            If dtStimulus Is Nothing Then Exit Sub
            If dtStimulus.Rows.Count < 1 Then Exit Sub

            ' The values follow the SELECT column order (StimulusId, StimulusName,
            ' StimulusNumber). The extra row therefore has id 0 and number 0, which keeps it first
            ' even if the table is re-sorted by number.
            Values(0) = 0
            Values(1) = "All Stimulus"
            Values(2) = 0
            drNew = dtStimulus.NewRow
            drNew.ItemArray = Values
            dtStimulus.Rows.InsertAt(drNew, 0)

            ' Accepting changes marks the inserted row as unchanged. The pseudo-entry then looks
            ' like any other loaded row to code that inspects row states.
            dtStimulus.AcceptChanges()
            ' DataSource is set before DisplayMember and ValueMember. The combo then shows
            ' StimulusName and returns StimulusId for each entry, so "All Stimulus" yields a
            ' SelectedValue of 0.
            cbo.DataSource = dtStimulus
            cbo.DisplayMember = "StimulusName"
            cbo.ValueMember = "StimulusId"
            cbo.Text = "<Select>"


            cbo.Enabled = True

        Catch Err As System.Exception
            DisplayException(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the second external device's settings for the current pin into its PinExternals row,
    ''' keyed by PinId and ExternalNumber 2. Selections, texts and booleans go in three separate
    ''' UPDATEs. Each includes only the columns whose controls are visible, so hidden fields keep
    ''' their stored values.
    ''' </summary>
    Private Sub btnExternal2SetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal2SetPin.Click
        Dim Query As String
        Dim Cnt As Integer
        Dim Msg As String

        Try
            If g_Pin Is Nothing Then
                Exit Sub
            End If
            If g_PinExternal Is Nothing Then
                Exit Sub
            End If
            ' When the device is configured to delete scans on a pin change, the user must confirm
            ' first. Signatures are deleted before any setting is written, so answering No leaves
            ' both scans and settings untouched.
            If g_External.GetPinDeleteScansOnChange(2) Then
                Msg = "Changing External settings, All component scans will be deleted, Are you sure?"
                If DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, True) = MsgBoxResult.No Then
                    Exit Sub
                End If
                g_Dorrovel.DeleteSignatures(True, 1)
            End If

            ' Cnt serves two purposes. It decides whether a comma is needed before the next
            ' column, and whether any column was added at all. For example, with only selections 0
            ' and 2 visible: UPDATE PinExternals SET Setting0 = 'A', Setting2 = 'B' WHERE PinId =
            ' 7 AND ExternalNumber = 2.
            Query = "UPDATE PinExternals SET "
            Cnt = 0
            If cboExternal2PinSelection0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting0 = '" & Replace(cboExternal2PinSelection0.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2PinSelection1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting1 = '" & Replace(cboExternal2PinSelection1.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2PinSelection2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting2 = '" & Replace(cboExternal2PinSelection2.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2PinSelection3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting3 = '" & Replace(cboExternal2PinSelection3.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2PinSelection4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting4 = '" & Replace(cboExternal2PinSelection4.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2PinSelection5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting5 = '" & Replace(cboExternal2PinSelection5.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If

            Query = Query & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 2"
            ' Skipping the update when Cnt is 0 avoids executing "SET  WHERE", which has no column
            ' assignments.
            If Cnt > 0 Then g_PinExternal.ExecuteNonQuery(Query, False)

            Cnt = 0
            Query = "UPDATE PinExternals SET "
            If txtExternal2PinText0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text0 = '" & Replace(txtExternal2PinText0.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2PinText1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text1 = '" & Replace(txtExternal2PinText1.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2PinText2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text2 = '" & Replace(txtExternal2PinText2.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2PinText3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text3 = '" & Replace(txtExternal2PinText3.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2PinText4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text4 = '" & Replace(txtExternal2PinText4.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2PinText5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text5 = '" & Replace(txtExternal2PinText5.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If

            Query = Query & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 2"
            If Cnt > 0 Then g_PinExternal.ExecuteNonQuery(Query, False)

            Cnt = 0
            Query = "UPDATE PinExternals SET "
            If chkExternal2PinBoolean0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                ' Booleans are written unquoted, as the string form of the Checked value, unlike
                ' the quoted Setting and Text columns.
                Query = Query & "Boolean0 = " & ConvertToString(chkExternal2PinBoolean0.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2PinBoolean1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean1 = " & ConvertToString(chkExternal2PinBoolean1.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2PinBoolean2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean2 = " & ConvertToString(chkExternal2PinBoolean2.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2PinBoolean3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean3 = " & ConvertToString(chkExternal2PinBoolean3.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2PinBoolean4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean4 = " & ConvertToString(chkExternal2PinBoolean4.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2PinBoolean5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean5 = " & ConvertToString(chkExternal2PinBoolean5.Checked)
                Cnt = Cnt + 1
            End If

            Query = Query & " WHERE PinId = " & g_Pin.GetId & " AND ExternalNumber = 2"
            If Cnt > 0 Then g_PinExternal.ExecuteNonQuery(Query, False)
            ' Runs after all three UPDATEs so the pin-external data set reflects every written
            ' column. The tree grid is then refreshed with mode 2, while the component handler
            ' below uses mode 1.
            g_PinExternal.UpdateDataSet()

            g_Dorrovel.TreeFormGridUpdate(2, False)

        Catch Err As System.Exception
            DisplayException(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the second external device's stored settings for the current pin back into the visible
    ''' controls. It reads the PinExternals data table filtered by PinId and ExternalNumber 2.
    ''' Hidden controls are left as they are, mirroring the columns the save handler writes.
    ''' </summary>
    Private Sub btnExternal2FromPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal2FromPin.Click
        Dim dr As DataRow = Nothing
        Dim dt As DataTable = Nothing
        Dim Query As String
        Dim rows() As DataRow
        Try
            If g_Pin Is Nothing Then
                Exit Sub
            End If
            If g_PinExternal Is Nothing Then
                Exit Sub
            End If

            dt = New DataTable
            ' The row is read from the table held by g_PinExternal, not from a fresh query. It
            ' shows whatever that object last loaded or saved.
            g_PinExternal.GetDataTable(dt)

            If dt Is Nothing Then
                Exit Sub
            End If

            Query = "PinId = " & g_Pin.GetId & " AND ExternalNumber = 2"
            dt.Select(Query)
            rows = dt.Select(Query)

            ' Exactly one matching row is required. With no row or with duplicates, the handler
            ' leaves every control unchanged instead of picking one.
            If rows.Length <> 1 Then
                Exit Sub
            End If

            dr = rows(0)

            If dr Is Nothing Then
                Exit Sub
            End If

            If cboExternal2PinSelection0.Visible Then
                ' ConvertToString and ConvertToBoolean are applied to each column value before it
                ' is shown. Setting Text on a selection combo also shows values that are not in
                ' its item list.
                cboExternal2PinSelection0.Text = ConvertToString(dr("Setting0"))
            End If
            If cboExternal2PinSelection1.Visible Then
                cboExternal2PinSelection1.Text = ConvertToString(dr("Setting1"))
            End If
            If cboExternal2PinSelection2.Visible Then
                cboExternal2PinSelection2.Text = ConvertToString(dr("Setting2"))
            End If
            If cboExternal2PinSelection3.Visible Then
                cboExternal2PinSelection3.Text = ConvertToString(dr("Setting3"))
            End If
            If cboExternal2PinSelection4.Visible Then
                cboExternal2PinSelection4.Text = ConvertToString(dr("Setting4"))
            End If
            If cboExternal2PinSelection5.Visible Then
                cboExternal2PinSelection5.Text = ConvertToString(dr("Setting5"))
            End If
            If txtExternal2PinText0.Visible Then
                txtExternal2PinText0.Text = ConvertToString(dr("Text0"))
            End If
            If txtExternal2PinText1.Visible Then
                txtExternal2PinText1.Text = ConvertToString(dr("Text1"))
            End If
            If txtExternal2PinText2.Visible Then
                txtExternal2PinText2.Text = ConvertToString(dr("Text2"))
            End If
            If txtExternal2PinText3.Visible Then
                txtExternal2PinText3.Text = ConvertToString(dr("Text3"))
            End If
            If txtExternal2PinText4.Visible Then
                txtExternal2PinText4.Text = ConvertToString(dr("Text4"))
            End If
            If txtExternal2PinText5.Visible Then
                txtExternal2PinText5.Text = ConvertToString(dr("Text5"))
            End If
            If chkExternal2PinBoolean0.Visible Then
                chkExternal2PinBoolean0.Checked = ConvertToBoolean(dr("Boolean0"))
            End If
            If chkExternal2PinBoolean1.Visible Then
                chkExternal2PinBoolean1.Checked = ConvertToBoolean(dr("Boolean1"))
            End If
            If chkExternal2PinBoolean2.Visible Then
                chkExternal2PinBoolean2.Checked = ConvertToBoolean(dr("Boolean2"))
            End If
            If chkExternal2PinBoolean3.Visible Then
                chkExternal2PinBoolean3.Checked = ConvertToBoolean(dr("Boolean3"))
            End If
            If chkExternal2PinBoolean4.Visible Then
                chkExternal2PinBoolean4.Checked = ConvertToBoolean(dr("Boolean4"))
            End If
            If chkExternal2PinBoolean5.Visible Then
                chkExternal2PinBoolean5.Checked = ConvertToBoolean(dr("Boolean5"))
            End If

            dt = Nothing

        Catch Err As System.Exception
            DisplayException(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the second external device's settings for the current component into
    ''' ComponentExternals, keyed by CompNetId and ExternalNumber 2. It follows the same pattern as
    ''' the pin handler: a confirmation with signature deletion, then three UPDATEs over visible
    ''' controls only, each skipped when no column was added.
    ''' </summary>
    Private Sub btnExternal2SetComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal2SetComp.Click
        Dim Query As String
        Dim Cnt As Integer
        Dim Msg As String

        Try
            If g_Component Is Nothing Then
                Exit Sub
            End If
            If g_CompExternal Is Nothing Then
                Exit Sub
            End If
            ' This uses the component-level delete-scans flag for external 2, but calls the same
            ' DeleteSignatures(True, 1) as the pin handler once the user confirms.
            If g_External.GetComponentDeleteScansOnChange(2) Then
                Msg = "Changing External settings, All component scans will be deleted, Are you sure?"
                If DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, True) = MsgBoxResult.No Then
                    Exit Sub
                End If
                g_Dorrovel.DeleteSignatures(True, 1)

            End If

            Query = "UPDATE ComponentExternals SET "
            Cnt = 0
            If cboExternal2CompSelection0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting0 = '" & Replace(cboExternal2CompSelection0.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2CompSelection1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting1 = '" & Replace(cboExternal2CompSelection1.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2CompSelection2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting2 = '" & Replace(cboExternal2CompSelection2.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2CompSelection3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting3 = '" & Replace(cboExternal2CompSelection3.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2CompSelection4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting4 = '" & Replace(cboExternal2CompSelection4.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If cboExternal2CompSelection5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Setting5 = '" & Replace(cboExternal2CompSelection5.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If

            ' The WHERE clause is appended even when no column was added. The Cnt check on the
            ' next line is what keeps that incomplete statement from running.
            Query = Query & " WHERE CompNetId = " & g_Component.GetId & " AND ExternalNumber = 2"
            If Cnt > 0 Then g_CompExternal.ExecuteNonQuery(Query, False)

            Cnt = 0
            Query = "UPDATE ComponentExternals SET "
            If txtExternal2CompText0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text0 = '" & Replace(txtExternal2CompText0.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2CompText1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text1 = '" & Replace(txtExternal2CompText1.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2CompText2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text2 = '" & Replace(txtExternal2CompText2.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2CompText3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text3 = '" & Replace(txtExternal2CompText3.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2CompText4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text4 = '" & Replace(txtExternal2CompText4.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If
            If txtExternal2CompText5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Text5 = '" & Replace(txtExternal2CompText5.Text, "'", "''") & "'"
                Cnt = Cnt + 1
            End If

            Query = Query & " WHERE CompNetId = " & g_Component.GetId & " AND ExternalNumber = 2"
            If Cnt > 0 Then g_CompExternal.ExecuteNonQuery(Query, False)

            Cnt = 0
            Query = "UPDATE ComponentExternals SET "
            If chkExternal2CompBoolean0.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean0 = " & ConvertToString(chkExternal2CompBoolean0.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2CompBoolean1.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean1 = " & ConvertToString(chkExternal2CompBoolean1.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2CompBoolean2.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean2 = " & ConvertToString(chkExternal2CompBoolean2.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2CompBoolean3.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean3 = " & ConvertToString(chkExternal2CompBoolean3.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2CompBoolean4.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean4 = " & ConvertToString(chkExternal2CompBoolean4.Checked)
                Cnt = Cnt + 1
            End If
            If chkExternal2CompBoolean5.Visible Then
                If Cnt > 0 Then Query = Query & ", "
                Query = Query & "Boolean5 = " & ConvertToString(chkExternal2CompBoolean5.Checked)
                Cnt = Cnt + 1
            End If

            Query = Query & " WHERE CompNetId = " & g_Component.GetId & " AND ExternalNumber = 2"
            If Cnt > 0 Then g_CompExternal.ExecuteNonQuery(Query, False)
            ' The data set is refreshed once, after the last of the three UPDATEs. The tree grid
            ' is then updated with mode 1 for components.
            g_CompExternal.UpdateDataSet()

            g_Dorrovel.TreeFormGridUpdate(1, False)

        Catch Err As System.Exception
            DisplayException(Err)
        End Try
    End Sub


End Class
