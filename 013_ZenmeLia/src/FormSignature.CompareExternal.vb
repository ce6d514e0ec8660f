Imports HWVDBDatabase.DB
Imports HWVDBConvert.Convert
Imports DorrovelAppRTCASS

Partial Public Class FormSignature
	Inherits System.Windows.Forms.Form

	''Pens

	''Colors

	''Ints

	''Structs

	''' <summary>
	''' Runs every comparison the external interface supports for this tester, in the order reading,
	''' waveform, image. Each later comparison overwrites dDeviation and dArea, so the last
	''' supported kind decides what the caller gets back.
	''' </summary>
	Private Sub CompareExternal(ByVal dCurrentReading As Double,
	 ByVal dStoredReading As Double,
	 ByVal daCurrentWaveform() As Double,
	 ByVal daStoredWaveform() As Double,
	 ByVal imgCurrentPicture As Image,
	 ByVal imgStoredPicture As Image,
	 ByVal dPositiveTolerance As Double,
	 ByVal dNegativeTolerance As Double,
	 ByRef dDeviation As Double,
	 ByRef dArea As Double,
	 ByVal sTester As String,
	 ByVal drRange As DataRow,
	 ByVal bNoRef As Boolean)

		Dim lTester As Integer

		Try
			' Resolved before the g_External check, so a tester name that cannot be resolved ends
			' in the Catch even when there is no external interface.
			lTester = GetSystemNumber(sTester) '' Tester
			''''''''''''''''''''''''''''''
			''External Care
			''''''''''''''''''''''''''''''
			If Not g_External Is Nothing Then
				' Range settings are pushed before any comparison so that the interface compares
				' under this range's configuration.
				ExternalSetRangeSettings(drRange)
				If g_External.SupportsReadings(lTester) Then
					' The stored reading is passed as both bounds; CompareMergeExternal passes
					' separate min and max values and True where this call passes False. A True
					' return is treated as a failed comparison.
					If g_External.CompareReading(lTester, dStoredReading, dStoredReading, dCurrentReading, 0, dPositiveTolerance, dNegativeTolerance, False, dDeviation, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to compare Reading.", MsgBoxStyle.Critical, "Compare External Reading", True)
					End If
					' This checks for the same 9.99999E+10 value that was handed to CompareReading
					' as its last argument.
					If dDeviation = 9.99999E+10 Then
						dArea = 9.99999E+11 '' Make area say "no reference"
					Else
						' For a reading, the area reported to the caller is the deviation itself.
						dArea = dDeviation
					End If
				End If
				' Runs when either waveform capability is reported, and the comparison fills in
				' both dDeviation and dArea.
				If g_External.SupportsWaveforms(lTester) Or g_External.SupportsWaveformReadings(lTester) Then
					If g_External.CompareWaveforms(lTester, daStoredWaveform, daStoredWaveform, daCurrentWaveform, dPositiveTolerance, dNegativeTolerance, False, dDeviation, dArea, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to Compare Waveforms.", MsgBoxStyle.Critical, "Compare External Waveform", True)
					End If
				End If
				If g_External.SupportsImages(lTester) Then
					' Stored image first, then the current one; dArea comes back from the
					' interface rather than being copied from the deviation.
					If g_External.CompareImages(lTester, imgStoredPicture, imgCurrentPicture, dPositiveTolerance, dNegativeTolerance, dDeviation, dArea, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to Compare Images.", MsgBoxStyle.Critical, "Compare External Image", True)
					End If
				End If
			End If
		Catch ex As Exception
			' Exceptions from the interface or the tester lookup are shown to the user and then
			' swallowed, so dDeviation and dArea keep whatever values they had reached.
			DisplayException(ex)
		End Try
	End Sub
	''' <summary>
	''' Merge version of CompareExternal, which checks the current values against a min/max envelope
	''' instead of a single stored reference.
	''' </summary>
	Private Sub CompareMergeExternal(ByVal dCurrentReading As Double,
	 ByVal dMinReading As Double,
	 ByVal dMaxReading As Double,
	 ByVal daCurrentWaveform() As Double,
	 ByVal daMinWaveform() As Double,
	 ByVal daMaxWaveform() As Double,
	 ByVal imgCurrentPicture As Image,
	 ByVal imgMinPicture As Image,
	 ByVal imgMaxPicture As Image,
	 ByVal dPositiveTolerance As Double,
	 ByVal dNegativeTolerance As Double,
	 ByRef dDeviation As Double,
	 ByRef dArea As Double,
	 ByVal sTester As String,
	 ByVal drRange As DataRow,
	 ByVal bNoRef As Boolean)

		Dim lTester As Integer

		Try
			''''''''''''''''''''''''''''''
			''External Care
			''''''''''''''''''''''''''''''
			If Not g_External Is Nothing Then
				lTester = GetSystemNumber(sTester) '' Tester
				ExternalSetRangeSettings(drRange)
				If g_External.SupportsReadings(lTester) Then
					' Passes separate min and max readings and True for the flag that
					' CompareExternal sets to False.
					If g_External.CompareReading(lTester, dMinReading, dMaxReading, dCurrentReading, 0, dPositiveTolerance, dNegativeTolerance, True, dDeviation, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to Compare Merge Reading.", MsgBoxStyle.Critical, "Compare External Merge Reading", True)
					End If
					' Copies the deviation into dArea every time, with no check for the
					' 9.99999E+10 value as there is in CompareExternal.
					dArea = dDeviation
				End If
				If g_External.SupportsWaveforms(lTester) Or g_External.SupportsWaveformReadings(lTester) Then
					' The waveform envelope is given as min then max, followed by the current
					' waveform.
					If g_External.CompareWaveforms(lTester, daMinWaveform, daMaxWaveform, daCurrentWaveform, dPositiveTolerance, dNegativeTolerance, True, dDeviation, dArea, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to Compare Merge Waveform.", MsgBoxStyle.Critical, "Compare External Merge Waveform", True)
					End If
				End If
				If g_External.SupportsImages(lTester) Then
					' The current image is compared against imgMinPicture only.
					If g_External.CompareImages(lTester, imgMinPicture, imgCurrentPicture, dPositiveTolerance, dNegativeTolerance, dDeviation, dArea, bNoRef, 9.99999E+10) Then
						DisplayMessage("Unable to Compare Merge Image.", MsgBoxStyle.Critical, "Compare External Merge Image", True)
					End If
				End If
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	'-------------------------------------------------------------
	' --- Summary:
	'       Draws the external signature on the X and Y axis
	' ----------------------------------------------------------
	Private Sub DrawExternalGraticuleAndSignature(
	 ByVal pPic As PictureBox,
	 ByVal gGraphics As Graphics,
	 ByVal lRangeId As Long,
	 ByVal lCompId As Long,
	 ByVal drRange As DataRow,
	 ByVal drPinExt As DataRow,
	 ByVal drCompExt As DataRow,
	 ByVal drSeqExt As DataRow,
	 Optional ByVal iSystemNumber As Integer = 0)
		' Filled only when a range id is given, and used only to find the component id.
		Dim drPin As DataRow = Nothing

		Try
			' When a range id is given, the range row is fetched if the caller did not pass one,
			' and the pin's CompNetId then replaces the lCompId the caller passed.
			If lRangeId > 0 Then
				If drRange Is Nothing Then g_Range.GetDataRow(lRangeId.ToString, drRange)
				If Not drRange Is Nothing Then
					g_Pin.GetDataRow(ConvertToString(drRange("PinId")), drPin)
				End If
				If Not drPin Is Nothing Then
					lCompId = ConvertToLong(drPin("CompNetId"))
				End If
			End If

			''''''''''''''''''''''''''''''
			''External Care
			''''''''''''''''''''''''''''''
			ExternalSetRangeSettings(drRange)
			' Needs lCompId to be final, which is why the range/pin lookup above must run first.
			ExternalSetPinCompSeqSettings(drRange, lCompId)
			' Passes -1 as the range id, so when drRange is Nothing the graticule routine takes
			' its range from the selected tab's signature data instead of querying by id.
			DrawExternalGraticule(pPic, gGraphics, drRange, drPinExt, drCompExt, drSeqExt, iSystemNumber, -1)
			' Drawn after the graticule because DrawExternalGraticule starts by clearing the whole
			' surface.
			DrawExternalSignature(pPic, gGraphics, drRange)

		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	''' <summary>
	''' Clears the surface and draws a grid with axis labels for the external tester. Along the way
	''' it loads the range, pin, component and sequence records, and each of their external rows,
	''' and pushes their settings into g_External. It does nothing when g_External is Nothing, and
	''' draws the grid only when g_OptSignature(3) is "True".
	''' </summary>
	Public Sub DrawExternalGraticule(ByVal p As PictureBox, ByVal g As Graphics, ByVal drRange As DataRow, ByVal drPinExt As DataRow, ByVal drCompExt As DataRow, ByVal drSeqExt As DataRow, Optional ByVal ipSystemNumber As Integer = 0, Optional ByVal lRangeId As Long = -1)
		Dim bWave As Boolean
		' These start at the extreme Double values, so the label check further down can tell
		' whether GetWaveformLimits replaced both Y limits.
		Dim dY1 As Double = Double.MinValue, dY2 As Double = Double.MaxValue
		Dim dX1 As Double = Double.MinValue, dX2 As Double = Double.MaxValue

		Dim dtRange As DataTable = Nothing
		Dim dtPin As DataTable = Nothing, drPin As DataRow = Nothing
		Dim dtPinExt As DataTable = Nothing
		Dim dtComp As DataTable = Nothing, drComp As DataRow = Nothing
		Dim dtCompExt As DataTable = Nothing
		Dim dtSeq As DataTable = Nothing, drSeq As DataRow = Nothing
		Dim dtSeqExt As DataTable = Nothing
		Dim dWaveUnitYMin As Double
		Dim dWaveUnitYMax As Double
		Dim dWaveUnitXMin As Double
		Dim dWaveUnitXMax As Double
		Dim iXIncrements As Integer
		Dim i As Integer
		Dim j As Integer
		Dim iNumYDivisions As Integer
		Dim iXRotation As Integer
		Dim sWaveUnitXName As String = ""
		Dim sWaveUnitYName As String = ""
		Dim iSystemNumber As Integer

		''Font and String Variables
		Dim sStr As String
		Dim sTester As String

		''''''''''''''''''''''''''''''
		''External Care
		''''''''''''''''''''''''''''''
		Dim StructArray() As StructSig = Nothing

		'-----------------------------------------------------------
		'---Initializes the properties
		dtRange = Nothing
		dtPin = Nothing
		dtComp = Nothing
		dtSeq = Nothing
		dtPinExt = Nothing
		dtCompExt = Nothing
		dtSeqExt = Nothing
		drPin = Nothing
		drComp = Nothing
		drSeq = Nothing

		Try
			If Not g_External Is Nothing Then
				'---Sets default value
				Try
					' Wrapped in its own Try so that a failed clear does not stop the grid from
					' being drawn.
					g.Clear(m_SigBackColor)
				Catch
				End Try

				' Starts from the caller's system number; it is replaced whenever a range row
				' supplies a Tester.
				iSystemNumber = ipSystemNumber
				'----Set the signature color
				m_PenGraticule.Color = Color.FromArgb(ConvertToInteger(g_OptColor(3)))

				''From Sizing to Finding HCenter and VCenter, the relative center of the grid
				m_GraticuleWidth = ConvertToInteger(p.Width * 0.65)
				' Example: p.Width 400 gives a width of 260, a height of about 172, a Y offset of
				' about 31, m_VCenter of about 117, m_HCenter 200 and an X offset of 70, which
				' centres the grid horizontally.
				m_GraticuleHeight = ConvertToInteger(m_GraticuleWidth * Ratio)
				Dim iGraticuleYOffset As Integer = ConvertToInteger(m_GraticuleHeight * 0.18)
				m_VCenter = ConvertToInteger(iGraticuleYOffset + (m_GraticuleHeight / 2))
				m_HCenter = ConvertToInteger(p.Width / 2)

				Dim iGraticuleXOffset As Integer = m_HCenter - ConvertToInteger(m_GraticuleWidth / 2)

				''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				If g_OptSignature(3) = "True" Then

					'-------------------------------------------------------------------------
					'---Get range record
					If drRange Is Nothing Then
						' A positive id is looked up directly; only an exact single-row match is
						' accepted, otherwise drRange stays Nothing.
						If lRangeId > 0 Then
							If dtRange Is Nothing Then
								dtRange = New DataTable
							Else
								dtRange.Clear()
							End If
							g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(lRangeId), dtRange)
							If dtRange IsNot Nothing Then
								If dtRange.Rows.Count = 1 Then
									'---Get the range record
									drRange = dtRange.Rows(0)
								End If
							End If
						Else
							' Tab 0 uses m_Signatures and tab 2 uses m_SigsTS; tabs 3 to 5 and any
							' other index leave StructArray Nothing, so no range is found that
							' way.
							Select Case TabControl.SelectedIndex
								Case 0
									StructArray = m_Signatures
								Case 2
									StructArray = m_SigsTS
								Case 3
								Case 4
								Case 5
							End Select
							If StructArray IsNot Nothing Then
								Dim iNumZeros As Integer = 1
								' The panel's trailing digits pick the signature set: a name of
								' four characters or fewer uses its last character, and a longer
								' one uses its last two. For example, "pic3" gives 3 and "pic12"
								' gives 12.
								If p.Name.Length > 4 Then iNumZeros = 2
								Dim iSet As Integer = ConvertToInteger(Strings.Right(p.Name, iNumZeros))
								' An index outside the array returns at once, leaving only the
								' cleared background.
								If iSet < LBound(StructArray) Or iSet > UBound(StructArray) Then Return ''Exit Sub
								If StructArray(iSet).dtSigData IsNot Nothing Then
									If StructArray(iSet).dtSigData.Rows.Count > 0 Then
										sTester = ConvertToString(StructArray(iSet).dtSigData.Rows(0)("Tester")).Trim
										iSystemNumber = GetSystemNumber(sTester)
										' The range is loaded only when the first signature row
										' names a tester that resolves to a positive system
										' number.
										If iSystemNumber > 0 Then

											If dtRange Is Nothing Then
												dtRange = New DataTable
											Else
												dtRange.Clear()
											End If
											g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(ConvertToLong(StructArray(iSet).dtSigData.Rows(0)("RangeId"))), dtRange)
											If dtRange IsNot Nothing Then
												If dtRange.Rows.Count = 1 Then
													'---Get the range record
													drRange = dtRange.Rows(0)
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If

					' However drRange was obtained, its Tester now sets iSystemNumber, and range
					' settings are pushed before the pin, component and sequence settings.
					If drRange IsNot Nothing Then
						sTester = ConvertToString(drRange("Tester")).Trim
						iSystemNumber = GetSystemNumber(sTester)

						ExternalSetRangeSettings(drRange)
					End If

					'-------------------------------------------------------------------------
					'---Get pin record
					If drPinExt Is Nothing Then
						' Each lookup in the chain pin → component → sequence needs the record
						' before it. If the caller passes drPinExt, drPin stays Nothing and the
						' component and sequence rows are not looked up from the database.
						If drRange IsNot Nothing Then
							If dtPin Is Nothing Then
								dtPin = New DataTable
							Else
								dtPin.Clear()
							End If

							g_Pin.ExecuteQuery("SELECT * FROM Pins Where PinId = " & ConvertToString(ConvertToLong(drRange("PinId"))), dtPin)
							If dtPin IsNot Nothing Then
								If dtPin.Rows.Count = 1 Then
									'---Get the pin record
									drPin = dtPin.Rows(0)
									' Pins flagged GetImage stop drawing here, after the
									' background has been cleared.
									If ConvertToBoolean(drPin("GetImage")) Then
										Return ''Exit Sub
									End If
									''''''''''''''''''''''''''''''
									''External Care
									''''''''''''''''''''''''''''''
									If dtPinExt Is Nothing Then
										dtPinExt = New DataTable
									Else
										dtPinExt.Clear()
									End If
									g_PinExternal.ExecuteQuery("SELECT * FROM PinExternals Where PinId = " & ConvertToString(ConvertToLong(drPin("PinId"))), dtPinExt)

									If dtPinExt IsNot Nothing Then
										' The external row is used only when exactly one matches;
										' zero or several leave drPinExt Nothing and skip the pin
										' settings.
										If dtPinExt.Rows.Count = 1 Then
											drPinExt = dtPinExt.Rows(0)
										End If
									End If
								End If
							End If
						End If
					End If
					If Not drPinExt Is Nothing Then
						ExternalSetPinSettings(drPinExt, iSystemNumber)
					End If

					'-------------------------------------------------------------------------
					'---Get component record
					If drCompExt Is Nothing Then
						If drPin IsNot Nothing Then
							If dtComp Is Nothing Then
								dtComp = New DataTable
							Else
								dtComp.Clear()
							End If

							g_Component.ExecuteQuery("SELECT * FROM Components Where CompNetId = " & ConvertToString(ConvertToLong(drPin("CompNetId"))), dtComp)
							If dtComp IsNot Nothing Then
								' As with the other lookups, a component is used only on an exact
								' single match.
								If dtComp.Rows.Count = 1 Then
									'---Get the component record
									drComp = dtComp.Rows(0)

									''''''''''''''''''''''''''''''
									''External Care
									''''''''''''''''''''''''''''''
									If dtCompExt Is Nothing Then
										dtCompExt = New DataTable
									Else
										dtCompExt.Clear()
									End If
									g_CompExternal.ExecuteQuery("SELECT * FROM ComponentExternals Where CompNetId = " & ConvertToString(ConvertToLong(drComp("CompNetId"))), dtCompExt)

									If dtCompExt IsNot Nothing Then
										If dtCompExt.Rows.Count = 1 Then
											drCompExt = dtCompExt.Rows(0)
										End If
									End If
								End If
							End If
						End If
					End If
					If Not drCompExt Is Nothing Then
						ExternalSetComponentSettings(drCompExt, iSystemNumber)
					End If
					'-------------------------------------------------------------------------
					'---Get sequence record
					If drSeqExt Is Nothing Then
						If drComp IsNot Nothing Then
							If dtSeq Is Nothing Then
								dtSeq = New DataTable
							Else
								dtSeq.Clear()
							End If
							g_Sequence.ExecuteQuery("SELECT * FROM Sequences Where SeqId = " & ConvertToString(ConvertToLong(drComp("SeqId"))), dtSeq)

							If dtSeq IsNot Nothing Then
								' The sequence id comes from the component row, so a missing
								' component also means no sequence settings.
								If dtSeq.Rows.Count = 1 Then
									'---Get the sequence record
									drSeq = dtSeq.Rows(0)

									''''''''''''''''''''''''''''''
									''External Care
									''''''''''''''''''''''''''''''
									If dtSeqExt Is Nothing Then
										dtSeqExt = New DataTable
									Else
										dtSeqExt.Clear()
									End If
									g_SeqExternal.ExecuteQuery("SELECT * FROM SequenceExternals Where SeqId = " & ConvertToString(ConvertToLong(drSeq("SeqId"))), dtSeqExt)

									If dtSeqExt IsNot Nothing Then
										If dtSeqExt.Rows.Count = 1 Then
											drSeqExt = dtSeqExt.Rows(0)
										End If
									End If
								End If
							End If
						End If
					End If
					If Not drSeqExt Is Nothing Then
						ExternalSetSequenceSettings(drSeqExt, iSystemNumber)
					End If

					'---Gets waveform limits
					g_External.GetWaveformLimits(iSystemNumber, dX1, dX2, dY1, dY2, iXRotation, i, bWave, iNumYDivisions, iXIncrements)
					' Returns the unit names and the min/max values printed as axis labels; these
					' are separate from the limits used to decide whether labels are drawn.
					g_External.GetWaveformUnits(iSystemNumber, sWaveUnitYName, sWaveUnitXName, dWaveUnitYMax, dWaveUnitYMin, dWaveUnitXMax, dWaveUnitXMin)
					' A zero count falls back to 10, which keeps the divisor in the loop below
					' nonzero.
					If iXIncrements = 0 Then iXIncrements = 10

					''Listing Out Vert.
					For i = 0 To iXIncrements
						' Draws iXIncrements + 1 vertical lines, counting both edges; with the
						' default of 10 and a width of 260 they fall 26 pixels apart.
						g.DrawLine(m_PenGraticule, iGraticuleXOffset + ConvertToInteger((i / iXIncrements) * m_GraticuleWidth), iGraticuleYOffset, iGraticuleXOffset + ConvertToInteger((i / iXIncrements) * m_GraticuleWidth), iGraticuleYOffset + m_GraticuleHeight)
					Next i

					''Listing Out Hori.
					If iNumYDivisions = 0 Then iNumYDivisions = 10
					' Same scheme for rows: iNumYDivisions + 1 horizontal lines from the top edge
					' to the bottom edge.
					For j = 0 To iNumYDivisions
						g.DrawLine(m_PenGraticule, iGraticuleXOffset, iGraticuleYOffset + ConvertToInteger((j / iNumYDivisions) * m_GraticuleHeight), iGraticuleXOffset + m_GraticuleWidth, iGraticuleYOffset + ConvertToInteger((j / iNumYDivisions) * m_GraticuleHeight))
					Next j

					' Labels are drawn only if GetWaveformLimits changed both Y limits away from
					' their starting extremes.
					If Not dY1 = Double.MinValue And Not dY2 = Double.MaxValue Then
						'' Draw Units at Correct Places
						Dim BaseNumberWidth As Integer = ConvertToInteger(p.ClientRectangle.Height / 25)
						' Font size is the client height divided by 25, kept between 1 and 20; for
						' example, a height of 300 gives 12.
						If BaseNumberWidth > 20 Then BaseNumberWidth = 20
						If BaseNumberWidth < 1 Then BaseNumberWidth = 1

						Dim fontText As New Font("Arial", BaseNumberWidth)
						Dim numberLoc As New PointF(0, 0)

						Dim brTxt As New SolidBrush(m_PenGraticule.Color)
						sStr = DoubleToString(dWaveUnitYMax) & " " & sWaveUnitYName
						' Y labels are right-aligned just left of the grid, with 10% of the text
						' width as a gap.
						numberLoc.X = iGraticuleXOffset - CInt(g.MeasureString(sStr, fontText).Width * 1.1)
						numberLoc.Y = iGraticuleYOffset - ConvertToInteger(fontText.Height / 2)
						g.DrawString(sStr, fontText, brTxt, numberLoc)

						' The middle label is (max + min) / 2; for example, max 10 and min −2
						' gives 4.
						sStr = DoubleToString((dWaveUnitYMax + dWaveUnitYMin) / 2) & " " & sWaveUnitYName
						numberLoc.X = iGraticuleXOffset - CInt(g.MeasureString(sStr, fontText).Width * 1.1)
						numberLoc.Y = iGraticuleYOffset + ConvertToInteger(m_GraticuleHeight / 2) - ConvertToInteger(fontText.Height / 2)
						g.DrawString(sStr, fontText, brTxt, numberLoc)

						sStr = DoubleToString(dWaveUnitYMin) & " " & sWaveUnitYName
						numberLoc.X = iGraticuleXOffset - CInt(g.MeasureString(sStr, fontText).Width * 1.1)
						' The bottom label is raised a full font height so that it stays inside
						' the grid's vertical span.
						numberLoc.Y = iGraticuleYOffset + m_GraticuleHeight - ConvertToInteger(fontText.Height)
						g.DrawString(sStr, fontText, brTxt, numberLoc)

						sStr = dWaveUnitXMin.ToString & " " & sWaveUnitXName
						' X labels are centred on the left and right grid edges and placed 2
						' pixels below the bottom edge (m_VCenter plus half the height).
						numberLoc.X = iGraticuleXOffset - CInt(g.MeasureString(sStr, fontText).Width / 2 * 1.1)
						numberLoc.Y = CInt(m_VCenter + (m_GraticuleHeight / 2) + 2)
						g.DrawString(sStr, fontText, brTxt, numberLoc)

						sStr = dWaveUnitXMax.ToString & " " & sWaveUnitXName
						brTxt.Color = m_PenGraticule.Color
						numberLoc.X = iGraticuleXOffset + m_GraticuleWidth - CInt(g.MeasureString(sStr, fontText).Width / 2 * 1.1)
						numberLoc.Y = CInt(m_VCenter + (m_GraticuleHeight / 2) + 2)
						g.DrawString(sStr, fontText, brTxt, numberLoc)
						brTxt.Dispose()
						fontText.Dispose()
					End If
				End If

			End If

			' Every table that was filled is cleared and disposed. Rows the caller passed in are
			' left untouched, because only local references were reassigned.
			If Not dtRange Is Nothing Then
				dtRange.Clear()
				dtRange.Dispose()
				dtRange = Nothing
			End If
			If Not dtPin Is Nothing Then
				dtPin.Clear()
				dtPin.Dispose()
				dtPin = Nothing
			End If
			If Not dtPinExt Is Nothing Then
				dtPinExt.Clear()
				dtPinExt.Dispose()
				dtPinExt = Nothing
			End If


			If Not dtComp Is Nothing Then
				dtComp.Clear()
				dtComp.Dispose()
				dtComp = Nothing
			End If

			If Not dtCompExt Is Nothing Then
				dtCompExt.Clear()
				dtCompExt.Dispose()
				dtCompExt = Nothing
			End If

			If Not dtSeq Is Nothing Then
				dtSeq.Clear()
				dtSeq.Dispose()
				dtSeq = Nothing
			End If
			If Not dtSeqExt Is Nothing Then
				dtSeqExt.Clear()
				dtSeqExt.Dispose()
				dtSeqExt = Nothing
			End If
		Catch ex As Exception
			' Any failure is shown to the user; the drawing keeps whatever had been drawn before
			' the exception.
			DisplayException(ex)
		End Try
	End Sub

End Class
