Option Strict Off
Option Explicit On

Imports HWVDBDatabase.ModDatabase
Imports HWVDBDatabase.FormVDEST
Imports ZenmeLia.ModGlobal
Imports ZenmeLia.Activation
Imports ZenmeLia.ModReport
Imports ZenmeLia.FormReportWriter
Imports ZenmeLia.FormReportDesigner
Imports System.Xml.Serialization

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Signature"
    ''' <summary>
    ''' Returns False only when a Tracker setup or query step fails. The external-instrument path
    ''' always reaches Return True.
    ''' </summary>
    Public Function ScanSigUpdate(ByVal drCompNet As System.Data.DataRow, ByVal drPin As System.Data.DataRow, ByVal drRange As System.Data.DataRow) As Boolean
        Dim drTrackerpbE As DataRow = Nothing
        Dim drCompEx As DataRow = Nothing
        Dim drSeqEx As DataRow = Nothing
        Dim dt1, dth, dts As DataTable
        Dim sSQL As String
        Dim sRangeSystemNumber As Integer

        ' A blank Tester uses system number 0. Otherwise GetRangeSystemNumber supplies the
        ' ExternalNumber used to pick the external rows further down.
        If ConvertToString(drRange.Item("Tester")).Trim = "" Then
            Me.m_Tester = "Tracker"
            sRangeSystemNumber = 0
        Else
            Me.m_Tester = ConvertToString(drRange.Item("Tester")).Trim
            sRangeSystemNumber = GetRangeSystemNumber(drRange)
        End If

        If m_Tester = "Tracker" Or m_Tester = "" Then
            If g_Tracker IsNot Nothing Then
                If Not SetVRF(drRange) Then Return False
                If Not SetPulseGenerator(drPin) Then Return False
                If Not SetSignatureSettings(drRange) Then Return False
            Else
                ' With no tracker connected, Delay is read as seconds and the thread sleeps
                ' instead of scanning. For example, "0.5" gives 500 ms.
                Threading.Thread.Sleep(ConvertToDouble(ConvertToString(drRange.Item("Delay"))) * 1000)
            End If
        ElseIf GetNFSAFeature() Or GetL3ScopeFeature() Or GetAccessRFFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
            If Not (m_Tester = "Tracker" Or m_Tester = "") Then
                ExternalSetRangeSettings(drRange)
                ExternalSetPinCompSeqSettings(drRange, ConvertToLong(drCompNet.Item("CompNetId")))
            End If
        End If
        If m_Tester = "Tracker" Or m_Tester = "" Then
            If g_Tracker IsNot Nothing Then
                ' Drain sequence: turn the output on, reapply the settings, wait g_OptGeneral(16)
                ' ms, turn the output off, then reapply the settings once more before querying.
                If ConvertToBoolean(drRange.Item("Drain")) Then
                    Call SetOutput(drPin, True)
                    If Not SetSignatureSettings(drRange) Then Return False
                    Threading.Thread.Sleep(ConvertToInteger(g_OptGeneral(16)))
                    Call SetOutput(drPin, False)
                    If Not SetSignatureSettings(drRange) Then Return False
                End If
                g_Dorrovel.DoScanZMotorPower(False)
                ' Motor power is restored before the early return, so a failed query never leaves
                ' the Z motor unpowered.
                If Not QuerySignature(drRange) Then g_Dorrovel.DoScanZMotorPower(True) : Return False
                g_Dorrovel.DoScanZMotorPower(True)
            End If
        End If
        If GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
            If Not (m_Tester = "Tracker" Or m_Tester = "") Then
                g_Dorrovel.DoScanZMotorPower(False)
                ExternalQueryRange(drRange)
                g_Dorrovel.DoScanZMotorPower(True)
            End If
        End If
        Me.picScanningSignature.Refresh()
        If m_Tester = "Tracker" Or m_Tester = "" Then
            If g_Tracker IsNot Nothing Then
                ' The signature is drawn only while the second tab (index 1) is selected.
                If TabControl.SelectedIndex = peTabIndex.TabScanning Then
                    Using gSig As System.Drawing.Graphics = Me.picScanningSignature.CreateGraphics()
                        DrawGraticuleAndSignature(Me.picScanningSignature, gSig, drRange)
                    End Using
                End If
            End If
        Else
            ' Each of these lookups keys on the range's PinId, CompNetId or sequence id together
            ' with sRangeSystemNumber. If no row is found, the matching variable stays Nothing.
            sSQL = "SELECT * FROM PinExternals WHERE PinId = " & ConvertToLong(drRange.Item("PinId")).ToString() & " AND ExternalNumber = " & sRangeSystemNumber.ToString()
            dth = New DataTable()
            If g_PinExternal.ExecuteQuery(sSQL, dth) Then
                If dth IsNot Nothing AndAlso dth.Rows.Count > 0 Then drTrackerpbE = dth.Rows(0)
            End If
            sSQL = "SELECT * FROM ComponentExternals WHERE CompNetId = " & ConvertToLong(drCompNet.Item("CompNetId")).ToString() & " AND ExternalNumber = " & sRangeSystemNumber.ToString()
            dt1 = New DataTable()
            If g_CompExternal.ExecuteQuery(sSQL, dt1) Then
                If dt1 IsNot Nothing AndAlso dt1.Rows.Count > 0 Then drCompEx = dt1.Rows(0)
            End If
            sSQL = "SELECT * FROM SequenceExternals WHERE SeqId = " & g_Sequence.GetId() & " AND ExternalNumber = " & sRangeSystemNumber.ToString()
            dts = New DataTable()
            If g_SeqExternal.ExecuteQuery(sSQL, dts) Then
                If dts IsNot Nothing AndAlso dts.Rows.Count > 0 Then drSeqEx = dts.Rows(0)
            End If
            ' Any external row that was not found is passed as Nothing.
            Using gExt As System.Drawing.Graphics = Me.picScanningSignature.CreateGraphics()
                DrawExternalGraticuleAndSignature(Me.picScanningSignature, gExt, 0, 0, drRange, drTrackerpbE, drCompEx, drSeqEx, 0)
            End Using
            ' All three tables are created on this path, so they can be cleared and disposed
            ' without null checks.
            dth.Clear()
            dth.Dispose()
            dth = Nothing
            dt1.Clear()
            dt1.Dispose()
            dt1 = Nothing
            dts.Clear()
            dts.Dispose()
            dts = Nothing
        End If
        Return True
    End Function

#End Region

End Class
