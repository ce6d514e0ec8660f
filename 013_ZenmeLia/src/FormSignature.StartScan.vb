Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Event Definitions "
#End Region

#Region " Parameters for passing to Scan form "
#End Region

#Region " Controls "
#End Region

#Region " Delete Previous Scan "
    ' +------------------------------------------------------------------------+
    ' | DeletePreviousScan                                                     |
    ' |   This function deletes the previous scan considering following      |
    ' |   - if 'Compare' or 'Minmax' then don't delete.                        |
    ' |   - if 'Compare' and 'Minmax' then don't delete.                       |
    ' |   - if user scan component then the latest scan of that component is   |
    ' |     deleted unless it is compare or minmax.                            |
    ' |   - if user scan sequence then all component scan will be deleted if   |
    ' |     no component scan data is Compare or minmax                        |
    ' |   - In all cases stimulus table remain unchanged.                      |
    ' +------------------------------------------------------------------------+
    Private Function DeletePreviousScan(ByVal bComponentScan As Boolean, ByVal bContinuous As Boolean) As MsgBoxResult
        ' Left unset in continuous mode when the latest scan is protected, so the function then
        ' returns the enum's default of 0, which matches none of Ok, Yes, No or Cancel.
        Dim MBTemp As MsgBoxResult
        Dim Minmax As Boolean = False
        Dim Compare As Boolean = False
        Dim drData As DataRow
        Dim dtScans As DataTable
        Dim sql As String
        Dim CurDate As System.DateTime
        Dim sCurSeqScanId As String
        Dim LastName As String

        Try

            ' No is returned without touching the database when option entry 3 is the string
            ' "False" or there is no g_Scan to query.
            If g_OptScan(3) = "False" Then Return MsgBoxResult.No
            If g_Scan Is Nothing Then Return MsgBoxResult.No

            If bComponentScan Then
                ' Sorted newest first by ScanDateTime, so Rows(0) is the latest scan of the
                ' current component; the id is joined in unquoted, so it must be numeric text.
                sql = "SELECT * FROM ComponentScans WHERE CompNetId = " & g_Component.GetId() & " ORDER BY ScanDateTime DESC"
                dtScans = New DataTable
                g_Scan.ExecuteQuery(sql, dtScans)
                If dtScans.Rows.Count > 0 Then
                    drData = dtScans.Rows(0)
                    ' Continuous runs never prompt: the latest scan is deleted silently and Yes
                    ' returned, but only when neither its Compare nor its MinMax flag is set.
                    If (bContinuous) Then

                        If (ConvertToBoolean(drData("Compare")) = False And ConvertToBoolean(drData("MinMax")) = False) Then
                            sql = "DELETE FROM ComponentScans WHERE CompScanId = " & ConvertToString(drData("CompScanId"))
                            g_Scan.ExecuteNonQuery(sql, True)
                            RefreshSignaturesTab(False)
                            MBTemp = MsgBoxResult.Yes
                        End If
                    Else
                        ' Compare is tested before MinMax, so a scan with both flags gets the
                        ' reference message; either message is OkOnly and its result is returned
                        ' as is.
                        If ConvertToBoolean(drData("Compare")) Then
                            Return DisplayMessage("The previous scan of " & g_Component.GetName & " serial number [" & ConvertToString(drData("SerialNumber")) & "] scanned on " & ConvertToString(drData("ScanDateTime")) & " is set as a reference and will not be deleted.", MsgBoxStyle.OkOnly, "Delete Previous Scan", False)
                        ElseIf ConvertToBoolean(drData("MinMax")) Then
                            Return DisplayMessage("The previous scan of " & g_Component.GetName & " serial number [" & ConvertToString(drData("SerialNumber")) & "] created on " & ConvertToString(drData("ScanDateTime")) & " is a Min/Max scan and will not be deleted.", MsgBoxStyle.OkOnly, "Delete Previous Scan", False)
                        Else
                            ' Only Yes deletes the row and refreshes the signatures tab; No or
                            ' Cancel is returned unchanged so the caller can decide whether to go
                            ' on.
                            MBTemp = DisplayMessage("The previous scan of " & g_Component.GetName & " serial number [" & ConvertToString(drData("SerialNumber")) & "] scanned on " & ConvertToString(drData("ScanDateTime")) & " will be deleted.", MsgBoxStyle.YesNoCancel, "Delete Previous Scan", False)
                            If MBTemp = MsgBoxResult.Yes Then
                                sql = "DELETE FROM ComponentScans WHERE CompScanId = " & ConvertToString(drData("CompScanId"))
                                g_Scan.ExecuteNonQuery(sql, True)
                                RefreshSignaturesTab(False)
                            End If
                        End If
                    End If
                    Return MBTemp
                End If
                ' Reached only when the component has no earlier scans, after which the function
                ' falls through and returns Ok.
                dtScans.Clear()
                dtScans.Dispose()
                dtScans = Nothing
            Else
                ' Component scans are joined through Components to the current sequence, and the
                ' newest one, whatever its component, identifies the latest sequence scan through
                ' its SequenceScanId.
                sql = "SELECT ComponentScans.* FROM ComponentScans, Components, Sequences WHERE ComponentScans.CompNetId = Components.CompNetId AND Sequences.SeqId = Components.SeqId AND Sequences.SeqId = " & g_Sequence.GetId & " ORDER BY ComponentScans.ScanDateTime DESC"
                dtScans = New DataTable
                g_Scan.ExecuteQuery(sql, dtScans)
                If dtScans.Rows.Count > 0 Then
                    drData = dtScans.Rows(0)
                    ' Serial number, date and SequenceScanId are copied out first because the
                    ' table is discarded and rebuilt for the count queries below.
                    LastName = ConvertToString(drData("SerialNumber"))
                    CurDate = ConvertToDate(drData("ScanDateTime"))
                    sCurSeqScanId = ConvertToString(drData("SequenceScanId"))
                    Compare = False
                    Minmax = False
                    dtScans.Clear()
                    dtScans.Dispose()
                    dtScans = Nothing
                    ' One flagged component protects the whole sequence scan; e.g. a sequence scan
                    ' of five components where one has Compare = True gives a count of 1, so
                    ' Compare becomes True and nothing is deleted.
                    sql = "SELECT COUNT(*) FROM ComponentScans WHERE Compare = True AND SequenceScanId = " & sCurSeqScanId
                    dtScans = New DataTable
                    g_Signature.ExecuteQuery(sql, dtScans)
                    If dtScans.Rows.Count > 0 Then
                        If ConvertToInteger(dtScans.Rows(0)(0)) > 0 Then Compare = True
                    End If
                    dtScans.Clear()
                    dtScans.Dispose()
                    dtScans = Nothing
                    ' Same count for the MinMax flag over the same SequenceScanId; these two
                    ' counts run through g_Signature while the reads and deletes use g_Scan.
                    sql = "SElECT COUNT(*) FROM ComponentScans WHERE MinMax = True AND SequenceScanId = " & sCurSeqScanId
                    dtScans = New DataTable
                    g_Signature.ExecuteQuery(sql, dtScans)
                    If dtScans.Rows.Count > 0 Then
                        If ConvertToInteger(dtScans.Rows(0)(0)) > 0 Then Minmax = True
                    End If
                    ' In continuous mode only the ComponentScans rows of that sequence scan are
                    ' removed; its SequenceScans row is left in place.
                    If (bContinuous) Then
                        If (Compare = False And Minmax = False) Then
                            sql = "DELETE FROM ComponentScans WHERE SequenceScanId = " & sCurSeqScanId
                            g_Scan.ExecuteNonQuery(sql, True)
                            RefreshSignaturesTab(False)
                            MBTemp = MsgBoxResult.Yes
                        End If
                    Else
                        ' As in the component case, a reference flag takes priority over a Min/Max
                        ' flag when choosing the message.
                        If Compare = True Then
                            Return DisplayMessage("One or more of the component scans of the previous scan of  serial number [" & LastName & "] scanned on " & CurDate & " is set as a reference. No scans will be deleted.", MsgBoxStyle.OkOnly, "Delete Previous Scan", False)
                        ElseIf Minmax = True Then
                            Return DisplayMessage("One or more of the component scans of the previous scan of  serial number [" & LastName & "] created on " & CurDate & " is a Min/Max scan. No scans will be deleted.", MsgBoxStyle.OkOnly, "Delete Previous Scan", False)
                        Else
                            MBTemp = DisplayMessage("The previous scan of  serial number [" & LastName & "] scanned on " & CurDate & " will be deleted.", MsgBoxStyle.YesNoCancel, "Delete Previous Scan", False)
                            If MBTemp = MsgBoxResult.Yes Then
                                ' Component rows go first, then the SequenceScans row itself, with
                                ' the signatures tab refreshed after each delete.
                                sql = "DELETE FROM ComponentScans WHERE SequenceScanId = " & sCurSeqScanId
                                g_Scan.ExecuteNonQuery(sql, True)
                                RefreshSignaturesTab(False)
                                sql = "DELETE FROM SequenceScans WHERE SeqScanId = " & sCurSeqScanId
                                g_Scan.ExecuteNonQuery(sql, True)
                                RefreshSignaturesTab(False)
                            End If
                        End If
                    End If
                    dtScans.Clear()
                    dtScans.Dispose()
                    dtScans = Nothing
                    ' Yes after a deletion, the user's No or Cancel, or the default 0 when a
                    ' continuous run found the scan protected.
                    Return MBTemp
                End If
            End If
            ' Ok means there was no earlier scan to delete, in either mode.
            Return MsgBoxResult.Ok
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Only reached after an exception has been shown, so callers see Cancel for any failure.
        Return MsgBoxResult.Cancel
    End Function
