Imports HWVDBDatabase

Partial Public Class FormTree
	Inherits System.Windows.Forms.Form

#Region "Variables"

#Region "Form Scope Variables"
#End Region

#End Region

#Region "Code For Copy & Paste"


#Region "Copy & Paste Procedure"

	''' <summary>
	''' Pastes the last copied sequence, component or range into the open board, according to the
	''' selected tab. It first refreshes that tab, then refuses the paste if the units of measure
	''' differ, then checks that the copied type matches the tab. After pasting it reselects the
	''' grid row and refreshes the image pane. Any exception is shown through DisplayException.
	''' </summary>
	Public Sub PasteData()
		Dim Row As DataRow = Nothing
		Dim BoardTable As DataTable
		Dim newId As Long
		Dim TypeText As String
		Dim ErrorMessage As String = Nothing

		Try
			' General defaults come in as one tab-separated string. Only element 24 is read here,
			' as the last argument of UpdateImagePane.
			Dim SetupParameters As String() = Split(g_Defaults.GetGeneralDefaults, vbTab)

			If m_TempDB Is Nothing Then	'User cannot paste unless he dose a copy first.
				Exit Sub
			End If

			'Check that the UnitOfMeasure are the same before pasting
			Select Case TabControl.SelectedIndex
				' Each tab's update routine is called with -1 before any check is made. This means
				' the active grid is refreshed even when the paste is refused afterwards.
				Case 0
					SequenceUpdate(-1, True, True, False)
				Case 1
					ComponentUpdate(-1, Date.MinValue, True, True, False)
				Case 2
					PinUpdate(-1, True, False)
				Case 3
					RangeUpdate(-1)
				Case 4
					ScanUpdate(-1)
			End Select

			' Row becomes the open board's record, and BoardTable becomes the board record
			' captured at copy time. Only the first row of the copied table is compared.
			g_Board.GetCurrentDataRow(Row)

			BoardTable = New DataTable
			m_TempDB.GetDataTable(BoardTable, "Boards")

			' The text comparison treats Nothing and differing values through ConvertToString. If
			' the copied Boards table has no rows, or no current board row is returned, the
			' exception lands in the Catch below.
			If TabControl.SelectedIndex <> 3 Then 'No need to check UnitOfMeasure when Pasting Range
				If ConvertToString(Row.Item("UnitOfMeasure")) <> _
				     ConvertToString(BoardTable.Rows(0).Item("UnitOfMeasure")) Then

					DisplayMessage("Cannot paste data. Unit of Measure is not compatible.", MsgBoxStyle.OkOnly, Nothing, False)

					BoardTable.Dispose()
					BoardTable = Nothing

					Exit Sub
				End If
			End If

			' The board table is needed only for the unit check, so it is released on both the
			' success path and the refusal path.
			BoardTable.Dispose()
			BoardTable = Nothing

			' The wait cursor is set only after the early exits. The reset after the Try therefore
			' covers every path that reaches this point, including exceptions.
			g_Dorrovel.Cursor = Cursors.WaitCursor

			' TypeText names the copied kind only for the mismatch message built further down.
			Select Case g_PasteType
				Case PasteType.ptNone : TypeText = "Nothing"
				Case PasteType.ptSequence : TypeText = "a Sequence"
				Case PasteType.ptComponent : TypeText = "a Component"
				Case PasteType.ptRange : TypeText = "a Range"
				Case Else : TypeText = "Unknown"
			End Select


			Select Case TabControl.SelectedIndex
				Case 0 'The Sequences tab is selected
					If g_PasteType = PasteType.ptSequence Then
						' Only an OK answer pastes. Cancel leaves the database untouched and shows
						' no error message.
						If (DisplayMessage("Pasting the sequence will cause the database to " & _
												   "be closed and reopened. Click Cancel to not build.", _
												   MsgBoxStyle.OkCancel, "Pasting Sequence", True) = MsgBoxResult.Ok) Then

							Dim cell As DataGridCell
							Dim IsNulDataSource As Boolean

							' The data source is captured before pasting. A grid that had no
							' source gets a second update with 0 once the pasted row exists.
							IsNulDataSource = (dgSequence.DataSource Is Nothing)

							newId = PasteSequence()

							SequenceUpdate(newId, True, True, False)

							If IsNulDataSource Then SequenceUpdate(0, True, True, False)

							' The cell is first set to a different one and then back to the
							' current row. The reassignment is then a real change, so the grid's
							' current-cell handling runs again for the pasted row.
							cell = New DataGridCell(dgSequence.CurrentRowIndex, 0)
							dgSequence.CurrentCell = New DataGridCell
							dgSequence.CurrentCell = cell

							Me.Cursor = Cursors.WaitCursor
							' The final flag is True only when at least 25 defaults exist and
							' element 24 equals "True". A shorter list gives False instead of an
							' index error.
							g_Dorrovel.UpdateImagePane(False, False, True, False, SetupParameters.Length >= 25 AndAlso SetupParameters(24) = "True")
							Me.Cursor = Cursors.Default

							' The database is closed and reloaded after the image update, as the
							' confirmation prompt warns, so the rest of the program sees the
							' pasted sequence.
							g_Dorrovel.CloseDatabase(True)
							g_Dorrovel.LoadFromDatabase(False, False)
						End If

					Else
						' The message is shown only after the Select, so a mismatch on any tab is
						' reported once, as an exclamation.
						ErrorMessage = "The paste failed. The last item cut or copied was " & TypeText & _
						 ". Copy/Cut a Sequence or paste to the correct tab."
					End If

				Case 1 'The Components tab is opened
					If (g_PasteType = PasteType.ptComponent) Then
						Dim cell As DataGridCell
						Dim IsNulDataSource As Boolean

						IsNulDataSource = (dgComponent.DataSource Is Nothing)

						' The component is pasted under the current sequence. Old id 0 and a
						' Nothing scan map are passed, unlike the sequence paste, which passes the
						' copied sequence id and its scan mapping.
						newId = PasteComponent(ConvertToInteger(g_Sequence.GetId), 0, Nothing, True)

						ComponentUpdate(newId, Date.MinValue, True, True, False)

						If IsNulDataSource Then ComponentUpdate(0, Date.MinValue, True, True, False)

						cell = New DataGridCell(dgComponent.CurrentRowIndex, 0)
						dgComponent.CurrentCell = New DataGridCell
						dgComponent.CurrentCell = cell

						Me.Cursor = Cursors.WaitCursor
						g_Dorrovel.UpdateImagePane(True, False, False, False, SetupParameters.Length >= 25 AndAlso SetupParameters(24) = "True")
						Me.Cursor = Cursors.Default
					Else
						ErrorMessage = "The paste failed. The last item cut or copied was " & TypeText & _
						 ". Copy/Cut a Component or paste to the correct tab."
					End If

				' A copy of any kind on the Pins or Scans tab does nothing and shows no error.
				Case 2 'Nothing to paste in this tab
				Case 3 'The Ranges tab is opened
					If (g_PasteType = PasteType.ptRange) Then

						Dim newRangeId As Integer
						Dim cell As DataGridCell
						Dim IsNulDataSource As Boolean

						IsNulDataSource = (dgRange.DataSource Is Nothing)

						' The range is attached to the current pin. The returned value is
						' converted through GetRangeId before the grid is refreshed to it.
						newRangeId = PasteRange(ConvertToInteger(g_Pin.GetId), 0, Nothing, True)

						RangeUpdate(GetRangeId(newRangeId))

						If IsNulDataSource Then RangeUpdate(0)

						cell = New DataGridCell(dgRange.CurrentRowIndex, 0)
						dgRange.CurrentCell = New DataGridCell
						dgRange.CurrentCell = cell

					Else
						ErrorMessage = "The paste failed. The last item cut or copied was " & TypeText & _
						 ". Copy/Cut a Range or paste to the correct tab."
					End If

				Case 4 'Nothing to paste in this tab

			End Select

			If ErrorMessage IsNot Nothing Then
				DisplayMessage(ErrorMessage, MsgBoxStyle.Exclamation, "Paste", False)
			End If


		Catch ex As Exception
			DisplayException(ex)
		End Try

		g_Dorrovel.Cursor = Cursors.Default
	End Sub
