Imports System.IO
Imports System.IO.Ports
Imports System.Math
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form


#Region "Use Mutiple Signatures for Compare"

    ''' <summary>
    ''' Returns the rolled-up deviation of scan lScanId for one component or net. For each stored
    ''' scan it takes the worst deviation over all current pin signatures, keeps the stored scan
    ''' with the lowest such worst value, compares every selected pin against it, and lets
    ''' UpdateScanFromSignatures compute the result.
    ''' </summary>
    Private Function DoCompNetComparison(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Try

            Dim drCompNet As DataRow = Nothing
            Dim drScanParent As DataRow = Nothing
            ' The parent sequence row supplies Type and Side, which decide further down which pins
            ' are compared.
            g_Sequence.GetCurrentDataRow(drScanParent)

            g_Component.GetDataRow(lCompNetId.ToString, drCompNet)

            ' iDeviation is both the running best and the acceptance limit, so a stored scan is
            ' chosen only if its worst pin deviation is 3000 or less.
            Dim iDev As Integer = 3000
            Dim iArea As Integer = 30000
            Dim iDeviation As Integer = 3000

            ' Stays 0 when no stored scan meets the limit, and is then passed to
            ' DoCompNetPinComparison as it is.
            Dim iCurCompScanId As Long = 0
            Dim iCurDeviation As Integer = 30000

            Dim tempDev As Integer
            Dim tempArea As Integer

            ' An unknown component or net gives 0.0 without touching the database.
            If drCompNet Is Nothing Then
                Return 0.0
            End If

            g_Dorrovel.SetStatusMessage("Getting Signatures (Component/Net Depth) " & ConvertToString(drCompNet.Item("Name")), False)

            'Get Signatures
            Dim strSQL As String = "SELECT Horizontal, Vertical, Picture, GetImage, SigId, Signatures.RangeId, Tolerance " & _
                                    "FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
                                            "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " & _
                                    "WHERE Signatures.ScanId = " & lScanId.ToString & " AND Pins.CompNetId = " & ConvertToString(lCompNetId)


            Dim dtCurrentPinSignatures As New DataTable
            g_Signature.ExecuteQuery(strSQL, dtCurrentPinSignatures)

            Dim dtStoredScanSig As DataTable = Me.m_dtStoredScanSig
            If Me.m_dtStoredScan IsNot Nothing Then
                For Each drStoredSig As DataRow In Me.m_dtStoredScan.Rows
                    g_Dorrovel.SetStatusMessage("Comparing (Component/Net Depth) " & ConvertToString(drCompNet.Item("Name")), False)

                    ' Reset for every stored scan; -999 lies below any real result, so the first
                    ' comparison always replaces it.
                    iDev = -999
                    iArea = 0
                    If dtCurrentPinSignatures IsNot Nothing Then

                        For Each drCurrentPinSig As DataRow In dtCurrentPinSignatures.Rows
                            Dim bPinMatchFound As Boolean = False


                            If dtStoredScanSig IsNot Nothing Then
                                If dtStoredScanSig.Rows.Count > 0 Then
                                    For Each drPinSig As DataRow In dtStoredScanSig.Rows
                                        ' Both keys are compared as strings, so a current pin
                                        ' signature pairs only with the stored signature of the
                                        ' same range inside the same stored scan.
                                        If ConvertToString(drPinSig.Item("RangeId")) = ConvertToString(drCurrentPinSig.Item("RangeId")) And _
                                           ConvertToString(drPinSig.Item("CompScanId")) = ConvertToString(drStoredSig.Item("CompScanId")) Then
                                            bPinMatchFound = True

                                            ' GetImage ranges are scored by image matching against
                                            ' the range's ROI, score and contrast settings; the
                                            ' other ranges are scored by comparing traces with the
                                            ' signature's Tolerance.
                                            If ConvertToBoolean(drCurrentPinSig.Item("GetImage")) = True Then
                                                Dim drRange As DataRow
                                                Dim dtRanges As DataTable
                                                Dim strRangeSQL As String = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(drCurrentPinSig.Item("RangeId"))
                                                dtRanges = New DataTable
                                                g_Range.ExecuteQuery(strRangeSQL, dtRanges)

                                                If dtRanges IsNot Nothing Then
                                                    If dtRanges.Rows.Count > 0 Then
                                                        drRange = dtRanges.Rows(0)
                                                        Dim currentdeviation As Double
                                                        Dim currentarea As Double
                                                        CompareImage(ConvertToByteArray(drCurrentPinSig.Item("Picture")), ConvertToByteArray(drPinSig.Item("Picture")), drRange, currentdeviation, currentarea)

                                                        tempDev = ConvertToInteger(currentdeviation)
                                                        tempArea = ConvertToInteger(currentarea)

                                                        ' Only the worst pin counts for a stored scan, and
                                                        ' its area is carried along with it.
                                                        If tempDev > iDev Then
                                                            iDev = tempDev
                                                            iArea = tempArea
                                                        End If
                                                    End If
                                                End If

                                                dtRanges.Clear()
                                                dtRanges.Dispose()
                                                dtRanges = Nothing

                                            Else
                                                CompareSignature(ConvertToByteArray(drCurrentPinSig.Item("Horizontal")), ConvertToByteArray(drPinSig.Item("Horizontal")), ConvertToInteger(drCurrentPinSig.Item("Tolerance")), tempDev, tempArea)

                                                If tempDev > iDev Then
                                                    iDev = tempDev
                                                    iArea = tempArea
                                                End If
                                            End If

                                        End If
                                    Next
                                End If
                            End If

                            ' A current pin with no stored counterpart in this scan sets the
                            ' values to the limit, 3000 and 30000; later pins can still raise
                            ' them, but never lower them.
                            If bPinMatchFound = False Then
                                iDev = 3000
                                iArea = 30000
                            End If

                        Next
                    End If
                    ' Uses <= so that, among equal worst values, the later stored scan wins.
                    ' Example: scan A has a worst pin of 12 and scan B has 5, so B is chosen; a
                    ' scan whose worst is 3001 is never chosen.
                    If iDev <= iDeviation Then
                        iDeviation = iDev
                        iCurDeviation = iArea
                        iCurCompScanId = ConvertToLong(drStoredSig.Item("CompScanId"))
                    End If


                Next
            End If

            dtCurrentPinSignatures.Clear()
            dtCurrentPinSignatures.Dispose()
            dtCurrentPinSignatures = Nothing
            ' Component sequences compare every pin; net sequences compare all pins or only the
            ' TopPin or BottomPin number, depending on the board side.
            If ConvertToString(drScanParent.Item("Type")) = "Components" Then
                strSQL = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
            Else
                If g_Component Is Nothing Then
                    Return 0.0
                End If
                If ConvertToString(drScanParent.Item("Side")) = "Top" Then
                    ' "All" selects every pin of the net; any other value is placed in the SQL
                    ' directly as a pin number.
                    If ConvertToString(drCompNet.Item("TopPin")) = "All" Then
                        strSQL = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        strSQL = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drCompNet.Item("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    If ConvertToString(drCompNet.Item("BottomPin")) = "All" Then
                        strSQL = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        strSQL = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drCompNet.Item("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If
            End If
            Dim dtCompNetPins As New DataTable
            g_Pin.ExecuteQuery(strSQL, dtCompNetPins)



            If dtCompNetPins IsNot Nothing Then
                For Each drPin As DataRow In dtCompNetPins.Rows
                    ' Each pin is compared against the single stored scan chosen above, not
                    ' against all of them.
                    DoCompNetPinComparison(drPin, lCompNetId, iCurCompScanId, lScanId)
                Next

                dtCompNetPins.Clear()
                dtCompNetPins.Dispose()
                dtCompNetPins = Nothing
            End If

            ' The value returned comes from the signature records as now written, not from
            ' iDeviation.
            Return UpdateScanFromSignatures(lScanId, lCompNetId)

        Catch ex As Exception
            DisplayException(ex)
            Return 3000.0#
        End Try
    End Function


    ''' <summary>
    ''' Cuts an ROIX by ROIY window from the centre of the stored image, writes it and the current
    ''' image to two fixed files under g_BoardFilePath, and matches the window inside the current
    ''' image. The shortfall of the match score below the range's Score becomes the deviation.
    ''' </summary>
    Private Sub CompareImage(ByVal baCurrentImage() As Byte, ByVal baStoredImage() As Byte, ByVal drRange As DataRow, ByRef dDeviation As Double, ByRef dArea As Double)
        Try
            Dim iScore As Integer = ConvertToInteger(drRange.Item("Score"))
            Dim iROIX As Integer = ConvertToInteger(drRange.Item("ROIX"))
            Dim iROIY As Integer = ConvertToInteger(drRange.Item("ROIY"))

            Dim bCurrentImage As Bitmap

            Dim bStoredImage As New Bitmap(New MemoryStream(baStoredImage))

            Dim bTempImage As New Bitmap(iROIX, iROIY)
            Dim gImage As Graphics = Graphics.FromImage(bTempImage)

            ' Example: a 640x480 stored image with a 100x80 ROI copies the source rectangle that
            ' starts at (270, 200).
            gImage.DrawImage(bStoredImage, New Rectangle(0, 0, iROIX, iROIY), ConvertToInteger(bStoredImage.Width / 2 - iROIX / 2), ConvertToInteger(bStoredImage.Height / 2 - iROIY / 2), iROIX, iROIY, GraphicsUnit.Pixel)
            ' Both file names are fixed, so each call overwrites the files written by the previous
            ' one.
            bTempImage.Save(g_BoardFilePath & "\TempCompare.bmp")
            gImage.Dispose()
            bTempImage.Dispose()
            bStoredImage.Dispose()

            bCurrentImage = New Bitmap(New MemoryStream(baCurrentImage))
            bCurrentImage.Save(g_BoardFilePath & "\SourceCompare.bmp")
            bCurrentImage.Dispose()

            Dim iXCoordinate As Integer
            Dim dYCoordinate As Double
            Dim dZCoordinate As Double
            Dim iResult As New Integer
            Dim dMatchScore As Double

            ' ImageMatch reads the two files just written, so they must be saved before this call;
            ' it fills iResult and dMatchScore.
            g_Dorrovel.ImageMatch(g_BoardFilePath & "\TempCompare.bmp", g_BoardFilePath & "\SourceCompare.bmp", iResult, dYCoordinate, dZCoordinate, ConvertToInteger(drRange.Item("MinimumContrast")), iXCoordinate, ConvertToBoolean(drRange.Item("SubPixel")), dMatchScore)

            ' No match found gives a fixed deviation of 999 and area of 99999.
            If iResult < 1 Then
                dDeviation = 999
                dArea = 99999
                Exit Sub
            End If

            ' Example: Score 80 and a match score of 72 give a deviation of 8; any match score at
            ' or above 80 gives 0.
            If dMatchScore < iScore Then
                dDeviation = iScore - ConvertToInteger(dMatchScore)
            Else
                dDeviation = 0
            End If

            ' Image ranges have no separate area measure, so the area repeats the deviation.
            dArea = dDeviation

        Catch ex As Exception
            dDeviation = 999
            dArea = 99999
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the first 100 points of two traces. For each point, the excess is the absolute
    ''' difference minus the tolerance; the area is the sum of the positive excesses and the
    ''' deviation is the largest excess.
    ''' </summary>
    Private Sub CompareSignature(ByVal baCurrentHorizontal() As Byte, ByVal baStoredHorizontal() As Byte, ByVal iTolerance As Integer, ByRef iDeviation As Integer, ByRef iArea As Integer)
        Try
            ' With either trace missing, the ByRef outputs keep whatever values the caller passed
            ' in.
            If (baCurrentHorizontal Is Nothing) Or (baStoredHorizontal Is Nothing) Then
                Exit Sub
            End If

            Dim baC() As Byte = baCurrentHorizontal
            Dim bas() As Byte = baStoredHorizontal

            Dim i As Integer
            Dim iTemp As Integer
            ' Starts below any possible excess, so the first point always sets it.
            Dim iTempDev As Integer = -9999
            Dim iTempArea As Integer = 0

            ' Both arrays need at least 100 bytes; a shorter one raises an exception that is
            ' displayed, and the outputs are then not assigned.
            For i = 0 To 99
                ' Example: current 120, stored 100, tolerance 5 gives 15, which is added to the
                ' area; current 102 gives -3, which adds nothing.
                iTemp = Abs(ConvertToInteger(baC(i)) - ConvertToInteger(bas(i))) - iTolerance
                If iTemp > 0 Then
                    iTempArea = iTempArea + iTemp
                End If
                If iTemp > iTempDev Then
                    iTempDev = iTemp
                End If
            Next

            ' A negative deviation means every point lay within tolerance; callers treat values
            ' above 0 as out of tolerance.
            iDeviation = iTempDev
            iArea = iTempArea

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a trace against a band built from a minimum and a maximum trace. Only points outside
    ''' the band widened by the tolerance add to the area, and the deviation is the largest such
    ''' excess, never below 0.
    ''' </summary>
    Private Sub CompareMergeSiganture(ByVal baCurrentHorizontal() As Byte, ByVal baMinHorizontal() As Byte, ByVal baMaxHorizontal() As Byte, ByVal iTolerance As Integer, ByRef iDeviation As Integer, ByRef iArea As Integer)
        Try
            iDeviation = 0
            iArea = 0

            For i = 0 To 99
                ' iMin is how far the point lies below min - tolerance, and iMax is how far it
                ' lies above max + tolerance; both are negative when the point is inside the band.
                Dim iMin As Integer = baMinHorizontal(i) - iTolerance - baCurrentHorizontal(i)
                Dim iMax As Integer = baCurrentHorizontal(i) - (baMaxHorizontal(i) + iTolerance)
                Dim iTemp As Integer
                ' Whichever bound is exceeded is used; inside the band, the larger of the two
                ' negative margins is used and then ignored by the check below.
                If iMin > 0 Then
                    iTemp = iMin
                ElseIf iMax > 0 Then
                    iTemp = iMax
                ElseIf iMin >= iMax Then
                    iTemp = iMin
                Else
                    iTemp = iMax
                End If
                ' Example: min 50, max 70, tolerance 5 and current 40 give iMin 5, so the area and
                ' deviation both become 5; current 60 gives -15 for both and adds nothing.
                If iTemp > 0 Then
                    iArea = iArea + iTemp
                    If iTemp > iDeviation Then
                        iDeviation = iTemp
                    End If
                End If
            Next

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub CompareMergeImage(ByVal baCurrentImage() As Byte, ByVal baMinImage() As Byte, ByVal baMaxImage() As Byte, ByVal drRange As DataRow, ByRef iDeviation As Integer, ByRef iArea As Integer)
        Try
            iDeviation = 0
            iArea = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one signature's comparison result, including the ids of the min and max reference
    ''' signatures it was compared against. Deviation and area are rounded to 15 decimals, but
    ''' PinArea is written unrounded.
    ''' </summary>
    Private Sub UpdateSignatureRecord(ByVal lSigId As Long, ByVal dDeviation As Double, ByVal dArea As Double, ByVal bPassed As Boolean, ByVal iCompareMinSigId As Long, ByVal iCompareMaxSigId As Long, ByVal dPinArea As Double)
        Try
            Dim strSQL As String = "UPDATE Signatures SET Passed = " & ConvertToString(bPassed) & ", Deviation = " & DoubleToString(Round(dDeviation, 15)) & ", Area = " & DoubleToString(Round(dArea, 15)) & ", CompareMinSigId = " & ConvertToString(iCompareMinSigId) & ", CompareMaxSigId = " & ConvertToString(iCompareMaxSigId) & ", PinArea = " & DoubleToString(dPinArea) & " WHERE SigId = " & ConvertToString(lSigId)

            g_Signature.ExecuteNonQuery(strSQL, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only PinArea, rounded to 15 decimals, and leaves the pass flag and deviation of the
    ''' signature as they are.
    ''' </summary>
    Private Sub UpdateSignatureRecordPinArea(ByVal lSigId As Long, ByVal dPinArea As Double)
        Try
            Dim strSQL As String = "UPDATE Signatures SET PinArea = " & DoubleToString(Round(dPinArea, 15)) & " WHERE SigId = " & ConvertToString(lSigId)

            g_Signature.ExecuteNonQuery(strSQL, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rolls the signatures of scan lScanId up into its ComponentScans row and returns the largest
    ''' signature deviation. It returns 3000 when no row with this CompScanId and CompNetId exists.
    ''' </summary>
    Private Function UpdateScanFromSignatures(ByVal lScanId As Long, ByVal lCompNetId As Long) As Double
        Try
            'Check to see if scan has any pins that failed
            Dim bHasPins As Boolean = False

            g_Dorrovel.SetStatusMessage("Update Scan from signatures", False)

            Dim dDeviation As Double = Double.MinValue
            Dim dArea As Double = Double.MinValue
            Dim bPassed As Boolean = True

            ' Only confirms that the scan belongs to this component or net; the columns of the row
            ' are never read.
            Dim strSQL As String = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & ConvertToString(lScanId) & " AND CompNetId = " & ConvertToString(lCompNetId)

            Dim dtScans As New DataTable

            g_Scan.ExecuteQuery(strSQL, dtScans)

            If dtScans.Rows.Count > 0 Then
                Dim drScan As DataRow = dtScans.Rows(0)

                ' Takes every signature of the scan, whatever pin or range it belongs to.
                strSQL = "SELECT PinArea, Deviation FROM Signatures WHERE Signatures.ScanId = " & ConvertToString(lScanId)
                Dim dtComponentSignatures As New DataTable
                g_Signature.ExecuteQuery(strSQL, dtComponentSignatures)
                For Each drSignature As DataRow In dtComponentSignatures.Rows
                    bHasPins = True
                    'Deviation
                    If ConvertToDouble(drSignature.Item("Deviation")) > dDeviation Then
                        dDeviation = ConvertToDouble(drSignature.Item("Deviation"))
                    End If

                    'PinArea
                    If ConvertToDouble(drSignature.Item("PinArea")) > dArea Then
                        dArea = ConvertToDouble(drSignature.Item("PinArea"))
                    End If

                    ' dDeviation never decreases, so this fails the scan as soon as any
                    ' signature's deviation is above 0. Example: deviations -4, 0 and 7 fail; -4
                    ' and 0 pass with a result of 0.
                    If dDeviation > 0 Then
                        bPassed = False
                    End If

                Next
                ' A scan with no signatures is reported as 0 and passed, but its ComponentScans
                ' row is left unchanged.
                If bHasPins = False Then
                    dDeviation = 0
                    dArea = 0.0
                    bPassed = True
                Else

                    ' Values are clamped before they are written, to +/-99,999,900,000 for the
                    ' deviation and +/-999,999,000,000 for the area.
                    If dDeviation > 99999900000.0# Then
                        dDeviation = 99999900000.0#
                    End If

                    If dDeviation < -99999900000.0# Then
                        dDeviation = -99999900000.0#
                    End If

                    If dArea > 999999000000.0# Then
                        dArea = 999999000000.0#
                    End If

                    If dArea < -999999000000.0# Then
                        dArea = -999999000000.0#
                    End If

                    strSQL = "UPDATE ComponentScans SET Passed = " & ConvertToString(bPassed) & ", CompDeviation = " & DoubleToString(Round(dDeviation, 15)) & ", CompArea = " & DoubleToString(Round(dArea, 15)) & " WHERE CompScanId = " & ConvertToString(lScanId)
                    g_Scan.ExecuteNonQuery(strSQL, False)

                End If

                dtComponentSignatures.Clear()
                dtComponentSignatures.Dispose()
                dtComponentSignatures = Nothing

            Else
                ' 3000 is the same limit DoCompNetComparison uses for a pin with no stored match.
                dDeviation = 3000.0#
            End If

            dtScans.Clear()
            dtScans.Dispose()
            dtScans = Nothing

            Return dDeviation

        Catch ex As Exception
            DisplayException(ex)
            Return 3000.0#
        End Try

    End Function

#End Region

#Region "Troublesheet Tab"


    ''' <summary>
    ''' Deletes either the selected sequence scan with all its component scans or only the selected
    ''' component scan, after a confirmation, and asks a second time when the scan is marked as a
    ''' reference (Compare). The tree grid and the troublesheet lists are rebuilt afterwards.
    ''' </summary>
    Private Sub btnDeleteTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTS.Click
        Try


            Dim bIsReferenceScan As Boolean
            Dim drScan As DataRow = Nothing
            Dim drSeqScan As DataRow = Nothing

            ' The tab stays disabled for the whole operation; it is enabled again after the Try
            ' block, so this happens even when the user declines or an exception is displayed.
            TSTabEnable(False)
            m_bTSEnabled = False



            If DisplayMessage("You are about to Delete the current troublesheet Scan/Signatures for all of the Components/Nets. Are you sure?", MsgBoxStyle.YesNo, "Delete Scan", False) = MsgBoxResult.Yes Then
                g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                g_Dorrovel.TreeFormGridEnable(False, 4)

                ' A selected sequence scan takes precedence over the selected component scan.
                If m_TSSeqScanId > 0 Then
                    g_Dorrovel.GetSequenceScanId()
                    If g_SeqScan.GetDataRow(m_TSSeqScanId.ToString, drSeqScan) Then
                        bIsReferenceScan = ConvertToBoolean(drSeqScan.Item("Compare"))
                    End If

                    ' Answering No here keeps bIsReferenceScan True, and nothing is deleted.
                    If bIsReferenceScan = True Then
                        If DisplayMessage("This is a Reference Scan. Are you sure you want to Delete this Scan and Signatures for the all the Components/Nets?", MsgBoxStyle.YesNo, "Delete Scan", False) = MsgBoxResult.Yes Then
                            bIsReferenceScan = False
                        End If
                    End If

                    If bIsReferenceScan = False Then
                        Dim strSQL As String

                        ' The component scans of the sequence are deleted before the sequence scan
                        ' row itself.
                        strSQL = "DELETE FROM ComponentScans WHERE SequenceScanId = " & m_TSSeqScanId.ToString
                        g_Scan.ExecuteNonQuery(strSQL, True)

                        strSQL = "DELETE FROM SequenceScans WHERE SeqScanId = " & m_TSSeqScanId.ToString
                        g_Scan.ExecuteNonQuery(strSQL, True)

                    End If


                Else
                    If g_Scan.GetDataRow(m_TSScanId.ToString, drScan) Then
                        bIsReferenceScan = ConvertToBoolean(drScan.Item("Compare"))
                    End If

                    If bIsReferenceScan = True Then
                        If DisplayMessage("This is a Reference Scan. Are you sure you want to Delete the Scan and Signatures for the Component/Net?", MsgBoxStyle.YesNo, "Delete Scan", False) = MsgBoxResult.Yes Then
                            bIsReferenceScan = False
                        End If
                    End If

                    If bIsReferenceScan = False Then
                        Dim strSQL As String

                        ' Only this component scan row is deleted; its sequence scan remains.
                        strSQL = "DELETE FROM ComponentScans WHERE CompScanId = " & m_TSScanId.ToString
                        g_Scan.ExecuteNonQuery(strSQL, True)

                    End If
                End If


                ' The grid is enabled again and refreshed, then the sequence list and the
                ' signatures tab are rebuilt, so that deleted scans disappear from them.
                g_Dorrovel.TreeFormGridEnable(True, 4)
                g_Dorrovel.TreeFormGridUpdate(4, False)
                TSBuildSequenceItemList()
                RefreshSignaturesTab(False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bTSEnabled = True
        TSTabEnable(True)

    End Sub


    ''' <summary>
    ''' Opens the troublesheet report for the current sequence, component and component scan as a
    ''' modal dialog, with the tab disabled until it closes.
    ''' </summary>
    Private Sub btnPrintTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTS.Click
        Try
            TSTabEnable(False)
            m_bTSEnabled = False


            Dim rForm As New FormTroublesheetRpt(ConvertToInteger(g_Sequence.GetId), ConvertToInteger(TSGetComponentId()), m_TSScanId, 0, False)
            ShowModalDialog(rForm, False)


        Catch ex As Exception
            DisplayException(ex)
        End Try
        m_bTSEnabled = True
        TSTabEnable(True)
    End Sub

#End Region

    ''' <summary>
    ''' A change of package discards the stored signatures, since ClearStoredSignatures runs on
    ''' every change of selection.
    ''' </summary>
    Private Sub cboPackage_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPackage.SelectedIndexChanged
        Try
            ClearStoredSignatures()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub cboNumberOfPins_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNumberOfPins.SelectedIndexChanged
        Try
            ClearStoredSignatures()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the signature data for the new scroll position; the guard drops nested value changes
    ''' that SetSignatureData may raise.
    ''' </summary>
    Private Sub VBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VBar.ValueChanged
        Try
            If m_Scrolling = False Then
                m_Scrolling = True
            Else
                Exit Sub
            End If
            SetSignatureData()

            m_Scrolling = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub VBarTS_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VBarTS.ValueChanged
        Try
            ' Scrolling is ignored while m_bBuildLists is set, so rebuilding the troublesheet
            ' lists does not trigger redraws partway through.
            If m_bBuildLists = False Then
                If m_Scrolling = False Then
                    m_Scrolling = True
                Else
                    Exit Sub
                End If
                TSSetSignatureData()

                m_Scrolling = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' DrawItem is raised only when the tab control's DrawMode is OwnerDrawFixed.
    ''' </summary>
    Private Sub TabControl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl.DrawItem
        Try
            TabDrawItem(sender, e)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paints a tab header as a filled rectangle with its text centred both ways, in the active
    ''' caption colours for the selected tab and the inactive caption colours otherwise. The red and
    ''' black starting colours are always replaced before anything is drawn.
    ''' </summary>
    Private Sub TabDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Try
            If sender Is Nothing Then
                Exit Sub
            End If

            If e Is Nothing Then
                Exit Sub
            End If

            Dim sbBackBrush As New SolidBrush(Color.Red)
            If sbBackBrush Is Nothing Then
                Exit Sub
            End If
            Dim sbForeBrush As New SolidBrush(Color.Black)
            If sbForeBrush Is Nothing Then
                Exit Sub
            End If
            Dim sfFormat As New StringFormat
            If sfFormat Is Nothing Then
                Exit Sub
            End If

            Dim twThis As TabControl = sender
            If twThis Is Nothing Then
                Exit Sub
            End If
            ' e.Index selects both the page whose text is drawn and the rectangle it is drawn in.
            Dim tpCurrent As TabPage = twThis.TabPages(e.Index)
            Dim rTab As Rectangle = twThis.GetTabRect(e.Index)

            sfFormat.Alignment = StringAlignment.Center
            sfFormat.LineAlignment = StringAlignment.Center

            If e.Font Is Nothing Then
                Exit Sub
            End If

            Dim fntCurrentFont As Font = e.Font

            ' Masks the Selected bit out of the combined DrawItemState flags.
            If ConvertToBoolean(e.State And DrawItemState.Selected) = True Then

                sbBackBrush.Color = SystemColors.ActiveCaption
                sbForeBrush.Color = SystemColors.ActiveCaptionText
            Else
                sbBackBrush.Color = SystemColors.InactiveCaption
                sbForeBrush.Color = SystemColors.InactiveCaptionText
            End If

            If e.Graphics Is Nothing Then
                Exit Sub
            End If

            ' An empty tab rectangle is skipped, and nothing is drawn for it.
            If rTab.Height > 0 And rTab.Width > 0 Then
                ' Draw background rectangle
                e.Graphics.FillRectangle(sbBackBrush, rTab)

                ' Draw text
                e.Graphics.DrawString(tpCurrent.Text, fntCurrentFont, sbForeBrush, rTab, sfFormat)
                rTab = Nothing
                e.Graphics.ResetTransform()

            End If

            sbBackBrush.Dispose()
            sbForeBrush.Dispose()
            sfFormat.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub


#Region "Preview Tab"
    ''' <summary>
    ''' Enables or disables the preview buttons, queries the signature for the given component or
    ''' net, pin and range, and refreshes the picture box. It returns False when the query fails or
    ''' an exception is displayed; bOpen is passed by reference to QueryPreviewPinSignature.
    ''' </summary>
    Public Function UpdatePreviewSignature(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow, Optional ByRef bOpen As Boolean = False, Optional ByRef bDisableControls As Boolean = False) As Boolean
        Try
            If bDisableControls = True Then
                btnPreviewGetSignature.Enabled = False
                chkPreviewRealtime.Enabled = False
            Else
                btnPreviewGetSignature.Enabled = True
                chkPreviewRealtime.Enabled = True
            End If

            ' On failure the picture box is neither enabled nor refreshed, but the button states
            ' set above remain.
            If QueryPreviewPinSignature(drCompNet, drPin, drRange, bOpen) = False Then
                Return False
            End If
            picPreviewSignature.Enabled = True
            ' Refresh repaints the picture box at once, so the new signature appears before the
            ' method returns.
            picPreviewSignature.Refresh()
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

#End Region

End Class