#End Region

#Region " Start SCAN Button "
    ' +------------------------------------------------------------------------+
    ' | btnStartSCAN_Click                                                     |
    ' |   Starts a scan of a Component or Sequence.  To determine which type   |
    ' | of scan to perform, checks the currently selected node in the Design   |
    ' | TreeView.                                                              |
    ' +------------------------------------------------------------------------+
    Private Sub btnStartSCAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartSCAN.Click
        Dim liter As Integer
        Try
            '--- disallow another press if already in the middle of a long scan
            If g_ScanInProcess Then Exit Sub

            ' A sequence with a non-empty id other than "0" is required; these exits come before
            ' any control is disabled, so nothing needs restoring.
            If g_Sequence Is Nothing Then Exit Sub
            If g_Sequence.GetId Is Nothing Then Exit Sub
            If g_Sequence.GetId = "0" Then Exit Sub
            '=== Check if external stimulus is selected ===
            If Not g_External Is Nothing Then
                ' Channels 1 to 4 are checked independently; e.g. if only channel 2 is initialized
                ' and needs a stimulus, stim becomes True and a stimulus must be chosen, while an
                ' uninitialized channel is ignored even if it would need one.
                Dim stim As Boolean = False
                If g_External.GetInit(1) Then
                    If g_External.RequiresStimulus(1) Then stim = True
                End If
                If g_External.GetInit(2) Then
                    If g_External.RequiresStimulus(2) Then stim = True
                End If
                If g_External.GetInit(3) Then
                    If g_External.RequiresStimulus(3) Then stim = True
                End If
                If g_External.GetInit(4) Then
                    If g_External.RequiresStimulus(4) Then stim = True
                End If
                If stim Then
                    ' SelectedIndex is -1 when nothing has been chosen in the combo box.
                    If cboStimulus.SelectedIndex < 0 Then
                        DisplayMessage("Select the Stimulus for the scan.", MsgBoxStyle.OkOnly, "Scan", False)
                        Exit Sub
                    End If
                End If
            End If
            '=== End Check ==============================

            g_ScanInProcess = True
            ' Pending tree edits are applied before the Design grids and the other panes are
            ' locked for the scan; g_ScanInProcess, set just above, makes repeat clicks skip
            ' starting another scan while DoScan runs.
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            '** Disable all gridview in Design Tabpage
            g_Dorrovel.TreeFormGridEnable(False, 4)
            '** Disable all panel except Signature pane.
            g_Dorrovel.EnablePanes(False, True, False, False, False, False)

            ' Scan options are locked so they cannot be toggled during the scan; only
            ' chkScanList's value is passed to DoScan directly.
            chkScanContinuous.Enabled = False
            chkStopOnFailureSCAN.Enabled = False
            chkScanList.Enabled = False

            ' DoScan receives the timing and counter text boxes, the serial number box, operator
            ' text, result label and the three scan buttons, and scans the whole current sequence
            ' by its id.
            DoScan(txtStartSCAN, txtEstimatedSCAN, txtElapsedSCAN, txtRemainingSCAN, txtCountSCAN, txtCounterSCAN, g_Sequence.GetId(), txtSerialNumber, txtOperator.Text, lblResults, _
                    btnStartSCAN, btnStopSCAN, btnContinueSCAN, False, True, liter, chkScanList.Checked, False, "")

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Runs after both a normal finish and an exception, putting checkboxes, panes and grids
        ' back to enabled and updating the grids.
        chkScanContinuous.Enabled = True
        chkStopOnFailureSCAN.Enabled = True
        chkScanList.Enabled = True
        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
        '** Enable all gridview in Design Tabpage
        g_Dorrovel.TreeFormGridEnable(True, 4)
        g_Dorrovel.TreeFormGridUpdate(4, False)
        ' Listeners are told the scan ids only when option entry 16 is the string "True".
        If g_OptScan(16) = "True" Then
            RaiseEvent SelectedScanChange(m_SeqScanId, m_CompScanId)
        End If
        btnTroublesheetSCAN.Focus()
        ' Cleared last, so the button stays blocked until every control has been restored.
        g_ScanInProcess = False
    End Sub
