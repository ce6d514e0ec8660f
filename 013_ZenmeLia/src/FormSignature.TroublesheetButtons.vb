Partial Public Class FormSignature
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Loads the RangeExternals row for the current range and external 4 into the visible controls.
	''' It exits without a message when no range or external object exists or when the filter does
	''' not match exactly one row.
	''' </summary>
	Private Sub btnExternal4FromRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4FromRange.Click
		Dim dr() As DataRow
		Dim drE As DataRow = Nothing
		Dim dt As System.Data.DataTable = Nothing

		Try
			If g_Range Is Nothing Then Exit Sub
			If g_RangeExternal Is Nothing Then Exit Sub

			dt = New System.Data.DataTable
			' The whole table is fetched and then filtered in memory with DataTable.Select, whose
			' expression uses the same column names as the UPDATE statements of the save handler.
			g_RangeExternal.GetDataTable(dt)
			If dt Is Nothing Then Exit Sub

			Dim sSelect As String = "RangeId = " & g_Range.GetId & " AND ExternalNumber = 4"
			dt.Select(sSelect)

			dr = dt.Select(sSelect)

			' Exactly one row is required; zero rows or two rows for the same range and external
			' leave every control unchanged.
			If dr.Length <> 1 Then Exit Sub

			drE = dr(0)
			If drE Is Nothing Then Exit Sub

			' Hidden controls keep their current values; this matches the save handler, which also
			' writes only visible controls.
			If cboExternal4Selection0.Visible = True Then cboExternal4Selection0.Text = ConvertToString(drE.Item("Setting0"))
			If cboExternal4Selection1.Visible = True Then cboExternal4Selection1.Text = ConvertToString(drE.Item("Setting1"))
			If cboExternal4Selection2.Visible = True Then cboExternal4Selection2.Text = ConvertToString(drE.Item("Setting2"))
			If cboExternal4Selection3.Visible = True Then cboExternal4Selection3.Text = ConvertToString(drE.Item("Setting3"))
			If cboExternal4Selection4.Visible = True Then cboExternal4Selection4.Text = ConvertToString(drE.Item("Setting4"))
			If cboExternal4Selection5.Visible = True Then cboExternal4Selection5.Text = ConvertToString(drE.Item("Setting5"))

			If txtExternal4Text0.Visible = True Then txtExternal4Text0.Text = ConvertToString(drE.Item("Text0"))
			If txtExternal4Text1.Visible = True Then txtExternal4Text1.Text = ConvertToString(drE.Item("Text1"))
			If txtExternal4Text2.Visible = True Then txtExternal4Text2.Text = ConvertToString(drE.Item("Text2"))
			If txtExternal4Text3.Visible = True Then txtExternal4Text3.Text = ConvertToString(drE.Item("Text3"))
			If txtExternal4Text4.Visible = True Then txtExternal4Text4.Text = ConvertToString(drE.Item("Text4"))
			If txtExternal4Text5.Visible = True Then txtExternal4Text5.Text = ConvertToString(drE.Item("Text5"))

			If chkExternal4Boolean0.Visible = True Then chkExternal4Boolean0.Checked = ConvertToBoolean(drE.Item("Boolean0"))
			If chkExternal4Boolean1.Visible = True Then chkExternal4Boolean1.Checked = ConvertToBoolean(drE.Item("Boolean1"))
			If chkExternal4Boolean2.Visible = True Then chkExternal4Boolean2.Checked = ConvertToBoolean(drE.Item("Boolean2"))
			If chkExternal4Boolean3.Visible = True Then chkExternal4Boolean3.Checked = ConvertToBoolean(drE.Item("Boolean3"))
			If chkExternal4Boolean4.Visible = True Then chkExternal4Boolean4.Checked = ConvertToBoolean(drE.Item("Boolean4"))
			If chkExternal4Boolean5.Visible = True Then chkExternal4Boolean5.Checked = ConvertToBoolean(drE.Item("Boolean5"))

			dt = Nothing

		Catch ex As Exception
			' An exception is shown to the user, and any controls filled before it keep their new
			' values.
			DisplayException(ex)
			Return
		End Try
	End Sub
	''' <summary>
	''' Writes the visible external 4 controls back to the row for the current range as three
	''' separate UPDATE statements (selections, texts, booleans), then refreshes the external part
	''' of the tree grid.
	''' </summary>
	Private Sub btnExternal4SetRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4SetRange.Click
		Try
			If g_Range Is Nothing Then Exit Sub

			Dim sMessage As String
			Dim sSqlString As String
			Dim iCount As Integer

			'This allows the ability to delete all scans prior to
			'changing the External settings when the cascade feature is used
			If g_External.GetDeleteScansOnChange(4) = True Then
				sMessage = "Changing External settings, All component scans will be deleted, Are you sure?"
				' Answering No exits before any UPDATE, so scans and stored settings stay as they
				' were; on Yes the signatures are deleted before anything is written.
				If DisplayMessage(sMessage, MsgBoxStyle.YesNo, Nothing, False) = MsgBoxResult.No Then
					Exit Sub
				Else
					g_Dorrovel.DeleteSignatures(True, 1)
				End If
			End If

			sSqlString = "UPDATE RangeExternals SET "
			' iCount counts the assignments appended so far; it decides whether a comma goes
			' before the next one and whether the statement runs at all. With only selections 0
			' and 2 visible the text becomes "UPDATE RangeExternals SET Setting0 = 'a', Setting2 =
			' 'b' WHERE RangeId = 7 AND ExternalNumber = 4".
			iCount = 0
			'selections
			If cboExternal4Selection0.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				' Single quotes are doubled so they stay inside the SQL literal, e.g. a value it's
				' is written as 'it''s'.
				sSqlString = sSqlString & "Setting0 = '" & cboExternal4Selection0.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If cboExternal4Selection1.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Setting1 = '" & cboExternal4Selection1.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If cboExternal4Selection2.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Setting2 = '" & cboExternal4Selection2.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If cboExternal4Selection3.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Setting3 = '" & cboExternal4Selection3.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If cboExternal4Selection4.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Setting4 = '" & cboExternal4Selection4.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If cboExternal4Selection5.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Setting5 = '" & cboExternal4Selection5.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If

			sSqlString = sSqlString & " WHERE RangeId = " & g_Range.GetId & " AND ExternalNumber = 4"

			' With no visible combo box the SET list would be empty, so the statement is only
			' executed when at least one column was added.
			If iCount > 0 Then g_RangeExternal.ExecuteNonQuery(sSqlString, False)

			'text values
			iCount = 0
			' The counter and statement start again for the text group, which follows the same
			' pattern with its own WHERE clause.
			sSqlString = "UPDATE RangeExternals SET "
			If txtExternal4Text0.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text0 = '" & txtExternal4Text0.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If txtExternal4Text1.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text1 = '" & txtExternal4Text1.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If txtExternal4Text2.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text2 = '" & txtExternal4Text2.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If txtExternal4Text3.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text3 = '" & txtExternal4Text3.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If txtExternal4Text4.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text4 = '" & txtExternal4Text4.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If
			If txtExternal4Text5.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Text5 = '" & txtExternal4Text5.Text.Replace("'", "''") & "'"
				iCount = iCount + 1
			End If

			sSqlString = sSqlString & " WHERE RangeId = " & g_Range.GetId & " AND ExternalNumber = 4"

			If iCount > 0 Then g_RangeExternal.ExecuteNonQuery(sSqlString, False)

			'boolean values
			iCount = 0
			' Boolean columns are written unquoted as ConvertToString of the Checked value, unlike
			' the quoted text and selection values.
			sSqlString = "UPDATE RangeExternals SET "
			If chkExternal4Boolean0.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean0 = " & ConvertToString(chkExternal4Boolean0.Checked)
				iCount = iCount + 1
			End If
			If chkExternal4Boolean1.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean1 = " & ConvertToString(chkExternal4Boolean1.Checked)
				iCount = iCount + 1
			End If
			If chkExternal4Boolean2.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean2 = " & ConvertToString(chkExternal4Boolean2.Checked)
				iCount = iCount + 1
			End If
			If chkExternal4Boolean3.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean3 = " & ConvertToString(chkExternal4Boolean3.Checked)
				iCount = iCount + 1
			End If
			If chkExternal4Boolean4.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean4 = " & ConvertToString(chkExternal4Boolean4.Checked)
				iCount = iCount + 1
			End If
			If chkExternal4Boolean5.Visible = True Then
				If iCount > 0 Then sSqlString = sSqlString & ", "
				sSqlString = sSqlString & "Boolean5 = " & ConvertToString(chkExternal4Boolean5.Checked)
				iCount = iCount + 1
			End If

			sSqlString = sSqlString & " WHERE RangeId = " & g_Range.GetId & " AND ExternalNumber = 4"

			If iCount > 0 Then g_RangeExternal.ExecuteNonQuery(sSqlString, False)

			' Runs only after all three updates have been issued, so the refreshed grid is read
			' after the new values are stored.
			g_Dorrovel.TreeFormGridUpdate(HeaderType.External, False)
		Catch ex As Exception
			DisplayException(ex)
			Return
		End Try
	End Sub
	''' <summary>
	''' Each of the three real-time checkboxes is cleared on losing focus.
	''' </summary>
	Private Sub chkExternal1ReadingRT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExternal1ReadingRT.LostFocus
		chkExternal1ReadingRT.Checked = False
	End Sub
	Private Sub chkExternal1WaveRT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExternal1WaveRT.LostFocus
		chkExternal1WaveRT.Checked = False
	End Sub
	Private Sub chkExternal1ImageRT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExternal1ImageRT.LostFocus
		chkExternal1ImageRT.Checked = False
	End Sub

	''' <summary>
	''' Opens the one scan selected in lstScans: looks up its ComponentScans row, switches to page
	''' 2, stores its date and raises SelectedScanChange. Zero or several selected items do nothing.
	''' </summary>
	Private Sub btnSignatureTroublesheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignatureTroublesheet.Click
		Dim sqlCommand As String
		Dim dt As System.Data.DataTable
		Try
			If lstScans.SelectedItems.Count = 1 Then
				' The selected value is inserted unquoted, as a numeric CompScanId.
				sqlCommand = "SELECT SequenceScanId, ScanDateTime, CompScanId FROM ComponentScans WHERE CompScanId = " & ConvertToString(lstScans.SelectedValue)
				dt = New System.Data.DataTable
				g_Scan.ExecuteQuery(sqlCommand, dt)
				If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
					' The page switch and the date assignment both come before RaiseEvent, so
					' handlers run with the page selected and m_ScanDateTime already set.
					TabControl.SelectedIndex = peTabIndex.TabTroublesheet
					m_ScanDateTime = ConvertToDate(dt.Rows(0).Item("ScanDateTime"))
					RaiseEvent SelectedScanChange(ConvertToString(dt.Rows(0).Item("SequenceScanId")), ConvertToString(dt.Rows(0).Item("CompScanId")))
				End If
				dt.Clear()
				dt.Dispose()
				dt = Nothing
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Disposes each element's sig and drops its two data tables. With bRedim True the array is
	''' then reallocated; ReDim ssSignatures(iSize) gives iSize + 1 default elements (0 to iSize),
	''' and because the parameter is ByRef the caller's variable receives the new array. With bRedim
	''' False the size stays the same and the elements still refer to their disposed sig objects.
	''' </summary>
	Private Sub RedimensionSignatures(ByRef ssSignatures() As StructSig, ByVal iSize As Integer, Optional ByVal bRedim As Boolean = True)
		Dim i As Integer
		Try
			If ssSignatures IsNot Nothing Then
				For i = 0 To ssSignatures.Length - 1
					If ssSignatures(i).sig IsNot Nothing Then
						ssSignatures(i).sig.Dispose()
					End If
					ssSignatures(i).dtCompareSigData = Nothing
					ssSignatures(i).dtSigData = Nothing
				Next i
			End If

			If bRedim = True Then
				If ssSignatures IsNot Nothing Then Array.Clear(ssSignatures, 0, ssSignatures.Length)
				ReDim ssSignatures(iSize)
			End If

		Catch ex As Exception
			DisplayException(ex)
			Return
		End Try
	End Sub
	''' <summary>
	''' Applies the range choice and then drives the hardware. Only the first field set to "Auto" is
	''' auto-ranged, checked in the order voltage, resistance, frequency; if none is "Auto", SetVRF
	''' applies all three fixed values.
	''' </summary>
	Private Sub SetTrackerScanner()
		If gbRangeChange = True Then Return
		gbRangeChange = True

		If cboVoltage.Text = "Auto" Then
			AutoRangeVoltage()
		ElseIf cboResistance.Text = "Auto" Then
			AutoRangeResistance()
		ElseIf cboFrequency.Text = "Auto" Then
			AutoRangeFrequency()
		Else
			SetVRF()
		End If

		' The AndAlso chain runs pulse generator, output (passed False), common relays (passed
		' True), test relay and signature query in that order and stops at the first step
		' returning False. Only when every step succeeds is the picture repainted, the stored
		' signatures cleared and real-time restored.
		If SetPulseGenerator() AndAlso SetOutput(False) AndAlso SetCommonRelays(True) AndAlso SetTestRelay() AndAlso QuerySignature() Then
			picTrackerSignature.Invalidate()
			ClearStoredSignatures()
			chkRealtime.Checked = m_bRealTime
		End If

		' Releasing the guard here lets the next range change run.
		gbRangeChange = False
	End Sub

	''' <summary>
	''' Selects the first non-empty list in the priority no-reference, failed, removed, passed; if
	''' all are empty, the passed page is shown.
	''' </summary>
	Private Sub SetTSTab()
		If lstNoRefItems.Items.Count > 0 Then
			tcTroublesheet.SelectTab(tabNoRef)
		ElseIf lstFailedItems.Items.Count > 0 Then
			tcTroublesheet.SelectTab(tabFailed)
		ElseIf lstRemovedItems.Items.Count > 0 Then
			tcTroublesheet.SelectTab(tabRemoved)
		Else
			tcTroublesheet.SelectTab(tabPassed)
		End If
	End Sub

	''' <summary>
	''' Collects the component names behind the list on the selected page and saves them as a scan
	''' list file. Each list item is a DataRowView whose column 1 holds the CompNetId, and one
	''' Components query is issued per item.
	''' </summary>
	Private Sub btnTSScanList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTSScanList.Click
		Dim dt As System.Data.DataTable
		Dim i As Integer
		Dim lCompNetId As Long
		Dim saNames(0) As String
		Dim lstItems As ListBox
		Dim sName As String
		Dim sPath As String
		Dim sSqlString As String
		Try
			Dim sTabName As String = tcTroublesheet.SelectedTab.Name
			If sTabName = tabFailed.Name Then
				lstItems = lstFailedItems
			ElseIf sTabName = tabRemoved.Name Then
				lstItems = lstRemovedItems
			ElseIf sTabName = tabPassed.Name Then
				lstItems = lstPassedItems
			ElseIf sTabName = tabNoRef.Name Then
				lstItems = lstNoRefItems
			Else
				lstItems = Nothing
			End If

			If lstItems IsNot Nothing Then
				For i = 0 To lstItems.Items.Count - 1
					If lstItems.Items(i) IsNot Nothing Then
						' The array grows to i + 1 entries so each name sits at the same index as
						' its list item.
						ReDim Preserve saNames(i)
						lCompNetId = ConvertToLong(DirectCast(lstItems.Items(i), DataRowView)(1))
						sSqlString = "SELECT Name FROM Components WHERE CompNetId = " & CStr(lCompNetId)
						dt = New System.Data.DataTable
						g_Component.ExecuteQuery(sSqlString, dt)
						If dt.Rows.Count = 1 Then
							sName = ConvertToString(dt.Rows(0).Item("Name"))
							' A name already collected is not stored again, so that index stays
							' Nothing.
							If Array.IndexOf(saNames, sName) = -1 Then
								saNames(i) = sName
							End If
						End If
						dt.Clear()
						dt.Dispose()
						dt = Nothing
					End If
				Next i

				SaveFileDialog.Title = "Save As Scan List File"
				SaveFileDialog.FileName = ""
				SaveFileDialog.DefaultExt = "lst"
				SaveFileDialog.AddExtension = True
				SaveFileDialog.Filter = "Scan List files (*.lst)|*.lst|All files (*.*)|*.*"
				sPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
				' A trailing backslash is added only when missing, so "D:\Docs" and "D:\Docs\"
				' both become "D:\Docs\Dorrovel\Lists".
				If sPath.Substring(sPath.Length - 1, 1) <> "\" Then
					sPath = sPath & "\"
				End If
				sPath = sPath & "Dorrovel\Lists"
				SaveFileDialog.InitialDirectory = sPath
				' SaveFile is only called after the user confirms the dialog; cancelling shows no
				' message. Trailing whitespace is trimmed from the chosen name.
				If SaveFileDialog.ShowDialog(Me) = DialogResult.OK AndAlso Not modScanList.SaveFile(SaveFileDialog.FileName.TrimEnd(), saNames) Then
					DisplayMessage("Error Saving File", MsgBoxStyle.OkOnly, Nothing, True)
				End If
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Returns the failed components as one tab-separated name string plus parallel deviation and
	''' area arrays, one entry per name. Rows flagged MinMax, passed or removed are left out. When
	''' g_OptScan(7) is "False" the rows are ordered by area (largest first), then by CompNetId;
	''' otherwise by component order number.
	''' </summary>
	Public Function GetFailedComponents(ByRef sFailedComponents As String, ByRef daDeviations() As Double, ByRef daAreas() As Double) As Boolean
		Dim dr As DataRow
		Dim dt As System.Data.DataTable
		Dim i As Integer
		Dim sSqlString As String
		Try
			' Val of an empty or non-numeric id is 0, so the query then filters by m_CompScanId
			' instead of the sequence scan.
			If Val(m_SeqScanId) > 0 Then
				If g_OptScan(7) = "False" Then
					sSqlString = "SELECT RTRIM(Name) AS ComponentNetName, Components.CompNetId AS CompNetId, ComponentScans.CompArea, ComponentScans.CompDeviation FROM Components INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId & " AND SequenceScanId = " & m_SeqScanId & " AND MinMax = False AND Passed = False AND Removed = False ORDER BY ComponentScans.CompArea DESC, ComponentScans.CompNetId ASC"
				Else
					sSqlString = "SELECT RTRIM(Name) AS ComponentNetName, Components.CompNetId AS CompNetId, ComponentScans.CompArea, ComponentScans.CompDeviation FROM Components INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId & " AND SequenceScanId = " & m_SeqScanId & " AND MinMax = False AND Passed = False AND Removed = False ORDER BY Components.OrderNumber ASC"
				End If
			ElseIf g_OptScan(7) = "False" Then
				sSqlString = "SELECT RTRIM(Name) AS ComponentNetName, Components.CompNetId AS CompNetId, ComponentScans.CompArea, ComponentScans.CompDeviation FROM Components INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId & " AND CompScanId = " & m_CompScanId & " AND MinMax = False AND Passed = False AND Removed = False ORDER BY ComponentScans.CompArea DESC, ComponentScans.CompNetId ASC"
			Else
				sSqlString = "SELECT RTRIM(Name) AS ComponentNetName, Components.CompNetId AS CompNetId, ComponentScans.CompArea, ComponentScans.CompDeviation FROM Components INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId WHERE Components.SeqId = " & g_Sequence.GetId & " AND CompScanId = " & m_CompScanId & " AND MinMax = False AND Passed = False AND Removed = False ORDER BY Components.OrderNumber ASC"
			End If

			dt = New System.Data.DataTable
			g_Scan.ExecuteQuery(sSqlString, dt)
			If dt IsNot Nothing Then
				' Trace for three rows A, B, C: row A adds no tab and is stored at index 0; rows B
				' and C each add a tab, advance i and are stored at index 1 and 2, giving "A" &
				' vbTab & "B" & vbTab & "C" with three deviations and three areas.
				i = 0
				sFailedComponents = ""
				' With no matching rows the loop body never runs, the string is empty, the arrays
				' keep what the caller passed and True is still returned.
				For Each dr In dt.Rows
					If sFailedComponents <> "" Then
						If i < dt.Rows.Count - 1 Then
							sFailedComponents = sFailedComponents & vbTab
						End If
						i = i + 1
					End If
					sFailedComponents = sFailedComponents & ConvertToString(dr.Item("ComponentNetName")).Trim
					' ReDim Preserve keeps earlier entries while the arrays grow by one per row.
					ReDim Preserve daDeviations(i)
					daDeviations(i) = ConvertToDouble(dr.Item("CompDeviation"))
					ReDim Preserve daAreas(i)
					daAreas(i) = ConvertToDouble(dr.Item("CompArea"))
				Next
				dt.Clear()
				dt.Dispose()
				dt = Nothing
				Return True
			End If

			' Reached only when the query leaves no table; then all three outputs are reset to
			' empty and False is returned.
			sFailedComponents = ""
			daDeviations = New Double() {}
			daAreas = New Double() {}
			Return False
		Catch ex As Exception
			DisplayException(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Switches real-time off, drops the stored trace and repaints, then sets real-time back to
	''' m_bRealTime.
	''' </summary>
	Private Sub btnClearTracker_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnClearTracker.Click
		Try
			chkRealtime.Checked = False
			m_StoredTrackerSigData = Nothing
			picTrackerSignature.Invalidate()
			' Update forces the pending paint to run now, so the cleared picture is drawn before
			' real-time is switched back.
			picTrackerSignature.Update()
			chkRealtime.Focus()
			chkRealtime.Checked = m_bRealTime
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	''' <summary>
	''' Takes a camera image (camera 0 when bZ1Image is True, otherwise camera 1) and crops a CropX
	''' by CropY rectangle centred on it, returned through iImage. The Integer return value is never
	''' assigned.
	''' </summary>
	Private Function GetImage(ByVal bZ1Image As Boolean, ByRef iImage As Image, ByVal drRange As DataRow) As Integer
		Dim iCam As Integer = 0
		Dim bMap As System.Drawing.Bitmap = Nothing

		' Camera index: 0 for the Z1 image, 1 otherwise.
		If bZ1Image = False Then iCam = 1
		g_Dorrovel.GetCameraImage(iCam, bMap)
		If bMap IsNot Nothing Then
			' Crop width and height in pixels come from the range row's CropX and CropY columns.
			Dim iWidth As Integer = ConvertToInteger(ConvertToDouble(drRange.Item("CropX")))
			Dim iHeight As Integer = ConvertToInteger(ConvertToDouble(drRange.Item("CropY")))
			Dim iX As Integer
			If iWidth < bMap.Width Then
				' Centring offset: a 640 by 480 frame with a 400 by 300 crop gives iX = 120 and iY
				' = 90.
				iX = ConvertToInteger((bMap.Width - iWidth) / 2)
			Else
				iX = 0
			End If
			Dim iY As Integer
			If iHeight < bMap.Height Then
				iY = ConvertToInteger((bMap.Height - iHeight) / 2)
			Else
				iY = 0
			End If

			Dim rect As New Rectangle(New Point(iX, iY), New Size(iWidth, iHeight))
			Dim bmpNew As New Bitmap(rect.Width, rect.Height)
			Dim grNew As Graphics = Graphics.FromImage(bmpNew)
			' Copies the source rectangle of the camera bitmap to the top-left corner of the new
			' bitmap, measured in pixels.
			grNew.DrawImage(bMap, 0, 0, rect, GraphicsUnit.Pixel)
			grNew.Dispose()
			bMap.Dispose()

			' When the camera gives no bitmap, iImage is left as the caller passed it.
			iImage = bmpNew
		End If
	End Function
End Class
