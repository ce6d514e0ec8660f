Imports System
Imports System.IO
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Globalization
Imports Microsoft.Win32.SafeHandles
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraReports.Parameters
Imports System.Xml.XPath

Imports VB = Microsoft.VisualBasic

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
#Region "Class Level Variables"
#End Region

    ''' <summary>
    ''' Teaches the probe height for the pin behind the selected signature box. It selects that pin
    ''' and its range first, then reads the current pin row, so the PinNumber passed to
    ''' TeachHeightPin is that of the pin just selected. The Settings tab, any other tab index, no
    ''' selected box or an empty list all leave without doing anything.
    ''' </summary>
    Private Sub SigTeachHeightPin()
        Dim drPin As DataRow = Nothing
        Dim iRangeNum As Integer
        Dim lPinId As Long

        Try
            Select Case TabControl.SelectedIndex
                Case 0 'Scanner
                    Dim index As Integer = GetSignatureBoxIndex(m_CurrentSig)
                    If index = -1 Then Exit Sub
                    If m_Signatures Is Nothing Then Exit Sub
                    With m_Signatures(index)
                        ' PinId and RangeNumber come from the first row of the entry's data table.
                        ' An empty table raises an exception, which the Catch reports.
                        lPinId = ConvertToLong(.dtSigData.Rows(0)("PinId"))
                        iRangeNum = ConvertToInteger(.dtSigData.Rows(0)("RangeNumber"))
                        'Set the pin
                        g_Dorrovel.SelectPin(lPinId)
                        g_Dorrovel.SelectRangeByNumber(iRangeNum)
                        g_Dorrovel.SetTreeTab(2)
                        g_Dorrovel.DoEvents(False)
                        ' The current pin row is read only after the pin and range selection, the
                        ' tree tab switch and DoEvents, so that it is the row of the pin chosen
                        ' above.
                        g_Pin.GetCurrentDataRow(drPin)
                        g_Dorrovel.TeachHeightPin(ConvertToInteger(drPin("PinNumber")))
                    End With

                Case 1 'Settings
                    Exit Sub

                Case 2 'Troublesheet
                    Dim index As Integer = GetSignatureBoxIndex(m_CurrentSig)
                    If index = -1 Then Exit Sub
                    If m_SigsTS Is Nothing Then Exit Sub
                    ' m_TSUpdate stays False during the selection calls below and is set True only
                    ' when teaching is about to start.
                    m_TSUpdate = False
                    With m_SigsTS(index)
                        lPinId = ConvertToLong(.dtSigData.Rows(0)("PinId"))
                        iRangeNum = ConvertToInteger(.dtSigData.Rows(0)("RangeNumber"))
                        'Set the net
                        'Set the pin
                        g_Dorrovel.SelectComponentNet(ConvertToString(m_TSCompNetId), False)
                        ' Same order as on the Scanner tab, except that the troublesheet component
                        ' net (m_TSCompNetId) is selected before the pin.
                        g_Dorrovel.SelectPin(lPinId)
                        g_Dorrovel.SelectRangeByNumber(iRangeNum)
                        g_Dorrovel.SetTreeTab(2)
                        g_Dorrovel.DoEvents(False)
                        g_Pin.GetCurrentDataRow(drPin)

                        m_TSUpdate = True
                        g_Dorrovel.TeachHeightPin(ConvertToInteger(drPin("PinNumber")))
                    End With
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Menu handler that probes the selected pin. The two flags go to SigGetSignature as they
    ''' stand, and its result is not used.
    ''' </summary>
    Private Sub SigGetPinSignatures(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            SigGetSignature(True, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Menu handler for probing with the external probe. Same pattern as SigGetPinSignatures, and
    ''' its result is not used either.
    ''' </summary>
    Private Sub SigGetExternalPinSignatures(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SigGetExternalSignature(True, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    Private Sub SigReplacePin(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The index is taken before the Try. A -1 (no box selected) is passed on, and
        ' SigReplacePin then does nothing and returns False.
        Dim index As Integer = GetSignatureBoxIndex(m_CurrentSig)

        Try
            SigReplacePin(index, True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes freshly probed hardware signatures over the stored ones, both in the database and in
    ''' the cached tables. Every signature of the active tab that has the same PinId as entry idx
    ''' and has HardwareSet is replaced, so all visible ranges of the pin change together. Returns
    ''' False when idx is -1, when a list or component is missing and the user stops, when the user
    ''' declines, or on an exception. Otherwise it returns True, even on tab 1, when nothing
    ''' matched, or when an UPDATE fails, which only shows a message.
    ''' </summary>
    Private Function SigReplacePin(ByVal idx As Integer, ByVal bPrompt As Boolean) As Boolean
        Dim bSuccess As Boolean
        Dim byHorz As Byte()
        Dim byVert As Byte()
        Dim drPin As DataRow = Nothing
        Dim iCount As Integer
        Dim drow As DataRow
        ' One stream serves every image. SetLength(0) empties it before each save so one picture
        ' is not written over the bytes of the one before.
        Dim stream As New MemoryStream()
        Dim Arguments() As Object
        Dim curSig As StructSig
        Dim sSQL As String
        Dim lSigId As String
        Dim byImage() As Byte

        Try
            If idx <> -1 Then
                Select Case TabControl.SelectedIndex

                    Case 0 'Scanner Tab

                        ' The Scanner branch needs the signature list and a current component row;
                        ' without them it returns False before asking anything.
                        If m_Signatures Is Nothing Then Return False
                        g_Component.GetCurrentDataRow(drPin)
                        If drPin Is Nothing Then Return False

                        ' SigReprobeOpenPins passes False here so a batch runs without a question
                        ' for every pin.
                        If bPrompt Then
                            If (DisplayMessage("You are about to replace the stored signatures of the selected scan with the hardware signature for all visible ranges of the pin. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No) Then
                                Return False
                            End If
                        End If
                        For Each curSig In m_Signatures

                            If Not (curSig.dtSigData Is Nothing) Then
                                If curSig.dtSigData.Rows.Count > 0 Then
                                    ' PinIds are compared as strings with entry idx. Entries
                                    ' without a table or without rows are skipped.
                                    If ConvertToString(curSig.dtSigData.Rows(0)("PinId")) = ConvertToString(m_Signatures(idx).dtSigData.Rows(0)("PinId")) Then
                                        ' Only entries holding an unsaved probe (HardwareSet) are
                                        ' written. All others keep their stored data.
                                        If curSig.HardwareSet Then
                                            ' Rows flagged GetImage store a picture in place of
                                            ' the two signature curves.
                                            If ConvertToBoolean(curSig.dtSigData.Rows(0)("GetImage")) Then
                                                lSigId = ConvertToString(curSig.dtSigData.Rows(0)("SigId"))
                                                sSQL = "UPDATE Signatures SET Picture = @Data1 WHERE SigId = " & lSigId

                                                stream.SetLength(0)
                                                ' The hardware image is saved as a BMP into the
                                                ' stream, and the stream's contents are sent as @Data1.
                                                curSig.HardwareImage.Save(stream, System.Drawing.Imaging.ImageFormat.Bmp)

                                                byImage = stream.ToArray()
                                                ' Slot 0 of Arguments is left empty. Slot 1 matches
                                                ' @Data1 and, in the curve update, slot 2 matches
                                                ' @Data2.
                                                ReDim Arguments(1)
                                                Arguments(1) = byImage
                                                If Not g_Signature.ExecuteNonQuery(sSQL, Arguments) Then
                                                    DisplayMessage("Unable to update Picture", MsgBoxStyle.OkOnly, "Signature replace Pin", True)
                                                End If
                                            Else
                                                'copy the sig to the arrays
                                                byHorz = ConvertToByteArray(curSig.dtSigData.Rows(0)("Horizontal"))
                                                byVert = ConvertToByteArray(curSig.dtSigData.Rows(0)("Vertical"))

                                                ' HardwareSig holds both curves back to back:
                                                ' indexes 0 to 99 go to Horizontal and 100 to 199 go
                                                ' to Vertical. For example, HardwareSig(100) becomes
                                                ' Vertical(0) and HardwareSig(199) becomes
                                                ' Vertical(99). The stored arrays must have at least
                                                ' 100 entries, and only their first 100 are
                                                ' overwritten.
                                                For iCount = 0 To 99
                                                    byHorz(iCount) = curSig.HardwareSig(iCount)
                                                    byVert(iCount) = curSig.HardwareSig(iCount + 100)
                                                Next iCount

                                                'set the arrays to the sig table
                                                curSig.dtSigData.Rows(0)("Horizontal") = byHorz
                                                curSig.dtSigData.Rows(0)("Vertical") = byVert

                                                Dim resistance, capacitance, power, revbrk, fwdbrk As Double
                                                Dim hpeak, vpeak As Short
                                                ' Power, resistance, capacitance, both breakdowns
                                                ' and both peaks are recalculated from the new
                                                ' curves. The inputs are the row's Voltage and the
                                                ' g_ResistanceValue and g_FrequencyValue lookups of
                                                ' its Resistance and Frequency text, and the results
                                                ' come back through the ByRef arguments.
                                                SigAssist.CalcSigValues(byHorz, byVert, StringToDouble(ConvertToString(curSig.dtSigData.Rows(0)("Voltage"))), g_ResistanceValue(ConvertToString(curSig.dtSigData.Rows(0)("Resistance"))), g_FrequencyValue(ConvertToString(curSig.dtSigData.Rows(0)("Frequency"))), power, resistance, capacitance, fwdbrk, revbrk, hpeak, vpeak)

                                                ' In the statement built next, numbers use the
                                                ' invariant culture, so the decimal separator is
                                                ' always a point: 0.25 is written as "0.25" even
                                                ' where the local format is "0,25". HWUsed records
                                                ' g_HardwareUsed, and the curves travel as
                                                ' parameters.
                                                lSigId = ConvertToString(curSig.dtSigData.Rows(0)("SigId"))
                                                'update multiple cols for one row
                                                sSQL = "UPDATE Signatures SET " &
                                                    "Horizontal = @Data1, " &
                                                    "Vertical = @Data2, " &
                                                    "HWUsed = '" & g_HardwareUsed & "', " &
                                                    "Resistance = " & CDec(resistance).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "Capacitance = " & CDec(capacitance).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "Power = " & CDec(power).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "ForwardBreakdown = " & CDec(fwdbrk).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "ReverseBreakdown = " & CDec(revbrk).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "HPeak = " & hpeak.ToString() & ", " &
                                                    "VPeak = " & vpeak.ToString() &
                                                    " WHERE SigId = " & lSigId
                                                ' Horizontal and Vertical are read back from the row
                                                ' they were just written to, so the parameters carry
                                                ' byHorz and byVert.
                                                ReDim Arguments(2)
                                                Arguments(1) = curSig.dtSigData.Rows(0)("Horizontal")
                                                Arguments(2) = curSig.dtSigData.Rows(0)("Vertical")
                                                If Not g_Signature.ExecuteNonQuery(sSQL, Arguments) Then
                                                    DisplayMessage("Unable to update Signature", MsgBoxStyle.OkOnly, "Signature replace Pin", True)
                                                End If

                                                ' The flag is cleared both on the loop variable and
                                                ' on the array entry found through the box's Tag, so
                                                ' the array entry is cleared whether or not curSig
                                                ' is a copy of it. Invalidate makes both boxes
                                                ' repaint.
                                                curSig.HardwareSet = False
                                                curSig.sig.Invalidate()
                                                m_Signatures(ConvertToInteger(curSig.sig.Tag)).HardwareSet = False
                                                m_Signatures(ConvertToInteger(curSig.sig.Tag)).sig.Invalidate()

                                                ' Only the first cached row with the same SigId gets
                                                ' the new values. The computed resistance goes into
                                                ' its Resistance_1 column, while the database column
                                                ' is Resistance.
                                                For Each drow In m_dtCompSigData.Rows
                                                    If drow("SigId").ToString() = curSig.dtSigData.Rows(0)("SigId").ToString() Then
                                                        drow("Horizontal") = curSig.dtSigData.Rows(0)("Horizontal")
                                                        drow("Vertical") = curSig.dtSigData.Rows(0)("Vertical")
                                                        drow("Resistance_1") = resistance
                                                        drow("Capacitance") = capacitance
                                                        drow("Power") = power
                                                        drow("ForwardBreakdown") = fwdbrk
                                                        drow("ReverseBreakdown") = revbrk
                                                        drow("HPeak") = hpeak
                                                        drow("VPeak") = vpeak
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next curSig

                    Case 2 'Troublesheeter Tab
                        ' A missing troublesheet list or a missing component stops the method only
                        ' if the user answers No.
                        If m_SigsTS Is Nothing Then
                            If DisplayMessage("No Troublesheet Signatures", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then
                                Return False
                            End If
                            Exit Select
                        End If

                        ' On this tab the component is looked up by m_TSCompNetId, not by the
                        ' current selection.
                        g_Component.GetDataRow(m_TSCompNetId.ToString(), drPin)
                        If drPin Is Nothing Then
                            If DisplayMessage("Could Not Find Component", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then
                                Return False
                            End If
                        End If
                        If bPrompt Then
                            If (DisplayMessage("You are about to replace the signatures of the troublesheet scan with the hardware signature for all visible ranges of the pin. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No) Then
                                Return False
                            End If
                        End If
                        ' Same replacement as on the Scanner tab, applied to m_SigsTS.
                        For Each curSig In m_SigsTS

                            If Not (curSig.dtSigData) Is Nothing Then
                                If curSig.dtSigData.Rows.Count > 0 Then
                                    If ConvertToString(curSig.dtSigData.Rows(0)("PinId")) = ConvertToString(m_SigsTS(idx).dtSigData.Rows(0)("PinId")) Then
                                        If curSig.HardwareSet Then
                                            If ConvertToBoolean(curSig.dtSigData.Rows(0)("GetImage")) Then
                                                lSigId = ConvertToString(curSig.dtSigData.Rows(0)("SigId"))
                                                sSQL = "UPDATE Signatures SET Picture = @Data1 WHERE SigId = " & lSigId

                                                stream.SetLength(0)
                                                curSig.HardwareImage.Save(stream, System.Drawing.Imaging.ImageFormat.Bmp)

                                                byImage = stream.ToArray()
                                                ReDim Arguments(1)
                                                Arguments(1) = byImage
                                                If Not g_Signature.ExecuteNonQuery(sSQL, Arguments) Then
                                                    DisplayMessage("Unable to update Picture", MsgBoxStyle.OkOnly, "Signature replace Pin", True)
                                                End If
                                            Else
                                                'copy the sig to the arrays
                                                byHorz = ConvertToByteArray(curSig.dtSigData.Rows(0)("Horizontal"))
                                                byVert = ConvertToByteArray(curSig.dtSigData.Rows(0)("Vertical"))

                                                For iCount = 0 To 99
                                                    byHorz(iCount) = curSig.HardwareSig(iCount)
                                                    byVert(iCount) = curSig.HardwareSig(iCount + 100)
                                                Next iCount

                                                'set the arrays to the sig table
                                                curSig.dtSigData.Rows(0)("Horizontal") = byHorz
                                                curSig.dtSigData.Rows(0)("Vertical") = byVert

                                                Dim resistance, capacitance, power, revbrk, fwdbrk As Double
                                                Dim hpeak, vpeak As Short
                                                SigAssist.CalcSigValues(byHorz, byVert, StringToDouble(ConvertToString(curSig.dtSigData.Rows(0)("Voltage"))), g_ResistanceValue(ConvertToString(curSig.dtSigData.Rows(0)("Resistance"))), g_FrequencyValue(ConvertToString(curSig.dtSigData.Rows(0)("Frequency"))), power, resistance, capacitance, fwdbrk, revbrk, hpeak, vpeak)

                                                lSigId = ConvertToString(curSig.dtSigData.Rows(0)("SigId"))
                                                'update multiple cols for one row
                                                sSQL = "UPDATE Signatures SET " &
                                                    "Horizontal = @Data1, " &
                                                    "Vertical = @Data2, " &
                                                    "HWUsed = '" & g_HardwareUsed & "', " &
                                                    "Resistance = " & CDec(resistance).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "Capacitance = " & CDec(capacitance).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "Power = " & CDec(power).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "ForwardBreakdown = " & CDec(fwdbrk).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "ReverseBreakdown = " & CDec(revbrk).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                    "HPeak = " & hpeak.ToString() & ", " &
                                                    "VPeak = " & vpeak.ToString() &
                                                    " WHERE SigId = " & lSigId
                                                ReDim Arguments(2)
                                                Arguments(1) = curSig.dtSigData.Rows(0)("Horizontal")
                                                Arguments(2) = curSig.dtSigData.Rows(0)("Vertical")
                                                If Not g_Signature.ExecuteNonQuery(sSQL, Arguments) Then
                                                    DisplayMessage("Unable to update Signature", MsgBoxStyle.OkOnly, "Signature replace Pin", False)
                                                End If

                                                curSig.HardwareSet = False
                                                curSig.sig.Invalidate()
                                                m_SigsTS(ConvertToInteger(curSig.sig.Tag)).HardwareSet = False
                                                m_SigsTS(ConvertToInteger(curSig.sig.Tag)).sig.Invalidate()

                                                ' The troublesheet keeps two caches, and each gets
                                                ' the new values in its first row with this SigId.
                                                For Each drow In m_dtTSCompSigData.Rows
                                                    If drow("SigId").ToString() = curSig.dtSigData.Rows(0)("SigId").ToString() Then
                                                        drow("Horizontal") = curSig.dtSigData.Rows(0)("Horizontal")
                                                        drow("Vertical") = curSig.dtSigData.Rows(0)("Vertical")
                                                        drow("Resistance_1") = resistance
                                                        drow("Capacitance") = capacitance
                                                        drow("Power") = power
                                                        drow("ForwardBreakdown") = fwdbrk
                                                        drow("ReverseBreakdown") = revbrk
                                                        drow("HPeak") = hpeak
                                                        drow("VPeak") = vpeak
                                                        Exit For
                                                    End If
                                                Next

                                                For Each drow In m_dtTSSigData.Rows
                                                    If drow("SigId").ToString() = curSig.dtSigData.Rows(0)("SigId").ToString() Then
                                                        drow("Horizontal") = curSig.dtSigData.Rows(0)("Horizontal")
                                                        drow("Vertical") = curSig.dtSigData.Rows(0)("Vertical")
                                                        drow("Resistance_1") = resistance
                                                        drow("Capacitance") = capacitance
                                                        drow("Power") = power
                                                        drow("ForwardBreakdown") = fwdbrk
                                                        drow("ReverseBreakdown") = revbrk
                                                        drow("HPeak") = hpeak
                                                        drow("VPeak") = vpeak
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next curSig

                End Select

                ' Clears the status line. This point is reached for every tab index once idx is
                ' not -1.
                g_Dorrovel.SetStatusMessage("", False)
                bSuccess = True

            End If
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

        Return bSuccess
    End Function
    ''' <summary>
    ''' For the Troublesheet tab, checks whether the troublesheet sequence scan holds a scan of the
    ''' component. If it does, the method recompares and fetches the troublesheet signatures again.
    ''' It then passes the first data row of every signature of the selected pin to TSUpdateSigData
    ''' and clears each one's hardware flag.
    ''' </summary>
    Private Sub TSUpdateComponent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The index comes from m_CurrentSig before the refetch and is later used to pick the pin
        ' in arrSigStruct.
        Dim index As Integer = GetSignatureBoxIndex(m_CurrentSig)
        Dim stream As New MemoryStream()

        Try
            If Not g_Scan Is Nothing Then

                Dim arrSigStruct() As StructSig = Nothing
                Dim drComponent As DataRow = Nothing
                Dim tbCompScan As DataTable

                'Get the appropriate tab
                Select Case TabControl.SelectedIndex

                    Case 2 'Troublesheet
                        If m_SigsTS Is Nothing Then Exit Sub
                        g_Component.GetDataRow(m_TSCompNetId.ToString(), drComponent)
                        If drComponent Is Nothing Then Exit Sub
                        arrSigStruct = m_SigsTS

                        'Recompare
                        Dim strSQL As String = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & ConvertToString(drComponent("CompNetId")) & " AND SequenceScanId = " & m_TSSeqScanId.ToString()
                        ' The query looks for the component's scan inside sequence scan
                        ' m_TSSeqScanId. Only when at least one row comes back are the signatures
                        ' recompared and fetched again.
                        tbCompScan = New DataTable
                        g_Scan.ExecuteQuery(strSQL, tbCompScan)
                        If tbCompScan.Rows.Count > 0 Then
                            g_Dorrovel.SetStatusMessage("Comparing " & ConvertToString(drComponent("Name")), False)
                            UpdateCompare(True, True)
                            g_Dorrovel.SetStatusMessage("", False)
                            'refetch signatures
                            TSChangeComponent(m_TSCompNetId, m_TSScanId)
                        End If
                        ' The temporary table is cleared and disposed once its row count has been
                        ' checked.
                        tbCompScan.Clear()
                        tbCompScan.Dispose()
                        tbCompScan = Nothing
                End Select

                'update all records and cols
                g_Dorrovel.SetStatusMessage("Updating " & ConvertToString(drComponent("Name")), False)
                ' arrSigStruct is the array that m_SigsTS held before the recompare and refetch.
                For Each curSig As StructSig In arrSigStruct
                    curSig.HardwareSet = False
                    If Not curSig.dtSigData Is Nothing Then
                        If curSig.dtSigData.Rows.Count > 0 Then
                            ' Only signatures with the same PinId as the selected box are written
                            ' back through TSUpdateSigData.
                            If ConvertToString(curSig.dtSigData.Rows(0)("PinId")) = ConvertToString(arrSigStruct(index).dtSigData.Rows(0)("PinId")) Then
                                TSUpdateSigData(curSig.dtSigData.Rows(0))
                                m_SigsTS(ConvertToInteger(curSig.sig.Tag)).HardwareSet = False
                                m_SigsTS(ConvertToInteger(curSig.sig.Tag)).sig.Invalidate()
                                curSig.HardwareSet = False
                                curSig.sig.Invalidate()
                            End If
                        End If
                    End If
                Next curSig
            End If
            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Probes the selected pin and, only if probing succeeds, replaces it through the prompting
    ''' handler, so the user still confirms the replacement.
    ''' </summary>
    Private Sub SigReprobePin(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If SigGetSignature(True, False) Then
                SigReplacePin(sender, e)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Batch run for pins whose stored vertical curve is open: each such signature is probed on its
    ''' own and replaced without a prompt. On the Troublesheet tab only rows with a Deviation above
    ''' zero are considered. On the Settings tab nothing happens and no question is asked.
    ''' </summary>
    Private Sub SigReprobeOpenPins(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bHorz As Boolean
        Dim idx As Integer
        Dim structSigArr() As StructSig
        Dim bVertical As Boolean

        Try
            Select Case TabControl.SelectedIndex

                Case 0 'Scanner Tab

                    If (DisplayMessage("You are about to reprobe and replace the signatures of the selected scan for all visible signatures of pins " &
                    "with an open signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No) Then
                        Exit Sub
                    End If

                    structSigArr = m_Signatures
                    bVertical = False

                Case 2 'Troublesheeter Tab
                    If (DisplayMessage("You are about to reprobe and replace the signatures of the troublesheet scan for all visible signatures of pins " &
                    "with an open signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No) Then
                        Exit Sub
                    End If
                    structSigArr = m_SigsTS
                    ' bVertical only turns on the Deviation filter used below.
                    bVertical = True

                Case Else
                    structSigArr = Nothing
            End Select

            If Not structSigArr Is Nothing Then
                For Each curSig As StructSig In structSigArr
                    ' The index is recomputed from each entry's own picture box, and entries whose
                    ' box is not found are skipped.
                    idx = GetSignatureBoxIndex(curSig.sig)
                    If idx > -1 Then
                        bHorz = False
                        If Not (structSigArr(idx).dtSigData Is Nothing) Then
                            If structSigArr(idx).dtSigData.Rows.Count > 0 Then
                                If Not (structSigArr(idx).dtSigData.Rows(0) Is Nothing) Then
                                    If (bVertical = False) Or (ConvertToDouble(structSigArr(idx).dtSigData.Rows(0)("Deviation")) > 0) Then
                                        If IsVerticalOpen(ConvertToByteArray(structSigArr(idx).dtSigData.Rows(0)("Vertical"))) Then
                                            bHorz = True
                                        End If

                                        If bHorz Then
                                            ' SigReplacePin(idx, False) replaces every signature
                                            ' of the same pin that holds a fresh probe, not only
                                            ' entry idx.
                                            If SigGetSignature(idx, True, False, False) Then
                                                SigReplacePin(idx, False)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next curSig
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the troublesheet boxes when its scroll bar moves. Changes made while lists are
    ''' being built are ignored.
    ''' </summary>
    Private Sub HBarTS_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HBarTS.ValueChanged

        Try
            If m_bBuildLists Then Exit Sub

            ' If the refresh moves a scroll bar again, the nested ValueChanged finds m_Scrolling
            ' True and returns at once instead of refreshing a second time.
            If Not m_Scrolling Then
                m_Scrolling = True
            Else
                Exit Sub
            End If
            TSSetSignatureData()
            m_Scrolling = False

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Scanner tab counterpart of HBarTS_ValueChanged. It uses the same m_Scrolling guard but has
    ''' no m_bBuildLists check.
    ''' </summary>
    Private Sub HBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HBar.ValueChanged

        Try
            If Not m_Scrolling Then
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
    ''' <summary>
    ''' Switches the tracker output to the other channel and, on request, shows the new signature.
    ''' Returns False with nothing changed when g_Tracker is Nothing.
    ''' </summary>
    Private Function AltModeToggle(ByVal bDisplayScanner As Boolean) As Boolean

        Try
            If (g_Tracker Is Nothing) Then
                Return False
            End If
            ' B becomes A. Any other value, A included, becomes B.
            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.Bchannel Then
                m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.Achannel
            Else
                m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.Bchannel
            End If
            'output the signature
            If ( _
            g_Tracker.SetOutput(m_AltChannel, TrackerClass.DorrovelTracker.OutputType.Normal, _
            False, False, False, False, True, True) _
            <> TrackerClass.DorrovelTracker.TrackerError.None) Then
                ' m_AltChannel has already been flipped when SetOutput fails, so it keeps the new
                ' channel after this False return.
                DisplayMessage("Cannot set output on Tracker.", MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If

            ' With bDisplayScanner the signature is queried and the scanner picture repainted.
            ' Without it only the output changes.
            If (bDisplayScanner) Then
                'Get the signature
                QuerySignature()

                'Add redraw of Scanner window
                picScannerSignature.Invalidate()
            End If
            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds an offset that depends on g_HardwareUsed to the relay number passed ByRef. For example,
    ''' relay 5 becomes 69 when g_HardwareUsed is 11, 15, 16 or 17, and 45 when it is 14. For 7 or
    ''' any other value it stays 5.
    ''' </summary>
    Private Sub AdjustRelayForChannelB(ByRef iRelay As Short)
        Select Case g_HardwareUsed
            Case 7
            Case 11
                iRelay = iRelay + 64
            Case 15
                iRelay = iRelay + 64
            Case 16
                iRelay = iRelay + 64
            Case 17
                iRelay = iRelay + 64
            Case 14
                iRelay = iRelay + 40
            Case Else
        End Select
    End Sub
End Class
