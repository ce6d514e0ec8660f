Imports VB = Microsoft.VisualBasic


Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Pin Comparisons"

	''' <summary>
	''' Compares every range signature of one pin, restricted to the given CompNetId, in scan
	''' lScanId with the signature of the same RangeId in scan lCompNetScanId. The first pass only
	''' finds the pin's worst P score. The second pass repeats each comparison, decides pass or fail
	''' and writes each record together with that pin-wide worst value.
	''' </summary>
	Private Function DoCompNetPinComparison(ByVal drPin As DataRow, ByVal lCompNetId As Long, ByVal lCompNetScanId As Long, ByVal lScanId As Long) As Double

		Dim rsPins As DataTable
		Dim drRange As DataRow
		Dim rsRanges As DataTable
		Dim rsTest As DataTable
		Dim drTest As DataRow
		Dim drComp As DataRow
		Dim drRef As DataRow
		' nWithinN and nWithinP are the two deviation scores filled ByRef by CompareImage or
		' CompareSignature. Only nWithinN decides pass or fail; nWithinP feeds the pin-wide value.
		Dim nWithinN As Integer
		Dim nWithinP As Integer
		Dim dPercent As Double
		Dim lSigId As Long
		Dim lCompSigId As Long
		Dim lCompSigIdP As Long
		Dim nDac As Integer
		Dim dGain As Double
		Dim bPass As Boolean
		Dim nComplexity As Integer
		Dim nComplexityP As Integer
		Dim nScan As Integer
		Dim sReadMessage As String

		' Start values sit below any real or sentinel score, so the first comparison in the first
		' pass always sets the maxima.
		nComplexity = -9999
		nScan = -99999

		' Gives one row per range signature of this pin in the scan under test. Each row carries
		' the curves, the picture, the tolerance and the GetImage flag that chooses how the range
		' is compared.
		sReadMessage = "SELECT Horizontal, Vertical, Picture, GetImage, SigId, Signatures.RangeId, CompareMinSigId, CompareMaxSigId, Tolerance " & _
		 "FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
		 "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
		 "Pins.CompNetId = " & ConvertToString(lCompNetId) & " AND " & _
		 "Pins.PinId = " & ConvertToString(drPin("PinId"))

		rsPins = New DataTable
		g_Signature.ExecuteQuery(sReadMessage, rsPins)

		If rsPins Is Nothing = False Then

			' The per-range results of this pass are not kept; only the running maxima in nScan
			' and nComplexity survive into the second pass.
			For Each drComp In rsPins.Rows
				' The reference is matched by RangeId within the comparison scan, and only its
				' first row is used.
				sReadMessage = "SELECT Horizontal, Vertical, Picture, SigId FROM Signatures " & _
					 "WHERE ScanId = " & ConvertToString(lCompNetScanId) & " AND " & _
					 "RangeId = " & ConvertToString(drComp("RangeId"))
				rsRanges = New DataTable
				g_Signature.ExecuteQuery(sReadMessage, rsRanges)

				If rsRanges Is Nothing = False Then

					If rsRanges.Rows.Count > 0 Then

						drRef = rsRanges.Rows(0)

						' Image ranges are compared picture to picture using the range's own
						' settings row. All other ranges compare only the Horizontal curves within
						' the signature's Tolerance.
						If ConvertToBoolean(drComp("GetImage")) = True Then

							sReadMessage = "SELECT * FROM Ranges " & _
								"WHERE RangeId = " & ConvertToString(drComp("RangeId"))
							rsTest = New DataTable
							g_Range.ExecuteQuery(sReadMessage, rsTest)

							If rsTest.Rows.Count > 0 Then

								drTest = rsTest.Rows(0)
								' CompareImage returns its two scores through dPercent and dGain,
								' which become the N and P scores.
								CompareImage(ConvertToByteArray(drComp("Picture")), ConvertToByteArray(drRef("Picture")), drTest, dPercent, dGain)
								nWithinN = ConvertToInteger(dPercent)

								nWithinP = ConvertToInteger(dGain)
								lCompSigId = ConvertToLong(drRef("SigId"))
								lCompSigIdP = 0

							Else

								' 3000/30000 is the sentinel for "no comparison possible". It is
								' above the pass threshold of 0, and the check before the record
								' update recognises it when no reference SigId was found.
								nWithinN = 3000
								nWithinP = 30000

							End If

							rsTest.Clear()
							rsTest.Dispose()
							rsTest = Nothing

						Else

							Call CompareSignature(ConvertToByteArray(drComp("Horizontal")), ConvertToByteArray(drRef("Horizontal")), ConvertToInteger(drComp("Tolerance")), nWithinN, nWithinP)
							lCompSigId = ConvertToLong(drRef("SigId"))
							lCompSigIdP = 0

						End If

					Else

						' A range missing from the comparison scan also gets the sentinel, so the
						' pin-wide value becomes at least 30000.
						nWithinN = 3000
						nWithinP = 30000

					End If

					' Keeps the worst P over all ranges; for example, range P scores of 120, 45
					' and 30000 leave nScan at 30000.
					If nWithinP > nScan Then
						nScan = nWithinP
					End If

					If nWithinN > nComplexity Then
						nComplexity = nWithinN
					End If

					rsRanges.Clear()
					rsRanges.Dispose()
					rsRanges = Nothing

				End If

			Next drComp

			' Second pass: the same lookups and comparisons are run again, because the first pass
			' kept no per-range results. This time each signature record is written.
			For Each drTest In rsPins.Rows
				sReadMessage = "SELECT Horizontal, Vertical, Picture, SigId FROM Signatures " & _
				"WHERE ScanId = " & ConvertToString(lCompNetScanId) & " AND " & _
				"RangeId = " & ConvertToString(drTest("RangeId"))
				rsRanges = New DataTable
				g_Signature.ExecuteQuery(sReadMessage, rsRanges)

				If rsRanges Is Nothing = False Then

					If rsRanges.Rows.Count > 0 Then

						drRef = rsRanges.Rows(0)

						If ConvertToBoolean(drTest("GetImage")) = True Then

							sReadMessage = "SELECT * FROM Ranges " & _
							"WHERE RangeId = " & ConvertToString(drTest("RangeId"))
							rsTest = New DataTable
							g_Range.ExecuteQuery(sReadMessage, rsTest)

							If rsTest.Rows.Count > 0 Then

								drComp = rsTest.Rows(0)
								CompareImage(ConvertToByteArray(drTest("Picture")), ConvertToByteArray(drRef("Picture")), drComp, dPercent, dGain)
								nWithinN = ConvertToInteger(dPercent)

								nWithinP = ConvertToInteger(dGain)
								lCompSigId = ConvertToLong(drRef("SigId"))
								lCompSigIdP = 0

								' Only a deviation of 0 or less passes; any positive N score fails
								' the range.
								If nWithinN <= 0 Then
									bPass = True
								Else
									bPass = False
								End If

							Else

								' No range settings row means no image comparison, so the
								' signature is failed with the sentinel scores and no matched
								' reference.
								bPass = False
								nWithinN = 3000
								nWithinP = 30000
								lCompSigId = 0
								lCompSigIdP = 0

							End If

							rsTest.Clear()
							rsTest.Dispose()
							rsTest = Nothing

						Else

							Call CompareSignature(ConvertToByteArray(drTest("Horizontal")), ConvertToByteArray(drRef("Horizontal")), ConvertToInteger(drTest("Tolerance")), nWithinN, nWithinP)
							lCompSigId = ConvertToLong(drRef("SigId"))
							lCompSigIdP = 0
							If nWithinN <= 0 Then
								bPass = True
							Else
								bPass = False
							End If

						End If

					Else

						bPass = False
						nWithinN = 3000
						nWithinP = 30000
						lCompSigId = 0
						lCompSigIdP = 0

					End If

				Else

					bPass = False
					nWithinN = 3000
					nWithinP = 30000
					lCompSigId = 0
					lCompSigIdP = 0

				End If

				' Refines the sentinel only when no reference was matched, by inspecting the
				' tested signature itself. An open vertical curve gives 3001/30001, and an
				' all-zero signature gives 3100/31000; the zeros check runs second, so it
				' overrides. nScan is raised only if it is already at sentinel level. For example,
				' 30000 becomes 30001 when open, or 31001 when also all zeros.
				If nWithinN >= 3000 And nWithinP >= 30000 And lCompSigId = 0 Then
					If IsVerticalOpen(ConvertToByteArray(drTest("Vertical"))) = True Then
						nWithinN = 3001
						nWithinP = 30001
						If nScan >= 30000 Then
							nScan += 1
						End If
					End If
					If IsSignatureZeros(ConvertToByteArray(drTest("Horizontal")), ConvertToByteArray(drTest("Vertical"))) = True Then
						nWithinN = 3100
						nWithinP = 31000
						If nScan >= 30000 Then
							nScan += 1000
						End If
					End If
				End If

				' Stores the scores, the pass flag and the matched reference SigId. lCompSigIdP is
				' always 0 here, and nScan is the worst P of the whole pin.
				Call UpdateSignatureRecord(ConvertToLong(drTest("SigId")), nWithinN, nWithinP, bPass, lCompSigId, lCompSigIdP, nScan)

				rsRanges.Clear()
				rsRanges.Dispose()
				rsRanges = Nothing

			Next drTest

			rsPins.Clear()
			rsPins.Dispose()
			rsPins = Nothing

		End If

	End Function

	''' <summary>
	''' Finds, among the stored scans in m_dtStoredScan, the one whose references best fit this pin.
	''' It then compares every range signature of the pin against that scan and writes the results.
	''' Image pins and curve pins follow separate branches, each with a search loop, a summary pass
	''' and a write pass.
	''' </summary>
	Private Function DoPinPinComparison(ByVal drSeq As DataRow, ByVal drComp As DataRow, ByVal drPin As DataRow, ByVal lScanId As Long) As Double

		Dim drPinTemp As DataRow = Nothing
		Dim drCompTemp As DataRow = Nothing
		Dim rsPins As DataTable
		Dim drRange As DataRow
		Dim rsRanges As DataTable
		Dim rsTest As DataTable
		Dim drTest As DataRow
		Dim drRef As DataRow
		Dim nWithinN As Integer
		Dim nWithinP As Integer
		Dim dPercent As Double
		Dim lSigId As Long
		Dim lCompSigIdP As Long
		Dim nDac As Integer
		Dim dGain As Double
		Dim bPass As Boolean
		Dim nComplexity As Integer
		Dim nComplexityP As Integer
		Dim nStoredP As Integer
		Dim nScan As Integer
		Dim lCompScanId As Long
		Dim sReadMessage As String
		Dim drTestTemp As DataRow

		g_Dorrovel.SetStatusMessage("Comparing (Pin Depth) " & ConvertToString(drComp("Name")) & " Pin: " & ConvertToString(drPin("Name")), False)

		' A candidate must score at or below these sentinels to be chosen. If none is chosen,
		' lCompScanId stays 0 and the later lookups use ScanId 0.
		nScan = 3000
		nComplexityP = 30000
		lCompScanId = 0

		If ConvertToBoolean(drPin("GetImage")) = True Then

			If m_dtStoredScan Is Nothing = False Then

				' For each candidate scan, the pin's signatures are fetched again with the same
				' query, and each is compared with the candidate's signature of the same RangeId.
				For Each drCompTemp In m_dtStoredScan.Rows

					sReadMessage = "SELECT Picture, SigId, Signatures.RangeId, Tolerance FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
						 "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
						 "Pins.PinId = " & ConvertToString(drPin("PinId"))

					rsPins = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsPins)

					' These hold the candidate's best (lowest) N score and the P score of the
					' range that gave it.
					nComplexity = 3000
					nStoredP = 30000

					If rsPins Is Nothing = False Then

						For Each drTestTemp In rsPins.Rows
							sReadMessage = "SELECT Picture, SigId FROM Signatures " & _
								"WHERE ScanId = " & ConvertToString(drCompTemp("CompScanId")) & " AND " & _
								"RangeId = " & ConvertToString(drTestTemp("RangeId"))
							rsRanges = New DataTable
							g_Signature.ExecuteQuery(sReadMessage, rsRanges)

							If rsRanges Is Nothing = False Then

								If rsRanges.Rows.Count > 0 Then

									drRef = rsRanges.Rows(0)

									sReadMessage = "SELECT * FROM Ranges " & _
										"WHERE RangeId = " & ConvertToString(drTestTemp("RangeId"))
									rsTest = New DataTable
									g_Range.ExecuteQuery(sReadMessage, rsTest)

									If rsTest Is Nothing = False Then

										If rsTest.Rows.Count > 0 Then

											drTest = rsTest.Rows(0)
											CompareImage(ConvertToByteArray(drTestTemp("Picture")), ConvertToByteArray(drRef("Picture")), drTest, dPercent, dGain)
											nWithinN = ConvertToInteger(dPercent)
											nWithinP = ConvertToInteger(dGain)

											' Keeps the lowest N over the ranges; for example,
											' ranges scoring N 5 then 2 leave nComplexity 2, with
											' nStoredP set to that second range's P.
											If nWithinN < nComplexity Then
												nComplexity = nWithinN
												nStoredP = nWithinP
											End If

										Else
											' A missing settings row or reference puts this
											' candidate back at the 3000/30000 sentinel.
											nComplexity = 3000
											nStoredP = 30000
										End If

										rsTest.Clear()
										rsTest.Dispose()
										rsTest = Nothing

									Else

										nComplexity = 3000
										nStoredP = 30000

									End If

								Else

									nComplexity = 3000
									nStoredP = 30000

								End If

							Else

								nComplexity = 3000
								nStoredP = 30000

							End If

						Next drTestTemp

						rsPins.Clear()
						rsPins.Dispose()
						rsPins = Nothing

					End If

					' Uses <=, so a later candidate with an equal score replaces an earlier one.
					' For example, candidates scoring 40 then 12 leave nScan 12 and select the
					' second scan. Int truncates CompScanId before conversion.
					If nComplexity <= nScan Then
						nScan = nComplexity
						lCompScanId = ConvertToLong(Int(drCompTemp("CompScanId")))
					End If
				Next drCompTemp

			End If

			' From here on, nScan and nComplexityP describe only the chosen scan. They start below
			' any score so that the next pass can take the worst P.
			nScan = -9999
			nComplexityP = -99999

			sReadMessage = "SELECT Picture, SigId, Signatures.RangeId, Tolerance FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
				"WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
				"Pins.PinId = " & ConvertToString(drPin("PinId"))

			rsPins = New DataTable
			g_Signature.ExecuteQuery(sReadMessage, rsPins)

			If rsPins Is Nothing = False Then

				' Summary pass over the chosen scan: nComplexityP ends as the highest P among the
				' ranges, and nScan ends as the N of that same range.
				For Each drTestTemp In rsPins.Rows
					sReadMessage = "SELECT Picture, SigId FROM Signatures " & _
						"WHERE ScanId = " & ConvertToString(lCompScanId) & " AND " & _
						"RangeId = " & ConvertToString(drTestTemp("RangeId"))
					rsRanges = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsRanges)

					If rsRanges Is Nothing = False Then

						If rsRanges.Rows.Count > 0 Then

							drRef = rsRanges.Rows(0)

							sReadMessage = "SELECT * FROM Ranges " & _
							"WHERE RangeId = " & ConvertToString(drTestTemp("RangeId"))
							rsTest = New DataTable
							g_Range.ExecuteQuery(sReadMessage, rsTest)

							If rsTest.Rows.Count > 0 Then

								drTest = rsTest.Rows(0)
								CompareImage(ConvertToByteArray(drTestTemp("Picture")), ConvertToByteArray(drRef("Picture")), drTest, dPercent, dGain)
								nWithinN = ConvertToInteger(dPercent)
								nWithinP = ConvertToInteger(dGain)
								lSigId = ConvertToLong(drRef("SigId"))
								lCompSigIdP = 0

							Else

								bPass = False
								nWithinN = 3000
								nWithinP = 30000
								lSigId = 0
								lCompSigIdP = 0

							End If

							rsTest.Clear()
							rsTest.Dispose()
							rsTest = Nothing

						Else

							bPass = False
							nWithinN = 3000
							nWithinP = 30000
							lSigId = 0
							lCompSigIdP = 0

						End If

						' For example, P scores of 50, 200 and 30000 leave nComplexityP at 30000
						' and nScan at the N of the 30000 range.
						If nWithinP > nComplexityP Then
							nScan = nWithinN
							nComplexityP = nWithinP
						End If

						rsRanges.Clear()
						rsRanges.Dispose()
						rsRanges = Nothing

					Else

						bPass = False
						nWithinN = 3000
						nWithinP = 30000
						lSigId = 0
						lCompSigIdP = 0

						If nWithinN > nScan Then
							nScan = nWithinN
							nComplexityP = nWithinP
						End If

					End If

				Next drTestTemp

				' Write pass: the comparisons against the chosen scan are repeated, and each
				' signature record is updated.
				For Each drTestTemp In rsPins.Rows
					sReadMessage = "SELECT Picture, SigId FROM Signatures " & _
						"WHERE ScanId = " & ConvertToString(lCompScanId) & " AND " & _
						"RangeId = " & ConvertToString(drTestTemp("RangeId"))
					rsRanges = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsRanges)

					If rsRanges Is Nothing = False Then

						If rsRanges.Rows.Count > 0 Then

							drRef = rsRanges.Rows(0)

							sReadMessage = "SELECT * FROM Ranges " & _
							"WHERE RangeId = " & ConvertToString(drTestTemp("RangeId"))
							rsTest = New DataTable
							g_Range.ExecuteQuery(sReadMessage, rsTest)

							If rsTest.Rows.Count > 0 Then

								drTest = rsTest.Rows(0)

								CompareImage(ConvertToByteArray(drTestTemp("Picture")), ConvertToByteArray(drRef("Picture")), drTest, dPercent, dGain)

								nWithinN = ConvertToInteger(dPercent)
								nWithinP = ConvertToInteger(dGain)
								lSigId = ConvertToLong(drRef("SigId"))
								lCompSigIdP = 0

								' As elsewhere, a range passes only when its N score is 0 or less.
								If nWithinN <= 0 Then
									bPass = True
								Else
									bPass = False
								End If

							Else

								bPass = False
								nWithinN = 3000
								nWithinP = 30000
								lSigId = 0
								lCompSigIdP = 0

							End If

							rsTest.Clear()
							rsTest.Dispose()
							rsTest = Nothing

						Else

							bPass = False
							nWithinN = 3000
							nWithinP = 30000
							lSigId = 0
							lCompSigIdP = 0

						End If

						' The last argument is the pin-wide worst P from the summary pass, so it
						' is the same for every range of this pin.
						Call UpdateSignatureRecord(ConvertToLong(drTestTemp("SigId")), nWithinN, nWithinP, bPass, lSigId, lCompSigIdP, nComplexityP)


						rsRanges.Clear()
						rsRanges.Dispose()
						rsRanges = Nothing

					Else

						bPass = False
						nWithinN = 3000
						nWithinP = 30000
						lSigId = 0
						lCompSigIdP = 0

						' With no reference table, the signature is still written as failed with
						' sentinel scores, so every range of the pin is recorded.
						Call UpdateSignatureRecord(ConvertToLong(drTestTemp("SigId")), nWithinN, nWithinP, bPass, lSigId, lCompSigIdP, nComplexityP)

					End If

				Next drTestTemp

				rsPins.Clear()
				rsPins.Dispose()
				rsPins = Nothing

			End If

		Else

			' Curve branch: the same candidate search as above, but comparing Horizontal curves
			' with each signature's Tolerance.
			If m_dtStoredScan Is Nothing = False Then

				For Each drCompTemp In m_dtStoredScan.Rows

					sReadMessage = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
					 "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
					 "Pins.PinId = " & ConvertToString(drPin("PinId"))

					rsPins = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsPins)

					' These hold the candidate's best (lowest) P score and the N score of the
					' range that gave it.
					nComplexity = 3000
					nStoredP = 30000

					If rsPins Is Nothing = False Then

						For Each drTestTemp In rsPins.Rows
							sReadMessage = "SELECT Horizontal, Vertical, SigId FROM Signatures " & _
								"WHERE ScanId = " & ConvertToString(drCompTemp("CompScanId")) & " AND " & _
								"RangeId = " & ConvertToString(drTestTemp("RangeId"))
							rsRanges = New DataTable
							g_Signature.ExecuteQuery(sReadMessage, rsRanges)

							If rsRanges.Rows.Count > 0 Then

								drRef = rsRanges.Rows(0)

								Call CompareSignature(ConvertToByteArray(drTestTemp("Horizontal")), ConvertToByteArray(drRef("Horizontal")), _
									ConvertToInteger(drTestTemp("Tolerance")), nWithinN, nWithinP)

								' Keeps the range with the lowest P; for example, P scores of 90
								' then 15 leave nStoredP 15 and nComplexity equal to that range's
								' N.
								If nWithinP < nStoredP Then
									nComplexity = nWithinN
									nStoredP = nWithinP
								End If

							Else

								nComplexity = 3000
								nStoredP = 30000

							End If
						Next drTestTemp

					End If

					If nStoredP <= nComplexityP Then
						nScan = nComplexity
						nComplexityP = nStoredP
						lCompScanId = ConvertToLong(Int(drCompTemp("CompScanId")))
					End If
				Next drCompTemp

			End If

			' In this branch the summary pass tracks the best (lowest) N and P over the ranges,
			' starting from the sentinels. For example, N scores of 4 and 0 leave nScan at 0.
			nScan = 3000
			nComplexityP = 30000

			sReadMessage = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
			"WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
			"Pins.PinId = " & ConvertToString(drPin("PinId"))

			rsPins = New DataTable
			g_Signature.ExecuteQuery(sReadMessage, rsPins)

			If rsPins Is Nothing = False Then

				For Each drTestTemp In rsPins.Rows
					sReadMessage = "SELECT Horizontal, Vertical, SigId FROM Signatures " & _
					"WHERE ScanId = " & ConvertToString(lCompScanId) & " AND " & _
					"RangeId = " & ConvertToString(drTestTemp("RangeId"))
					rsRanges = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsRanges)

					If rsRanges Is Nothing = False Then

						If rsRanges.Rows.Count > 0 Then

							drRef = rsRanges.Rows(0)

							CompareSignature(ConvertToByteArray(drTestTemp("Horizontal")), ConvertToByteArray(drRef("Horizontal")), _
								ConvertToInteger(drTestTemp("Tolerance")), nWithinN, nWithinP)

							lSigId = ConvertToLong(drRef("SigId"))
							lCompSigIdP = 0

						Else

							bPass = False
							nWithinN = 3000
							nWithinP = 30000
							lSigId = 0
							lCompSigIdP = 0

						End If

						' nComplexityP and nScan are lowered independently, so they may come from
						' different ranges.
						If nWithinP < nComplexityP Then
							nComplexityP = nWithinP
						End If

						If nWithinN < nScan Then
							nScan = nWithinN
						End If


						rsRanges.Clear()
						rsRanges.Dispose()
						rsRanges = Nothing

					Else

						' A missing reference table counts as a sentinel result, which cannot
						' lower values that start at the sentinel.
						bPass = False
						nWithinN = 3000
						nWithinP = 30000
						lSigId = 0
						lCompSigIdP = 0

						If nWithinP < nComplexityP Then
							nComplexityP = nWithinP
						End If

						If nWithinN < nScan Then
							nScan = nWithinN
						End If

					End If

				Next drTestTemp

				' Write pass for curve pins: each comparison against the chosen scan is repeated,
				' then pass or fail is decided and the record is written.
				For Each drTestTemp In rsPins.Rows
					sReadMessage = "SELECT Horizontal, Vertical, SigId FROM Signatures " & _
					"WHERE ScanId = " & ConvertToString(lCompScanId) & " AND " & _
					"RangeId = " & ConvertToString(drTestTemp("RangeId"))
					rsRanges = New DataTable
					g_Signature.ExecuteQuery(sReadMessage, rsRanges)

					If rsRanges Is Nothing = False Then

						If rsRanges.Rows.Count > 0 Then

							drRef = rsRanges.Rows(0)

							Call CompareSignature(ConvertToByteArray(drTestTemp("Horizontal")), ConvertToByteArray(drRef("Horizontal")), _
								ConvertToInteger(drTestTemp("Tolerance")), nWithinN, nWithinP)

							lSigId = ConvertToLong(drRef("SigId"))
							lCompSigIdP = 0

							If nWithinN <= 0 Then
								bPass = True
							Else
								bPass = False
							End If

						Else

							bPass = False
							nWithinN = 3000
							nWithinP = 30000
							lSigId = 0
							lCompSigIdP = 0

						End If

						' Same refinement as in DoCompNetPinComparison: only an unmatched sentinel
						' result is re-examined for an open vertical curve (3001/30001) or an
						' all-zero signature (3100/31000). nComplexityP is raised only when it is
						' already at 30000 or more.
						If nWithinN >= 3000 And nWithinP >= 30000 And lSigId = 0 Then
							If IsVerticalOpen(ConvertToByteArray(drTestTemp("Vertical"))) = True Then
								nWithinN = 3001
								nWithinP = 30001
								If nComplexityP >= 30000 Then
									nComplexityP += 1
								End If
							End If
							If IsSignatureZeros(ConvertToByteArray(drTestTemp("Horizontal")), ConvertToByteArray(drTestTemp("Vertical"))) = True Then
								nWithinN = 3100
								nWithinP = 31000
								If nComplexityP >= 30000 Then
									nComplexityP += 1000
								End If
							End If
						End If

						' Passes the pin-wide nComplexityP as the last value, so the refinements
						' above can change what later ranges of the same pin record.
						Call UpdateSignatureRecord(ConvertToLong(drTestTemp("SigId")), nWithinN, nWithinP, bPass, lSigId, lCompSigIdP, nComplexityP)

						rsRanges.Clear()
						rsRanges.Dispose()
						rsRanges = Nothing

					Else

						' With no reference table, the signature starts from the sentinel, still
						' goes through the open and zeros refinement, and is written as failed.
						bPass = False
						nWithinN = 3000
						nWithinP = 30000
						lSigId = 0
						lCompSigIdP = 0

						If nWithinN >= 3000 And nWithinP >= 30000 And lSigId = 0 Then
							If IsVerticalOpen(ConvertToByteArray(drTestTemp("Vertical"))) = True Then
								nWithinN = 3001
								nWithinP = 30001
								If nComplexityP >= 30000 Then
									nComplexityP += 1
								End If
							End If
							If IsSignatureZeros(ConvertToByteArray(drTestTemp("Horizontal")), ConvertToByteArray(drTestTemp("Vertical"))) = True Then
								nWithinN = 3100
								nWithinP = 31000
								If nComplexityP >= 30000 Then
									nComplexityP += 1000
								End If
							End If
						End If

						Call UpdateSignatureRecord(ConvertToLong(drTestTemp("SigId")), nWithinN, nWithinP, bPass, lSigId, lCompSigIdP, nComplexityP)

					End If

				Next drTestTemp

				' The pin's result table is released only after both passes have used its rows.
				rsPins.Clear()
				rsPins.Dispose()
				rsPins = Nothing

			End If

		End If


	End Function

#End Region

End Class	'FormSignature
