Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports ZenmeLia.ModGlobal
Imports System.Exception
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Data

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Replaces the stored signature behind m_CurrentSig with its captured hardware signature on
    ''' tab 0 or tab 2. Any other tab, an unusable box name, no captured signature, no component row
    ''' or a No answer leaves everything unchanged. Exceptions are caught and shown. Because the
    ''' database write comes before the in-memory updates, a failed write leaves HardwareSet and the
    ''' cached rows as they were.
    ''' </summary>
    Private Sub SigReplace(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim sigNumber As Integer = GetSignatureBoxIndex(m_CurrentSig)
            ' -1 comes back for a missing box, a missing name, or a name that is not four or five
            ' characters long.
            If sigNumber = -1 Then Exit Sub
            Dim drPin As DataRow = Nothing
            Dim drComp As DataRow = Nothing
            Dim drSig As DataRow
            Dim i As Integer
            ' Shared by both branches, but only the GetImage path writes to it.
            Dim mstrStream As New MemoryStream()
            Dim SigBytes() As Byte
            Dim strComponent As String
            Select Case TabControl.SelectedIndex
                Case 0
                    If m_Signatures Is Nothing Then Exit Sub
                    ' Only an entry whose HardwareSet flag is on can be written. The flag is
                    ' cleared after the update, so the same capture is not applied twice.
                    If Not m_Signatures(sigNumber).HardwareSet Then Exit Sub
                    g_Component.GetCurrentDataRow(drComp)
                    If drComp Is Nothing Then Exit Sub
                    strComponent = ConvertToString(drComp.Item("Name"))
                    ' Declining the prompt exits before anything is written.
                    If DisplayMessage("You are about to replace the stored signature of the selected scan with the hardware signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub
                    ' For entries marked GetImage, only the captured bitmap is stored, as BMP
                    ' bytes in the Picture column. The method then returns without touching the
                    ' trace bytes or the measured values.
                    If ConvertToBoolean(m_Signatures(sigNumber).dtSigData.Rows(0).Item("GetImage")) Then
                        Dim strSigId As String = ConvertToString(m_Signatures(sigNumber).dtSigData.Rows(0).Item("SigId"))
                        Dim strQuery As String = "UPDATE Signatures SET Picture = @Data1 WHERE SigId = " & strSigId
                        Dim Values(1) As Object
                        m_Signatures(sigNumber).HardwareImage.Save(mstrStream, ImageFormat.Bmp)
                        SigBytes = mstrStream.ToArray()
                        Values(1) = SigBytes
                        g_Signature.ExecuteNonQuery(strQuery, Values)
                        m_Signatures(sigNumber).HardwareSet = False
                        m_Signatures(sigNumber).sig.Invalidate()
                        m_Signatures(sigNumber).dtSigData.Rows(0).Item("Picture") = SigBytes
                        Exit Sub
                    End If
                    Dim dArea As Double, dResist As Double, dCapacitance As Double
                    Dim dBF As Double, dBR As Double
                    Dim iHpeak As Int16, iVpeak As Int16

                    ' HardwareSig holds both axes back to back. Elements 0 to 99 go to Horizontal
                    ' and 100 to 199 go to Vertical, so HardwareSig(5) lands in Horizontal(5) and
                    ' HardwareSig(105) in Vertical(5). Both byte columns and HardwareSig must hold
                    ' at least that many values.
                    For i = 0 To 99
                        ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Horizontal"))(i) = m_Signatures(sigNumber).HardwareSig(i)
                        ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Vertical"))(i) = m_Signatures(sigNumber).HardwareSig(i + 100)
                    Next

                    Dim hArr As Byte() = ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Horizontal"))
                    Dim vArr As Byte() = ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Vertical"))
                    ' CalcSigValues derives area (stored as Power), resistance, capacitance,
                    ' forward and reverse breakdown, and the horizontal and vertical peaks from
                    ' the new trace. It uses this entry's voltage setting and its resistance and
                    ' frequency settings passed through g_ResistanceValue and g_FrequencyValue.
                    SigAssist.CalcSigValues(hArr, vArr, StringToDouble(ConvertToString(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Voltage"))), _
                                      g_ResistanceValue(ConvertToString(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Resistance"))), _
                                      g_FrequencyValue(ConvertToString(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Frequency"))), _
                                      dArea, dResist, dCapacitance, dBF, dBR, iHpeak, iVpeak)


                    ' Numbers are written as literals through CDec and the invariant culture, so
                    ' the decimal separator is always a point and small values stay in fixed
                    ' notation: a capacitance of 1.5E-09 becomes 0.0000000015. A value beyond the
                    ' Decimal range makes CDec throw, which ends the method before any write.
                    Dim strSigId0 As String = ConvertToString(m_Signatures(sigNumber).dtSigData.Rows(0).Item("SigId"))
                    Dim strQuery0 As String = "UPDATE Signatures SET Horizontal = @Data1, Vertical = @Data2, HWUsed = '" & g_HardwareUsed _
                    & "', Resistance = " & CDec(dResist).ToString(Globalization.CultureInfo.InvariantCulture) & ", Capacitance = " & CDec(dCapacitance).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", Power = " & CDec(dArea).ToString(Globalization.CultureInfo.InvariantCulture) & ", ForwardBreakdown = " & CDec(dBF).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", ReverseBreakdown = " & CDec(dBR).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", HPeak = " & iHpeak.ToString & ", VPeak = " & iVpeak.ToString _
                    & " WHERE SigId = " & strSigId0
                    ' Element 0 is left empty. The two byte arrays sit in elements 1 and 2,
                    ' matching the @Data1 and @Data2 placeholders.
                    Dim Values0(2) As Object
                    Values0(1) = ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Horizontal"))
                    Values0(2) = ConvertToByteArray(m_Signatures(sigNumber).dtSigData.Rows(0).Item("Vertical"))
                    g_Signature.ExecuteNonQuery(strQuery0, Values0)
                    ' Cleared only after the write has returned, and the box is then invalidated
                    ' so it repaints.
                    m_Signatures(sigNumber).HardwareSet = False
                    m_Signatures(sigNumber).sig.Invalidate()
                    ' In this row "Resistance" holds the resistance setting read above, so the
                    ' computed resistance goes to Resistance_1. The Power column receives the
                    ' computed area.
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("Resistance_1") = dResist
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("Capacitance") = dCapacitance
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("Power") = dArea
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("ForwardBreakdown") = dBF
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("ReverseBreakdown") = dBR
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("HPeak") = iHpeak
                    m_Signatures(sigNumber).dtSigData.Rows(0).Item("VPeak") = iVpeak
                    ' Mirrors the new values into the cached component table, stopping at the
                    ' first row with the same SigId. SigIds are compared as strings.
                    For Each drSig In m_dtCompSigData.Rows
                        If drSig.Item("SigId").ToString = m_Signatures(sigNumber).dtSigData.Rows(0).Item("SigId").ToString Then
                            drSig.Item("Horizontal") = m_Signatures(sigNumber).dtSigData.Rows(0).Item("Horizontal")
                            drSig.Item("Vertical") = m_Signatures(sigNumber).dtSigData.Rows(0).Item("Vertical")
                            drSig.Item("Resistance_1") = dResist
                            drSig.Item("Capacitance") = dCapacitance
                            drSig.Item("Power") = dArea
                            drSig.Item("ForwardBreakdown") = dBF
                            drSig.Item("ReverseBreakdown") = dBR
                            drSig.Item("HPeak") = iHpeak
                            drSig.Item("VPeak") = iVpeak
                            Exit For
                        End If
                    Next

                ' Same sequence for the troublesheet entries, except that the component comes from
                ' m_TSCompNetId and two cached tables are patched instead of one.
                Case 2
                    If m_SigsTS Is Nothing Then Exit Sub
                    If Not m_SigsTS(sigNumber).HardwareSet Then Exit Sub
                    ' Only the presence of this row is checked, and its Name is read.
                    g_Component.GetDataRow(m_TSCompNetId.ToString, drComp)
                    If drComp Is Nothing Then Exit Sub
                    strComponent = ConvertToString(drComp.Item("Name"))
                    If DisplayMessage("You are about to replace the signature of the troublesheet scan with the hardware signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub
                    If ConvertToBoolean(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("GetImage")) Then
                        Dim strSigId As String = ConvertToString(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("SigId"))
                        Dim strQuery As String = "UPDATE Signatures SET Picture = @Data1 WHERE SigId = " & strSigId
                        Dim Values(1) As Object
                        m_SigsTS(sigNumber).HardwareImage.Save(mstrStream, ImageFormat.Bmp)
                        SigBytes = mstrStream.ToArray()
                        Values(1) = SigBytes
                        g_Signature.ExecuteNonQuery(strQuery, Values)
                        m_SigsTS(sigNumber).HardwareSet = False
                        m_SigsTS(sigNumber).sig.Invalidate()
                        m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Picture") = SigBytes
                        Exit Sub
                    End If
                    Dim dArea As Double, dResist As Double, dCapacitance As Double
                    Dim dBF As Double, dBR As Double
                    Dim iHpeak As Int16, iVpeak As Int16

                    For i = 0 To 99
                        ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Horizontal"))(i) = m_SigsTS(sigNumber).HardwareSig(i)
                        ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Vertical"))(i) = m_SigsTS(sigNumber).HardwareSig(i + 100)
                    Next

                    ' Despite the names, vArr holds the Horizontal bytes and hArr the Vertical
                    ' ones, so the arguments reach CalcSigValues in the same order as on tab 0.
                    Dim vArr As Byte() = ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Horizontal"))
                    Dim hArr As Byte() = ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Vertical"))
                    SigAssist.CalcSigValues(vArr, hArr, StringToDouble(ConvertToString(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Voltage"))), _
                                      g_ResistanceValue(ConvertToString(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Resistance"))), _
                                      g_FrequencyValue(ConvertToString(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Frequency"))), _
                                      dArea, dResist, dCapacitance, dBF, dBR, iHpeak, iVpeak)


                    Dim strSigId0 As String = ConvertToString(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("SigId"))
                    Dim strQuery0 As String = "UPDATE Signatures SET Horizontal = @Data1, Vertical = @Data2, HWUsed = '" & g_HardwareUsed _
                    & "', Resistance = " & CDec(dResist).ToString(Globalization.CultureInfo.InvariantCulture) & ", Capacitance = " & CDec(dCapacitance).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", Power = " & CDec(dArea).ToString(Globalization.CultureInfo.InvariantCulture) & ", ForwardBreakdown = " & CDec(dBF).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", ReverseBreakdown = " & CDec(dBR).ToString(Globalization.CultureInfo.InvariantCulture) _
                    & ", HPeak = " & iHpeak.ToString & ", VPeak = " & iVpeak.ToString _
                    & " WHERE SigId = " & strSigId0
                    Dim Values0(2) As Object
                    Values0(1) = ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Horizontal"))
                    Values0(2) = ConvertToByteArray(m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Vertical"))

                    g_Signature.ExecuteNonQuery(strQuery0, Values0)
                    m_SigsTS(sigNumber).HardwareSet = False
                    m_SigsTS(sigNumber).sig.Invalidate()
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Resistance_1") = dResist
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Capacitance") = dCapacitance
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Power") = dArea
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("ForwardBreakdown") = dBF
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("ReverseBreakdown") = dBR
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("HPeak") = iHpeak
                    m_SigsTS(sigNumber).dtSigData.Rows(0).Item("VPeak") = iVpeak
                    ' Both troublesheet tables keep their own copy of the row, so each is patched
                    ' separately by SigId.
                    For Each drSig In m_dtTSCompSigData.Rows
                        If drSig.Item("SigId").ToString = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("SigId").ToString Then
                            drSig.Item("Horizontal") = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Horizontal")
                            drSig.Item("Vertical") = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Vertical")
                            drSig.Item("Resistance_1") = dResist
                            drSig.Item("Capacitance") = dCapacitance
                            drSig.Item("Power") = dArea
                            drSig.Item("ForwardBreakdown") = dBF
                            drSig.Item("ReverseBreakdown") = dBR
                            drSig.Item("HPeak") = iHpeak
                            drSig.Item("VPeak") = iVpeak
                            Exit For
                        End If
                    Next
                    For Each drSig In m_dtTSSigData.Rows
                        If drSig.Item("SigId").ToString = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("SigId").ToString Then
                            drSig.Item("Horizontal") = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Horizontal")
                            drSig.Item("Vertical") = m_SigsTS(sigNumber).dtSigData.Rows(0).Item("Vertical")
                            drSig.Item("Resistance_1") = dResist
                            drSig.Item("Capacitance") = dCapacitance
                            drSig.Item("Power") = dArea
                            drSig.Item("ForwardBreakdown") = dBF
                            drSig.Item("ReverseBreakdown") = dBR
                            drSig.Item("HPeak") = iHpeak
                            drSig.Item("VPeak") = iVpeak
                            Exit For
                        End If
                    Next
                ' Other tabs have no replaceable signature, and nothing is written.
                Case Else
                    strComponent = ""
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads drTS from the database for the row's PinId, RangeId, CompScanId and SigId. The first
    ''' result row is copied over drTS by position through ItemArray, so drTS's table must have the
    ''' same columns in the same order as this select. When nothing matches, drTS keeps its values.
    ''' </summary>
    Private Sub TSUpdateSigData(ByRef drTS As DataRow)
        Dim strSQL As String
        Try
            ' The inner joins drop the result when any linked record is missing. The left join
            ' keeps ranges that have no external entry, with their RangeExternals columns left
            ' null. The extra SigType column always holds an empty string.
            strSQL = "SELECT Sequences.*, Components.*, ComponentScans.*, Pins.*, Ranges.*, " _
            & "RangeExternals.*, Signatures.* , '' as [SigType] FROM Sequences " _
            & "INNER JOIN Components ON Sequences.SeqId = Components.SeqId " _
            & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
            & "INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
            & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
            & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
            & " AND Signatures.RangeId = Ranges.RangeId " _
            & "LEFT OUTER JOIN RangeExternals ON Ranges.RangeId = RangeExternals.RangeId " _
            & "WHERE Pins.PinId = " & ConvertToString(drTS.Item("PinId")) & " AND Ranges.RangeId = " _
            & ConvertToString(drTS.Item("RangeId")) & " AND ComponentScans.CompScanId = " _
            & ConvertToString(drTS.Item("CompScanId")) & " AND Signatures.SigId = " _
            & ConvertToString(drTS.Item("SigId"))
            Dim dt As New DataTable()
            g_Scan.ExecuteQuery(strSQL, dt)
            If dt.Rows.Count > 0 Then
                drTS.ItemArray = dt.Rows(0).ItemArray.Clone()
            End If
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Event-handler entry for copying; the parameterless overload does the work.
    ''' </summary>
    Private Sub SigCopy(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            SigCopy()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the selected box's content into a new 32-bit bitmap of the box's size and puts it on
    ''' the clipboard. The drawing routine is chosen by tab and, on the signature tabs, by the row's
    ''' Tester column.
    ''' </summary>
    Private Sub SigCopy()
        Dim drRange As DataRow = Nothing
        Dim drPin As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim bm As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Dim pn As Pen = Nothing
        Try
            bm = New Bitmap(m_CurrentSig.Width, m_CurrentSig.Height, Imaging.PixelFormat.Format32bppArgb)
            g = Graphics.FromImage(bm)
            Dim p As PictureBox = m_CurrentSig
            Dim r As Rectangle
            r.Width = m_CurrentSig.Width : r.Height = m_CurrentSig.Height
            ' r starts at the origin, so drawing is clipped to the box's own size.
            g.SetClip(r)
            Try
                ' If clearing fails, the error is ignored and drawing goes on over the uncleared
                ' bitmap.
                g.Clear(m_SigBackColor)
            Catch
            End Try
            pn = New Pen(Color.Gray)
            ' Width - 1 and Height - 1 keep the right and bottom edges of the gray frame inside
            ' the bitmap.
            g.DrawRectangle(pn, 0, 0, m_CurrentSig.Width - 1, m_CurrentSig.Height - 1)
            ' The clipboard is emptied before any branch runs, so a branch that exits early leaves
            ' it empty.
            Clipboard.Clear()
            Select Case TabControl.SelectedIndex
                Case 0, 2
                    Dim sigs() As StructSig = Nothing
                    Select Case TabControl.SelectedIndex
                        Case 0
                            sigs = m_Signatures
                        Case 2
                            sigs = m_SigsTS
                    End Select
                    ' Names longer than five characters are not signature boxes. A five-character
                    ' name carries a two-digit index and a shorter one a single digit, so a
                    ' five-character name ending in "12" gives 12.
                    If p.Name.Length > 5 Then Exit Sub
                    If sigs Is Nothing Then Exit Sub
                    Dim iLen As Integer = 1
                    If p.Name.Length > 4 Then iLen = 2
                    Dim sigNumber As Integer = ConvertToInteger(Strings.Right(p.Name, iLen))
                    ' An index outside the array's bounds copies nothing.
                    If sigNumber < LBound(sigs) Or sigNumber > UBound(sigs) Then Exit Sub
                    ' A box whose entry has no data table, or an empty one, is greyed out instead
                    ' of copied.
                    If sigs(sigNumber).dtSigData Is Nothing Then
                        sigs(sigNumber).sig.BackColor = Color.DarkGray
                        Exit Sub
                    End If
                    If sigs(sigNumber).dtSigData.Rows.Count <= 0 Then
                        sigs(sigNumber).sig.BackColor = Color.DarkGray
                        Exit Sub
                    End If
                    ' Any Tester value other than blank or "Tracker" is drawn with the external
                    ' routine, using that row's RangeId and CompNetId.
                    If (ConvertToString(sigs(sigNumber).dtSigData.Rows(0).Item("Tester")).Trim <> "Tracker") And (ConvertToString(sigs(sigNumber).dtSigData.Rows(0).Item("Tester")).Trim <> "") Then
                        DrawExternalGraticuleAndSignature(p, g, ConvertToLong(sigs(sigNumber).dtSigData.Rows(0).Item("RangeId")), ConvertToLong(sigs(sigNumber).dtSigData.Rows(0).Item("CompNetId")), Nothing, Nothing, Nothing, Nothing, 0)
                    Else
                        DrawGraticuleAndSignature(p, g, Nothing)
                    End If
                    Clipboard.SetImage(bm)
                ' Tabs 3 and 4 draw without a data row.
                Case 3, 4
                    DrawGraticuleAndSignature(p, g, Nothing)
                    Clipboard.SetImage(bm)
                ' For the external waveform tabs the graticule is drawn into the bitmap first. The
                ' tab's waveform set, chosen by tab name, is then passed to DrawExternalWaveform
                ' with its last argument True.
                Case 6, 7, 8, 9
                    DrawExternalGraticule(p, g, Nothing, Nothing, Nothing, Nothing, 0, -1)
                    Select Case TabControl.SelectedTab.Name
                        Case "TabExternal1"
                            DrawExternalWaveform(1, m_External1Waveform, m_External1HoldWaveform, pbExternal1, m_External1WaveformBitmap, True)
                        Case "TabExternal2"
                            DrawExternalWaveform(2, m_External2Waveform, m_External2HoldWaveform, pbExternal2, m_External2WaveformBitmap, True)
                        Case "TabExternal3"
                            DrawExternalWaveform(3, m_External3Waveform, m_External3HoldWaveform, pbExternal3, m_External3WaveformBitmap, True)
                        Case "TabExternal4"
                            DrawExternalWaveform(4, m_External4Waveform, m_External4HoldWaveform, pbExternal4, m_External4WaveformBitmap, True)
                    End Select
                ' Tab 1 copies nothing.
                Case 1
                ' Tab 5 draws from the current range and pin selections. m_Tester picks the
                ' routine the same way the Tester column does on the signature tabs.
                Case 5
                    g_Range.GetCurrentDataRow(drRange)
                    g_Pin.GetCurrentDataRow(drPin)
                    g_Component.GetCurrentDataRow(drComp)
                    g_Sequence.GetCurrentDataRow(drSeq)
                    If m_Tester = "Tracker" Or m_Tester = "" Then
                        DrawGraticuleAndSignature(p, g, drRange)
                    Else
                        DrawExternalGraticuleAndSignature(p, g, ConvertToLong(drRange.Item("RangeId")), ConvertToLong(drPin.Item("CompNetId")), Nothing, Nothing, Nothing, Nothing, 0)
                    End If
                    Clipboard.SetImage(bm)
            End Select
        Catch ex As Exception
            DisplayException(ex)
        Finally
            If pn IsNot Nothing Then pn.Dispose()
            If g IsNot Nothing Then g.Dispose()
            If bm IsNot Nothing Then bm.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the index that ends a signature box's name. A four-character name gives its last digit
    ''' and a five-character name its last two, so names ending in "7" and "12" give 7 and 12. Any
    ''' other length, a missing box or name, or a conversion error returns -1.
    ''' </summary>
    Private Function GetSignatureBoxIndex(ByVal b As PictureBox) As Integer
        Dim iLen As Integer = 1
        Try
            If b Is Nothing Then Return -1
            If b.Name Is Nothing Then Return -1
            Select Case b.Name.Length
                Case 4
                    iLen = 1
                Case 5
                    iLen = 2
                Case Else
                    iLen = 0
            End Select
            If iLen = 0 Then Return -1
            Return ConvertToInteger(Strings.Right(b.Name, iLen))
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Picks the signature array for the selected tab: m_Signatures for tab 0, m_SigsTS for tab 2,
    ''' and Nothing for any other tab or on error.
    ''' </summary>
    Private Function GetSignatureDataArray() As StructSig()
        Try
            With TabControl
                Select Case TabControl.SelectedIndex
                    Case 0
                        Return m_Signatures
                    Case 2
                        Return m_SigsTS
                End Select
            End With
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks in turn that the box's index parses, that the tab has a signature array, that the
    ''' index is below the array's length, and that the entry has at least one data row.
    ''' </summary>
    Private Function HaveSignatureData(ByVal b As PictureBox) As Boolean
        Try
            Dim sigNumber As Integer = GetSignatureBoxIndex(b)
            If sigNumber = -1 Then Return False
            Dim sigs() As StructSig = GetSignatureDataArray()
            If sigs Is Nothing Then Return False
            If sigNumber >= sigs.Length Then Return False
            If sigs(sigNumber).dtSigData Is Nothing Then Return False
            If sigs(sigNumber).dtSigData.Rows.Count <= 0 Then Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return True
    End Function


End Class