#End Region

#Region " All pins scannable "
    ''' <summary>
    ''' Returns True when no testable prober scan pin in scope lacks a taught position; ScanLevel
    ''' must be "Sequence" or "Component", and CompNetId is needed for the latter.
    ''' </summary>
    Private Function AllPinsScannable(ByVal ScanLevel As String, Optional ByVal CompNetId As String = "") As Boolean
        Dim dt As DataTable
        Dim sQuery As String
        Dim bErrorOccur As Boolean

        Try
            ' With no prober there is nothing to teach, so the check passes; with no sequence it
            ' fails.
            If g_Prober Is Nothing Then Return True
            If g_Sequence Is Nothing Then Return False

            sQuery = ""
            Select Case ScanLevel
                Case "Sequence"
                    ' A pin counts as untaught only when both Z1X and Z1Y are 0 or less; e.g. X=0,
                    ' Y=0 is untaught, while X=12, Y=0 passes, and only Prober pins with Test and
                    ' ScanPin set are looked at.
                    sQuery = "SELECT Components.Name as [ComponentName], Pins.Name as [PinName], Pins.ScanPin as [ScanPin] " &
                     "FROM Components INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId " &
                     "WHERE Z1X <= 0 AND Z1Y <= 0 AND Components.SeqId = " & g_Sequence.GetId() & " AND ConnectionType = 'Prober' AND Test = TRUE AND Pins.ScanPin = True"
                Case "Component"
                    sQuery = "SELECT Components.Name as [ComponentName], Pins.Name as [PinName], Pins.ScanPin as [ScanPin] " &
                     "FROM Components INNER JOIN Pins ON Pins.CompNetId = Components.CompNetId " &
                     "WHERE Z1X <= 0 AND Z1Y <= 0 AND Components.CompNetId = " & CompNetId & " AND ConnectionType = 'Prober' AND Test = TRUE AND Pins.ScanPin = True"
            End Select
            dt = New DataTable
            g_Sequence.ExecuteQuery(sQuery, dt)
            If dt Is Nothing Then Return False
            ' Only the first offending pin is named in the message, and False stops the scan.
            If dt.Rows.Count > 0 Then
                DisplayMessage("Component: " & ConvertToString(dt.Rows(0)("ComponentName")) & ", Pin: " & ConvertToString(dt.Rows(0)("PinName")) & _
                               ", ScanPin: " & ConvertToString(dt.Rows(0)("ScanPin")) & _
                               " has no X, Y values. Please do teaching before scanning.", MsgBoxStyle.Information, "Scanning", False)
                Return False
            End If
            dt.Clear()
            dt.Dispose()
            dt = Nothing
            Return True
        Catch ex As Exception
            ' Any query failure is shown and the function returns False.
            DisplayException(ex)
        End Try
        Return False
    End Function
#End Region

#Region " Check if serial number and operator are typed correctly "
    ''' <summary>
    ''' True only when the serial number is non-empty and neither value contains a single or double
    ''' quote; an empty operator name is accepted.
    ''' </summary>
    Public Function ValidSerialNumberOperator(ByVal sn As String, ByVal op As String) As Boolean
        Try
            ' In Visual Basic, comparing Nothing with "" is True, so a missing serial number is
            ' caught here too.
            If sn = "" Then
                DisplayMessage("Please enter serial number.", MsgBoxStyle.OkOnly, "Scanning", False)
                Return False
            End If

            ' Either quote character in either value rejects both; e.g. serial AB'12 with operator
            ' Tom fails.
            If sn.IndexOf("'"c) < 0 And sn.IndexOf(""""c) < 0 And _
               op.IndexOf("'"c) < 0 And op.IndexOf(""""c) < 0 Then
                Return True
            Else
                DisplayMessage("Single quote and double quote are not allowed in both Serial Number and Operator Name.", MsgBoxStyle.OkOnly, "Scanning", False)
                Return False
            End If
        Catch ex As Exception
            ' After an exception is shown the function ends without a Return, so it yields False.
            DisplayException(ex)
        End Try
    End Function
#End Region

End Class