#End Region

#Region "Paste Sequence"
	''' <summary>
	''' Adds every copied sequence to the open board and returns the new id of the last one added.
	''' Each new sequence receives a new name and the next order number. It is followed by its
	''' externals, alignments, buttons, files, instructions, pictures, scan archives, scan lists,
	''' scans and stimuli, each re-pointed to the new id. Its components are then pasted through
	''' PasteComponent. On an exception the error is shown and the function returns 0, which is
	''' Nothing for Long.
	''' </summary>
	Private Function PasteSequence() As Long
		Dim Param As Object()
		Dim ColumnCount As Integer
		Dim NewName As String
		Dim CopyId As Integer
		Dim newId As Long
		Dim newExtId As Integer

		Dim oldRow As DataRow
		Dim oldFileRow As DataRow

		Dim SequenceTable As DataTable
		Dim ExternalTable As DataTable
		Dim StimulusTable As DataTable

		Dim SeqBase As ClsBase
		Dim StimBase As ClsBase
		Dim dblValue As Double

		'ScanArray holds the Scan ID information used for pasting the component. The two fields are 
		'OldID, and NewID.
		'Old ID is used to find the appropriate Scans to paste, New ID is used in relating the Scans
		' pasted in the current sequence.
		Dim ScanArray(,) As Integer = Nothing
		Dim NewRowCount As Integer
		Dim newStimulus As Integer
		Dim oldStimulus As Integer

		Dim touchStimulusTable As DataTable
		Dim instStimulusTable As DataTable
		Dim sqlcmd As String
		Dim LastSeqOrdering As Long
		Dim newOrderNumber As Long
		Dim ChangingName As Boolean

		Try
			g_Sequence.GetColumnCount(ColumnCount)
			Param = New Object(ColumnCount - 1) {}
			g_SeqExternal.GetColumnCount(ColumnCount)
			Dim SeqExtParam(ColumnCount - 1) As Object
			Dim TotalSequenceRow As Long

			' LastSeqOrdering starts at MAX(OrderNumber), or at 1 when the count fails, there are
			' no rows, or the scalar query fails. Pasted sequences take the following numbers, so
			' with a maximum of 7 two pasted sequences get 8 and 9, and an empty table gives 2
			' first.
			If g_Sequence.GetRowCount(TotalSequenceRow) Then
				If TotalSequenceRow > 0 Then
					'Added this condition within this for looping
					'Paste Sequence used to insert before the first row, so when you go to the
					'first Sequence, the image is not updating automatically.
					sqlcmd = "SELECT MAX(OrderNumber) FROM Sequences"
					If (g_Sequence.GetScalar(sqlcmd, dblValue)) Then
						LastSeqOrdering = CLng(dblValue)
					Else
						LastSeqOrdering = 1
					End If
				Else
					LastSeqOrdering = 1
				End If
			Else
				LastSeqOrdering = 1
			End If

			SequenceTable = Nothing
			ExternalTable = Nothing
			StimulusTable = Nothing

			m_TempDB.GetDataTable(SequenceTable, "Sequences")
			SequenceTable.BeginLoadData()

			For Each oldRow In SequenceTable.Rows

				' Column 0 is the key. Clearing it lets AddDataRow assign a new id, while CopyId
				' keeps the old one for finding the copied components.
				Param = oldRow.ItemArray
				CopyId = ConvertToInteger(Param(0))

				Param(0) = Nothing

				'We need to change the Name field due to the duplicate key restrictions
				NewName = GetNewName("Sequences", ConvertToString(oldRow("Name")))
				' Column 2 is the name and column 18 the order number. Both are overwritten before
				' the row is added.
				Param(2) = NewName

				LastSeqOrdering = LastSeqOrdering + 1
				newOrderNumber = LastSeqOrdering
				Param(18) = newOrderNumber

				ChangingName = False
				If (ConvertToInteger(Param(18)) <= 0) Then
					Param(18) = 1
					ChangingName = True
				End If

				' Every child table below is read only when the sequence row was added. newId then
				' holds the new sequence id that is written into column 1 of each child row.
				If g_Sequence.AddDataRow(Param, newExtId) Then
					newId = newExtId


					'Sequence External Information****************************************
					m_TempDB.GetDataTable(ExternalTable, "SequenceExternals")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()

						'Cycle through any related rows in the Sequence External table.
						'Not sure why this code is here! I think the module level table
						'need to be rebuilt.
						Dim ExternalRows() As DataRow = ExternalTable.Select("SeqId = " & CopyId.ToString)

						For Each extRow As DataRow In ExternalTable.Rows
							SeqExtParam = extRow.ItemArray

							' Column 1 of each child row is the owning sequence id. Other columns
							' are copied as they were in the copied data.
							SeqExtParam(1) = newId

							g_SeqExternal.AddDataRow(SeqExtParam, newExtId)

						Next

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					'Now waiting for the components
					m_TempDB.GetDataTable(ExternalTable, "SequenceAlignments")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						' Each child table gets its own ClsBase, built on its table and key column
						' name, and disposed after its loop.
						SeqBase = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					'Now Buttons
					m_TempDB.GetDataTable(ExternalTable, "SequenceButtons")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceButtons", "ButtonId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)
							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					'Now the Files
					m_TempDB.GetDataTable(ExternalTable, "SequenceFiles")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceFiles", "FileId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					'Table name changed from Instructions to SequenceInstructions
					m_TempDB.GetDataTable(ExternalTable, "SequenceInstructions")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						'Table name changed from Instructions to SequenceInstructions
						SeqBase = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					m_TempDB.GetDataTable(ExternalTable, "SequencePictures")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					m_TempDB.GetDataTable(ExternalTable, "SequenceScanArchives")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceScanArchives", "SeqScanId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					m_TempDB.GetDataTable(ExternalTable, "SequenceScanLists")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceScanLists", "SeqScanListId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							SeqBase.AddDataRow(Param, newExtId)

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					'Sequence Scans Information****************************************
					m_TempDB.GetDataTable(ExternalTable, "SequenceScans")


					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceScans", "SeqScanId")

						'Cycle through any related rows in the Sequence Scans table.
						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray

							Param(1) = newId

							' Only scans that were added are recorded. Trace: the first success
							' finds ScanArray Nothing and ReDims it to (1, 0), writing index 0.
							' The next success finds a length of 1, ReDims it to (1, 1) and writes
							' index 1.
							If SeqBase.AddDataRow(Param, newExtId) Then
								'Record the new and old Ids in the Scan array
								If ScanArray Is Nothing Then
									NewRowCount = 0
								Else
									NewRowCount = ScanArray.GetLength(1)
								End If

								ReDim Preserve ScanArray(1, NewRowCount)

								' The old id is read from the copied row rather than from Param,
								' so both ids in each column of the map describe the same scan.
								ScanArray(0, ScanArray.GetLength(1) - 1) = ConvertToInteger(extRow.Item("SeqScanId"))
								ScanArray(1, ScanArray.GetLength(1) - 1) = newExtId

							End If

							extRow = Nothing
							Param = Nothing

						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If


					m_TempDB.GetDataTable(ExternalTable, "SequenceStimuli")

					If ExternalTable IsNot Nothing Then
						ExternalTable.BeginLoadData()
						SeqBase = New ClsBase(gDatabaseObject, "SequenceStimuli", "StimulusId")

						For Each extRow As DataRow In ExternalTable.Rows
							Param = extRow.ItemArray
							Param(1) = newId

							' The stimulus id goes into newStimulus rather than newExtId, because
							' the stimulus files and instructions added next must point to it
							' through their column 1.
							SeqBase.AddDataRow(Param, newStimulus)

							oldStimulus = ConvertToInteger(extRow.Item("StimulusId"))
							extRow = Nothing
							Param = Nothing

							' Both stimulus child tables are fetched again from the copied data
							' for each stimulus, inside the stimulus loop.
							m_TempDB.GetDataTable(touchStimulusTable, "SequenceStimulusFiles")

							If touchStimulusTable IsNot Nothing Then
								touchStimulusTable.BeginLoadData()
								' The stimulus child tables use their own ClsBase, so the Dispose
								' after the stimulus loop acts on the stimuli ClsBase.
								StimBase = New ClsBase(gDatabaseObject, "SequenceStimulusFiles", "FileId")

								For Each oldFileRow In touchStimulusTable.Select(touchStimulusTable.Columns(1).ColumnName & " = " & oldStimulus.ToString)
									Param = oldFileRow.ItemArray

									Param(1) = newStimulus

									StimBase.AddDataRow(Param, newExtId)

									oldFileRow = Nothing
									Param = Nothing

								Next

								StimBase.Dispose(True, False)

								touchStimulusTable.AcceptChanges()
								touchStimulusTable.EndLoadData()
								touchStimulusTable.Dispose()
								touchStimulusTable = Nothing

							End If

							'Pasting Stimulus Instructions
							m_TempDB.GetDataTable(instStimulusTable, "SequenceStimulusInstructions")

							If instStimulusTable IsNot Nothing Then
								instStimulusTable.BeginLoadData()
								StimBase = New ClsBase(gDatabaseObject, "SequenceStimulusInstructions", "InstId")

								For Each oldFileRow In instStimulusTable.Select(instStimulusTable.Columns(1).ColumnName & " = " & oldStimulus.ToString)
									Param = oldFileRow.ItemArray

									Param(1) = newStimulus

									StimBase.AddDataRow(Param, newExtId)

									oldFileRow = Nothing
									Param = Nothing

								Next

								StimBase.Dispose(True, False)

								instStimulusTable.AcceptChanges()
								instStimulusTable.EndLoadData()
								instStimulusTable.Dispose()
								instStimulusTable = Nothing

							End If
						Next

						SeqBase.Dispose(True, False)

						ExternalTable.AcceptChanges()
						ExternalTable.EndLoadData()
						ExternalTable.Clear()
						ExternalTable.Dispose()
						ExternalTable = Nothing
					End If

					' Components are pasted only when LoadSequence succeeds. They receive the new
					' sequence id, the copied id to find them by, and the scan map so their scans
					' point at the newly pasted scans.
					If LoadSequence(False) Then
						PasteComponent(newId, CopyId, ScanArray, False)
					End If

				End If

				' Lets the UI process messages between sequences during a long paste.
				g_Dorrovel.DoEvents(False)

			Next

			' The copied table is cleared and released only after all sequences have been
			' processed.
			SequenceTable.AcceptChanges()
			SequenceTable.EndLoadData()
			SequenceTable.Clear()
			SequenceTable.Dispose()
			SequenceTable = Nothing


			'****************************************
			PasteSequence = newId

		Catch ex As System.Exception
			DisplayException(ex)
			Return Nothing
		End Try

	End Function


#End Region

#End Region


End Class
