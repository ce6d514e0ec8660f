Imports DorrovelAlign
Imports DorrovelCamera
Imports HWVDBDatabase
Imports HWVDBConvert
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit

Partial Public Class FormComponent
	Inherits System.Windows.Forms.Form

#Region "Methods"


	''' <summary>
	''' Saves the form to the database in three steps: the Components row, its ComponentInstructions
	''' row and its four ComponentExternals rows. The m_forEdit flag chooses between updating the
	''' row named by txtCompNetId and inserting a new one. It returns the component's CompNetId. It
	''' returns -1 when the pin count is rejected, and 0 when the user declines the
	''' external-settings prompt or an exception is caught. The button handlers below call it before
	''' every move so that unsaved edits are kept.
	''' </summary>
	Private Function AddComponent() As Long
		Dim n, RowCount As Integer
		Dim CompNetId As Long
		Dim NewId As Integer
		Dim InstId As Integer
		Dim RawBuffer As Byte()
		Dim ClsComponent As ClsBase
		Dim I1Param As ClsBase
		Dim RowRwp As DataRow = Nothing
		Dim RowRwpE As DataRow
		Dim rwp As DataTable = Nothing
		Dim rwpE As DataTable = Nothing
		Dim ExtNum As Integer
		Dim aryValues As Object()
		Dim aryValuesE As Object()
		Dim NumberOfPins As String = ""
		Dim Package As String = ""
		Dim IsUpdated As Boolean()
		Dim Delimeters As String()

		' Five slots (0 to 4) so that ExternalNumber 1 to 4 can index the array directly; slot 0
		' is never set. A slot turns True only after that external's row was updated, which tells
		' the second loop which rows still need inserting.
		IsUpdated = New Boolean(4) {}
		Try
			' The tab-separated general defaults are read once here. Field 23 chooses which
			' instructions editor supplies the RTF further down, and the Length >= 24 checks keep
			' a shorter defaults string from throwing.
			Delimeters = Split(g_Defaults.GetGeneralDefaults, vbTab)
			' Validation runs before anything is written, so a rejected package/pin combination
			' leaves the database untouched and returns -1 with focus on the pin combo.
			If ValidNumberOfPins(cboPackage.Text, ConvertToInteger(cboNumberOfPins.Text)) = False Then
				cboNumberOfPins.Focus()
				Return -1
			End If
			'# Add data to Component table 
			g_Component.GetColumnCount(n)
			ReDim aryValues(n)
			SetColumnValue(aryValues, txtSeqId.Text, "SeqId")
			SetColumnValue(aryValues, txtName.Text, "Name")
			SetColumnValue(aryValues, txtType.Text, "Type")
			SetColumnValue(aryValues, txtReplacement.Text, "Replacement")
			SetColumnValue(aryValues, txtSupplier.Text, "Supplier")
			Package = cboPackage.Text
			NumberOfPins = cboNumberOfPins.Text
			' Only an existing record can have a changed package. The comparison is
			' case-insensitive for the package but an exact string match for the pin count, so
			' "08" against "8" counts as a change.
			If m_forEdit Then
				'# Check if package combination is changed and warn the user
				g_Component.GetDataRow(m_sId, RowRwp)
				If Package.ToUpper <> ConvertToString(RowRwp("Package")).ToUpper Or NumberOfPins <> ConvertToString(RowRwp("NumberOfPins")) Then
					Dim Message As String
					Message = "Package and/or Number of Pins has been changed, Do you want to update with new changes (All component scans will be deleted and pins/ranges will be recreated from defaults)?"
					' Answering No puts the stored values back into the row being written, so the
					' update keeps the old package and pins. Answering Yes sets
					' m_UpdatePkgNumPins, which later triggers the pin and scan deletions and
					' makes the button handlers raise ComponentDataChanged with True.
					If DisplayMessage(Message, MsgBoxStyle.YesNo, "Add Component", False) = MsgBoxResult.No Then
						Package = ConvertToString(RowRwp("Package"))
						NumberOfPins = ConvertToString(RowRwp("NumberOfPins"))
					Else
						m_UpdatePkgNumPins = True
					End If
				End If
			End If
			SetColumnValue(aryValues, Package, "Package")
			SetColumnValue(aryValues, NumberOfPins, "NumberOfPins")
			SetColumnValue(aryValues, txtPartNumber.Text, "PartNumber")
			SetColumnValue(aryValues, txtPartPackage.Text, "PartPackage")
			SetColumnValue(aryValues, cboShortCheckType.Text, "ShortCheck")
			SetColumnValue(aryValues, cboConnectionType.Text, "ConnectionType")
			SetColumnValue(aryValues, cboOpenCheckType.Text, "OpenCheckType")
			SetColumnValue(aryValues, cboOpenRecheckDepth.Text, "OpenReCheckDepth")
			SetColumnValue(aryValues, chkPause.Checked, "Pause")
			SetColumnValue(aryValues, chkRangThenPin.Checked, "RangesThenPins")
			SetColumnValue(aryValues, txtValue.Text, "PartValue")
			SetColumnValue(aryValues, txtPosTolerance.Text, "PartPosTol")
			SetColumnValue(aryValues, txtNegTolerance.Text, "PartNegTol")
			SetColumnValue(aryValues, txtPinSpacing.Text, "PinSpacing")
			SetColumnValue(aryValues, cboCorrectionSteps.Text, "CorrectionSteps")
			SetColumnValue(aryValues, ConvertToDouble(txtX.Text), "X")
			SetColumnValue(aryValues, ConvertToDouble(txtY.Text), "Y")
			SetColumnValue(aryValues, ConvertToDouble(txtZ.Text), "Z")
			' A positive m_OrderNumber means the record is being inserted at a chosen place in the
			' list, and it overrides the order-number text box. It is cleared only on the insert
			' path further down, after the value has already been copied here.
			If m_OrderNumber > 0 Then
				SetColumnValue(aryValues, m_OrderNumber, "OrderNumber")
			Else
				SetColumnValue(aryValues, ConvertToInteger(txtOrderNumber.Text), "OrderNumber")
			End If
			' The literal "Component" marks the row kind. The renumbering UPDATE further down
			' filters on this same value, so only such rows in the current sequence shift.
			SetColumnValue(aryValues, "Component", "Component")
			SetColumnValue(aryValues, chkGrid.Checked, "Grid")
			SetColumnValue(aryValues, txtRotation.Text, "Rotation")
			SetColumnValue(aryValues, txtHeight.Text, "Height")
			SetColumnValue(aryValues, txtSide.Text, "Side")
			SetColumnValue(aryValues, chkTest.Checked, "Test")
			If m_forEdit Then
				' Leaving at this point with 0 means that declining the prompt skips the component
				' update, the instructions and the externals together, so nothing on the form is
				' saved.
				If CheckForExternalChanges() Then
					Dim Message As String
					Message = "External settings have been changed, to keep the settings All sequence scans will be deleted)?"
					If DisplayMessage(Message, MsgBoxStyle.YesNo, "Add Component", False) = MsgBoxResult.No Then
						Return 0
					Else
						'#Delete All sequence scans for this sequenceId and Flash
						g_Dorrovel.DeleteSignatures(True, -1)
					End If
				End If
				' The update is keyed by the id text on the form. CompNetId is assigned only
				' inside this success branch, so on failure it stays 0 for the externals step.
				If g_Component.UpdateDataRow(txtCompNetId.Text, aryValues) Then
					If m_UpdatePkgNumPins Then
						Dim Query As String
						' The id is converted to an integer and back to a string so that only a
						' number is placed in the SQL text.
						Query = "DELETE FROM Pins WHERE CompNetId = " & ConvertToString(ConvertToInteger(txtCompNetId.Text))
						g_Pin.ExecuteNonQuery(Query, True)
						Query = "DELETE FROM ComponentScans WHERE CompNetId = " & ConvertToString(ConvertToInteger(txtCompNetId.Text))
						g_Scan.ExecuteNonQuery(Query, True)
						' This must run after the ComponentScans delete. It removes every sequence
						' scan that no longer has a component scan referring to it, and run
						' earlier it would miss the scans just orphaned.
						Query = "DELETE FROM SequenceScans WHERE NOT EXISTS (SELECT * FROM ComponentScans WHERE SequenceScans.SeqScanId = ComponentScans.SequenceScanId)"
						g_SeqScan.ExecuteNonQuery(Query, True)
					End If
					'# Add data to ComponentInstructions table 
					CompNetId = ConvertToInteger(txtCompNetId.Text)
					ClsComponent = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
					If ClsComponent IsNot Nothing Then
						' Exactly one existing instructions row is updated in place. Any other
						' count, including zero or duplicates, falls to the Else branch, which
						' inserts a new row.
						If ClsComponent.SetDataTable("SELECT * FROM ComponentInstructions WHERE CompNetId = " & ConvertToString(CompNetId)) AndAlso ClsComponent.GetDataTable(rwp) AndAlso rwp IsNot Nothing Then
							If rwp.Rows.Count = 1 Then
								' If the column count cannot be read, only a message is shown and
								' n keeps its earlier value, so the array below is sized from that
								' value.
								If ClsComponent.GetColumnCount(n) = False Then
									DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
								End If
								' The array is sized to exactly n columns. Slot 1 holds the owning
								' CompNetId and slot 2 holds the RTF as UTF-16 bytes; slot 0 is
								' left empty.
								ReDim aryValues(n - 1)
								aryValues(1) = CompNetId
								If Delimeters.Length >= 24 AndAlso Delimeters(23) = "True" Then
									RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(recInstructions.Document.RtfText)
								Else
									RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(rtbInstructions.Rtf)
								End If
								aryValues(2) = RawBuffer
								If ClsComponent.UpdateDataRow(ConvertToString(rwp.Rows(0)("InstId")), aryValues) = False Then
									DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
								End If
								' Every slot is cleared and the array shrunk to empty so that it
								' cannot carry values into the next use of aryValues.
								For RowCount = 0 To n - 1
									aryValues(RowCount) = Nothing
								Next
								ReDim aryValues(-1)
							Else
								If ClsComponent.GetColumnCount(n) = False Then
									DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
								End If
								ReDim aryValues(n - 1)
								aryValues(1) = CompNetId
								If Delimeters.Length >= 24 AndAlso Delimeters(23) = "True" Then
									RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(recInstructions.Document.RtfText)
								Else
									RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(rtbInstructions.Rtf)
								End If
								aryValues(2) = RawBuffer
								If ClsComponent.AddDataRow(aryValues, InstId) = False Then
									DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
								End If
								For RowCount = 0 To n - 1
									aryValues(RowCount) = Nothing
								Next
								ReDim aryValues(-1)
							End If
						End If
						ClsComponent.Dispose(True, False)
					End If
				Else
					DisplayMessage("Error Updating Component", MsgBoxStyle.OkOnly, "Add Component", True)
				End If
			Else
				' Inserting into the middle: every Component row in this sequence at or after the
				' chosen position moves down one. For example, with orders 1 to 5 and
				' m_OrderNumber 3, rows 3, 4 and 5 become 4, 5 and 6, and the new row takes 3.
				If m_OrderNumber > 0 Then
					'# Entering the new records at the middle of the hierarchy in groupbox so update subsequent records 
					Dim Query As String
					Query = "UPDATE Components SET OrderNumber = OrderNumber + 1 WHERE OrderNumber >= " & ConvertToString(m_OrderNumber) & " AND Components.Component = 'Component' AND SeqId = " & g_Sequence.GetId()
					g_Component.ExecuteNonQuery(Query, False)
					' The position is reset so that the next save does not insert at the same
					' place again, and the table is reloaded so that g_Component holds the
					' renumbered rows before AddDataRow runs.
					m_OrderNumber = 0
					Query = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId()
					g_Component.SetDataTable(Query)
				End If
				' AddDataRow hands back the new key through NewId, and that key becomes the
				' CompNetId used for the instructions and externals.
				If g_Component.AddDataRow(aryValues, NewId) Then
					CompNetId = NewId
					'# Add data to ComponentInstructions table 
					If g_Component.SetDataTable("SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId()) Then
						ClsComponent = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
						If ClsComponent IsNot Nothing Then
							If ClsComponent.GetColumnCount(n) = False Then
								DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
							End If
							ReDim aryValues(n - 1)
							aryValues(1) = CompNetId
							If Delimeters.Length >= 24 AndAlso Delimeters(23) = "True" Then
								RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(recInstructions.Document.RtfText)
							Else
								RawBuffer = System.Text.UnicodeEncoding.Unicode.GetBytes(rtbInstructions.Rtf)
							End If
							aryValues(2) = RawBuffer
							If ClsComponent.AddDataRow(aryValues, InstId) = False Then
								DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Component", True)
							End If
							For RowCount = 0 To n - 1
								aryValues(RowCount) = Nothing
							Next
							ReDim aryValues(-1)
							ClsComponent.Dispose(True, False)
						End If
					Else
						DisplayMessage("Error Adding Component", MsgBoxStyle.OkOnly, "Add Component", True)
					End If
				Else
					DisplayMessage("Error Adding Component", MsgBoxStyle.OkOnly, "Add Component", True)
				End If
			End If
			' The externals step runs on both paths once CompNetId holds a saved id, and
			' it loads the existing external rows of that component.
			I1Param = New ClsBase(gDatabaseObject, "ComponentExternals", "ExtId")
			If I1Param IsNot Nothing AndAlso CompNetId > 0 Then
				If I1Param.SetDataTable("SELECT * FROM ComponentExternals WHERE CompNetId = " & CompNetId.ToString) Then
					If I1Param.GetDataTable(rwpE) AndAlso rwpE IsNot Nothing Then
						If I1Param.GetColumnCount(n) = False Then
							DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
						End If
						' Each existing row is overwritten from the control set matching its
						' ExternalNumber: settings combos go into columns 3 to 8, text boxes into
						' 9 to 14 and check boxes into 15 to 20. A row whose number is outside 1
						' to 4 matches no Case and is left alone.
						For Each RowRwpE In rwpE.Rows
							ReDim aryValuesE(n - 1)
							ExtNum = ConvertToInteger(RowRwpE("ExternalNumber"))
							Select Case ExtNum
								Case 1
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE1Setting0.Text
									aryValuesE(4) = cboE1Setting1.Text
									aryValuesE(5) = cboE1Setting2.Text
									aryValuesE(6) = cboE1Setting3.Text
									aryValuesE(7) = cboE1Setting4.Text
									aryValuesE(8) = cboE1Setting5.Text
									aryValuesE(9) = txtE1Text0.Text
									aryValuesE(10) = txtE1Text1.Text
									aryValuesE(11) = txtE1Text2.Text
									aryValuesE(12) = txtE1Text3.Text
									aryValuesE(13) = txtE1Text4.Text
									aryValuesE(14) = txtE1Text5.Text
									aryValuesE(15) = chkE1Boolean0.Checked
									aryValuesE(16) = chkE1Boolean1.Checked
									aryValuesE(17) = chkE1Boolean2.Checked
									aryValuesE(18) = chkE1Boolean3.Checked
									aryValuesE(19) = chkE1Boolean4.Checked
									aryValuesE(20) = chkE1Boolean5.Checked
									If I1Param.UpdateDataRow(ConvertToString(RowRwpE("ExtId")), aryValuesE) = False Then
										DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
									Else
										' The flag is set only on a successful update, so a failed
										' update leads to a second row with the same number being
										' inserted by the loop below.
										IsUpdated(ExtNum) = True
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 2
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE2Setting0.Text
									aryValuesE(4) = cboE2Setting1.Text
									aryValuesE(5) = cboE2Setting2.Text
									aryValuesE(6) = cboE2Setting3.Text
									aryValuesE(7) = cboE2Setting4.Text
									aryValuesE(8) = cboE2Setting5.Text
									aryValuesE(9) = txtE2Text0.Text
									aryValuesE(10) = txtE2Text1.Text
									aryValuesE(11) = txtE2Text2.Text
									aryValuesE(12) = txtE2Text3.Text
									aryValuesE(13) = txtE2Text4.Text
									aryValuesE(14) = txtE2Text5.Text
									aryValuesE(15) = chkE2Boolean0.Checked
									aryValuesE(16) = chkE2Boolean1.Checked
									aryValuesE(17) = chkE2Boolean2.Checked
									aryValuesE(18) = chkE2Boolean3.Checked
									aryValuesE(19) = chkE2Boolean4.Checked
									aryValuesE(20) = chkE2Boolean5.Checked
									If I1Param.UpdateDataRow(ConvertToString(RowRwpE("ExtId")), aryValuesE) = False Then
										DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
									Else
										IsUpdated(ExtNum) = True
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 3
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE3Setting0.Text
									aryValuesE(4) = cboE3Setting1.Text
									aryValuesE(5) = cboE3Setting2.Text
									aryValuesE(6) = cboE3Setting3.Text
									aryValuesE(7) = cboE3Setting4.Text
									aryValuesE(8) = cboE3Setting5.Text
									aryValuesE(9) = txtE3Text0.Text
									aryValuesE(10) = txtE3Text1.Text
									aryValuesE(11) = txtE3Text2.Text
									aryValuesE(12) = txtE3Text3.Text
									aryValuesE(13) = txtE3Text4.Text
									aryValuesE(14) = txtE3Text5.Text
									aryValuesE(15) = chkE3Boolean0.Checked
									aryValuesE(16) = chkE3Boolean1.Checked
									aryValuesE(17) = chkE3Boolean2.Checked
									aryValuesE(18) = chkE3Boolean3.Checked
									aryValuesE(19) = chkE3Boolean4.Checked
									aryValuesE(20) = chkE3Boolean5.Checked
									If I1Param.UpdateDataRow(ConvertToString(RowRwpE("ExtId")), aryValuesE) = False Then
										DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
									Else
										IsUpdated(ExtNum) = True
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 4
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE4Setting0.Text
									aryValuesE(4) = cboE4Setting1.Text
									aryValuesE(5) = cboE4Setting2.Text
									aryValuesE(6) = cboE4Setting3.Text
									aryValuesE(7) = cboE4Setting4.Text
									aryValuesE(8) = cboE4Setting5.Text
									aryValuesE(9) = txtE4Text0.Text
									aryValuesE(10) = txtE4Text1.Text
									aryValuesE(11) = txtE4Text2.Text
									aryValuesE(12) = txtE4Text3.Text
									aryValuesE(13) = txtE4Text4.Text
									aryValuesE(14) = txtE4Text5.Text
									aryValuesE(15) = chkE4Boolean0.Checked
									aryValuesE(16) = chkE4Boolean1.Checked
									aryValuesE(17) = chkE4Boolean2.Checked
									aryValuesE(18) = chkE4Boolean3.Checked
									aryValuesE(19) = chkE4Boolean4.Checked
									aryValuesE(20) = chkE4Boolean5.Checked
									If I1Param.UpdateDataRow(ConvertToString(RowRwpE("ExtId")), aryValuesE) = False Then
										DisplayMessage("Error Updating External", MsgBoxStyle.OkOnly, "Add Component", True)
									Else
										IsUpdated(ExtNum) = True
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
							End Select
						Next
						'# Add if missing 
						For ExtNum = 1 To 4 Step 1
							If IsUpdated(ExtNum) Then
								Continue For
							End If
							ReDim aryValuesE(n - 1)
							Select Case ExtNum
								Case 1
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE1Setting0.Text
									aryValuesE(4) = cboE1Setting1.Text
									aryValuesE(5) = cboE1Setting2.Text
									aryValuesE(6) = cboE1Setting3.Text
									aryValuesE(7) = cboE1Setting4.Text
									aryValuesE(8) = cboE1Setting5.Text
									aryValuesE(9) = txtE1Text0.Text
									aryValuesE(10) = txtE1Text1.Text
									aryValuesE(11) = txtE1Text2.Text
									aryValuesE(12) = txtE1Text3.Text
									aryValuesE(13) = txtE1Text4.Text
									aryValuesE(14) = txtE1Text5.Text
									aryValuesE(15) = chkE1Boolean0.Checked
									aryValuesE(16) = chkE1Boolean1.Checked
									aryValuesE(17) = chkE1Boolean2.Checked
									aryValuesE(18) = chkE1Boolean3.Checked
									aryValuesE(19) = chkE1Boolean4.Checked
									aryValuesE(20) = chkE1Boolean5.Checked
									' InstId only receives the new external's key; it is not read
									' afterwards.
									If I1Param.AddDataRow(aryValuesE, InstId) = False Then
										DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 2
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE2Setting0.Text
									aryValuesE(4) = cboE2Setting1.Text
									aryValuesE(5) = cboE2Setting2.Text
									aryValuesE(6) = cboE2Setting3.Text
									aryValuesE(7) = cboE2Setting4.Text
									aryValuesE(8) = cboE2Setting5.Text
									aryValuesE(9) = txtE2Text0.Text
									aryValuesE(10) = txtE2Text1.Text
									aryValuesE(11) = txtE2Text2.Text
									aryValuesE(12) = txtE2Text3.Text
									aryValuesE(13) = txtE2Text4.Text
									aryValuesE(14) = txtE2Text5.Text
									aryValuesE(15) = chkE2Boolean0.Checked
									aryValuesE(16) = chkE2Boolean1.Checked
									aryValuesE(17) = chkE2Boolean2.Checked
									aryValuesE(18) = chkE2Boolean3.Checked
									aryValuesE(19) = chkE2Boolean4.Checked
									aryValuesE(20) = chkE2Boolean5.Checked
									If I1Param.AddDataRow(aryValuesE, InstId) = False Then
										DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 3
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE3Setting0.Text
									aryValuesE(4) = cboE3Setting1.Text
									aryValuesE(5) = cboE3Setting2.Text
									aryValuesE(6) = cboE3Setting3.Text
									aryValuesE(7) = cboE3Setting4.Text
									aryValuesE(8) = cboE3Setting5.Text
									aryValuesE(9) = txtE3Text0.Text
									aryValuesE(10) = txtE3Text1.Text
									aryValuesE(11) = txtE3Text2.Text
									aryValuesE(12) = txtE3Text3.Text
									aryValuesE(13) = txtE3Text4.Text
									aryValuesE(14) = txtE3Text5.Text
									aryValuesE(15) = chkE3Boolean0.Checked
									aryValuesE(16) = chkE3Boolean1.Checked
									aryValuesE(17) = chkE3Boolean2.Checked
									aryValuesE(18) = chkE3Boolean3.Checked
									aryValuesE(19) = chkE3Boolean4.Checked
									aryValuesE(20) = chkE3Boolean5.Checked
									If I1Param.AddDataRow(aryValuesE, InstId) = False Then
										DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
								Case 4
									aryValuesE(1) = CompNetId
									aryValuesE(2) = ExtNum
									aryValuesE(3) = cboE4Setting0.Text
									aryValuesE(4) = cboE4Setting1.Text
									aryValuesE(5) = cboE4Setting2.Text
									aryValuesE(6) = cboE4Setting3.Text
									aryValuesE(7) = cboE4Setting4.Text
									aryValuesE(8) = cboE4Setting5.Text
									aryValuesE(9) = txtE4Text0.Text
									aryValuesE(10) = txtE4Text1.Text
									aryValuesE(11) = txtE4Text2.Text
									aryValuesE(12) = txtE4Text3.Text
									aryValuesE(13) = txtE4Text4.Text
									aryValuesE(14) = txtE4Text5.Text
									aryValuesE(15) = chkE4Boolean0.Checked
									aryValuesE(16) = chkE4Boolean1.Checked
									aryValuesE(17) = chkE4Boolean2.Checked
									aryValuesE(18) = chkE4Boolean3.Checked
									aryValuesE(19) = chkE4Boolean4.Checked
									aryValuesE(20) = chkE4Boolean5.Checked
									If I1Param.AddDataRow(aryValuesE, InstId) = False Then
										DisplayMessage("Error Adding External", MsgBoxStyle.OkOnly, "Add Component", True)
									End If
									For RowCount = 0 To n - 1
										aryValuesE(RowCount) = Nothing
									Next
									ReDim aryValuesE(-1)
							End Select
						Next
					End If
				End If
			End If
			Return CompNetId
		Catch ex As Exception
			' Any exception is shown to the user and reported as 0, the same value used when the
			' user declines the external-settings prompt.
			DisplayException(ex)
			Return 0
		End Try
	End Function


#End Region

#Region "Events"

	''' <summary>
	''' Passes the chosen package text, the pin-count combo and g_HardwareUsed to g_PackageSelected.
	''' This also runs when btnNew_Click changes SelectedIndex in code.
	''' </summary>
	Private Sub cboPackage_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPackage.SelectedIndexChanged
		g_PackageSelected(cboPackage.Text, cboNumberOfPins, g_HardwareUsed)
	End Sub

	''' <summary>
	''' Saves the current record and then moves one position forward, reloading the form from the
	''' new position.
	''' </summary>
	Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If IsOrderNumber() = False Then Exit Sub
			Me.Cursor = Cursors.WaitCursor
			Dim Result As Long
			Result = AddComponent()
			If Result <= 0 Then
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			' The list is told to refresh fully only when a record was inserted or its
			' package/pins were replaced. A plain edit raises nothing here.
			If m_forEdit = False Or m_UpdatePkgNumPins = True Then
				RaiseEvent ComponentDataChanged(Result, True)
			End If
			' After any save the form is in edit mode, because the record it shows now exists in
			' the database.
			m_forEdit = True
			Text = "Edit Component"
			EnableButtons()
			Dim RecordCount As Long
			g_Component.GetRowCount(RecordCount)
			' Positions run from 0 to RecordCount - 1. With 5 rows and m_Position 4, the form
			' reloads the same record instead of moving, and returns before the selection event
			' further down.
			If m_Position >= RecordCount - 1 Then
				AllowBrowse(m_Position)
				GetComponentData()
				m_UpdatePkgNumPins = False
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			m_Position = m_Position + 1
			AllowBrowse(m_Position)
			GetComponentData()
			' Reports the newly shown record with False, meaning a selection change rather than
			' changed data.
			RaiseEvent ComponentDataChanged(ConvertToInteger(txtCompNetId.Text), False)
			m_UpdatePkgNumPins = False
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Mirror of btnNext_Click: it saves and then moves back one position, staying put at position
	''' 0.
	''' </summary>
	Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If IsOrderNumber() = False Then Exit Sub
			Me.Cursor = Cursors.WaitCursor
			Dim Result As Long
			Result = AddComponent()
			If Result <= 0 Then
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			If m_forEdit = False Or m_UpdatePkgNumPins = True Then
				RaiseEvent ComponentDataChanged(Result, True)
			End If
			m_forEdit = True
			Text = "Edit Component"
			If m_Position <= 0 Then
				AllowBrowse(m_Position)
				GetComponentData()
				m_UpdatePkgNumPins = False
				Me.Cursor = Cursors.Default
				Exit Sub
			End If
			m_Position = m_Position - 1
			AllowBrowse(m_Position)
			GetComponentData()
			' Unlike Next, this passes m_UpdatePkgNumPins as the second argument, so a package
			' change saved just before the move is reported with True for the newly shown record.
			RaiseEvent ComponentDataChanged(ConvertToInteger(txtCompNetId.Text), m_UpdatePkgNumPins)
			m_UpdatePkgNumPins = False
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Saves the current record and then clears the form for a new one, placed after the last
	''' existing row.
	''' </summary>
	Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If IsOrderNumber() = False Then Exit Sub
			Dim Result As Long
			Dim RecordCount As Long
			Dim ItemSelected As Integer
			Result = AddComponent()
			If Result <= 0 Then Exit Sub
			If m_forEdit = False Or m_UpdatePkgNumPins = True Then
				RaiseEvent ComponentDataChanged(Result, True)
				' The flag is cleared here because the form leaves edit mode, and a later save of
				' the new record must not delete pins by mistake.
				m_UpdatePkgNumPins = False
			End If
			m_forEdit = False
			Text = "Add New Component"
			g_Component.GetRowCount(RecordCount)
			' The new record's order number is one past the current row count. For example, 7 rows
			' give 8.
			txtOrderNumber.Text = ConvertToString(RecordCount + 1)
			' The id is cleared because the form now shows an unsaved record.
			txtCompNetId.Text = ""
			ItemSelected = cboPackage.SelectedIndex
			' Moves the package selection to the next item unless the last one is selected,
			' in which case it moves back one. With 5 items, index 3 becomes 4 and index 4 becomes
			' 3. With a single item at index 0 the selection stays at 0.
			If cboPackage.SelectedIndex + 1 < cboPackage.Items.Count Then
				cboPackage.SelectedIndex += 1
			ElseIf cboPackage.SelectedIndex > 0 Then
				cboPackage.SelectedIndex -= 1
			End If
			' Defaults are applied after the package change so that they are set on top of what
			' the package event has just filled in.
			SetComponentDefaults()
			txtName.Text = ""
			txtName.Focus()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Deletes the record at the current position after confirmation and then shows a neighbour, or
	''' closes the form when the last record is gone.
	''' </summary>
	Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
		Try
			Dim Message As String
			Dim RecordCount As Long
			Me.Cursor = Cursors.WaitCursor
			Message = "The selected Component and all of its data will be deleted. Are you sure?"
			If MsgBoxResult.Yes = DisplayMessage(Message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Component", False) Then
				' The row to delete is the one g_Component currently points at, not the id shown
				' in the form.
				g_Component.DeleteDataRow(g_Component.GetId)
				g_Component.GetRowCount(RecordCount)
				' With no rows left, -1 tells the listener that nothing is selected, and the form
				' closes because there is nothing to browse.
				If RecordCount = 0 Then
					RaiseEvent ComponentDataChanged(-1, False)
					Close()
				Else
					g_Component.GetRowCount(RecordCount)
					' The position is clamped to the new last index. With 5 rows at position 4,
					' deleting leaves 4 rows, so the position becomes 3. Any smaller position now
					' shows the record that followed the deleted one.
					If m_Position > RecordCount - 1 Then
						m_Position = m_Position - 1
					End If
					AllowBrowse(m_Position)
					GetComponentData()
					RaiseEvent ComponentDataChanged(ConvertToInteger(txtCompNetId.Text), False)
				End If
			End If
			' The cursor is restored on both the Yes and No answers.
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
#End Region

End Class
