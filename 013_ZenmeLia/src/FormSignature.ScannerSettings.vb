Imports ZenmeLia.TrackerClass.DorrovelTracker
Imports ZenmeLia.ProberClass.TaltaRio
Imports System.Security
Imports HWVDBDatabase
Imports HWVDBConvert
Imports ZenmeLia.DorrovelRemoteRTCASS
Imports ZenmeLia.AlignClass.DorrovelAlign
Imports ZenmeLia.DorrovelRemote
Imports ZenmeLia.StimulusControl.DorrovelStimulus

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the tracker's two common relays from stored program data. The pin row gives the
    ''' channel, and the range row names up to two common pins. The component net row gives the
    ''' package and pin count needed to turn a common pin into a relay number. Returns True only
    ''' when the tracker accepts the relays; a missing tracker, a missing row or a tracker error
    ''' shows a message and returns False.
    ''' </summary>
    Private Function SetCommonRelays(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow) As Boolean
        Try
            Dim strChannel As String
            Dim iCommon1 As Integer
            Dim iCommon2 As Integer
            Dim ucCommon1 As Short
            Dim ucCommon2 As Short

            ' Zero is what gets sent for an unused common, so both relays must start at zero. A
            ' CommonPin of 0 in the range row skips the lookup and leaves its relay at 0.
            iCommon1 = 0
            iCommon2 = 0
            ucCommon1 = 0
            ucCommon2 = 0

            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            'Check if component net
            If drCompNet Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            'Check if pin
            If drPin Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            'Check if program net recipe
            If drRange Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            ' Both commons are looked up on the pin's own channel.
            strChannel = ConvertToString(drPin("Channel"))

            'if common1 <> 0 then
            If (ConvertToInteger(drRange("CommonPin1")) <> 0) Then
                ' iCommon1 is passed to the lookup to receive the relay number; if the lookup does
                ' not change it, the relay sent stays 0.
                g_GetRelayNumber(ConvertToString(drCompNet("Package")), ConvertToInteger(drCompNet("NumberOfPins")), ConvertToShort(drRange("CommonPin1")), strChannel, iCommon1, True)
            End If

            'if common2 <> 0 then
            If (ConvertToInteger(drRange("CommonPin2")) <> 0) Then
                g_GetRelayNumber(ConvertToString(drCompNet("Package")), ConvertToInteger(drCompNet("NumberOfPins")), ConvertToShort(drRange("CommonPin2")), strChannel, iCommon2, True)
            End If

            ' The tracker takes relay numbers as Short, so the looked-up integers are narrowed
            ' here before the call.
            ucCommon1 = ConvertToShort(iCommon1)
            ucCommon2 = ConvertToShort(iCommon2)

            'Set the program net's data rows common relays
            Dim err As TrackerError = g_Tracker.SetCommonRelays(ucCommon1, ucCommon2)

            ' The tracker's own error text is shown here, unlike the combo-box overload, which
            ' always shows a fixed message.
            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Reached only after an exception has been displayed.
        Return False
    End Function

    ''' <summary>
    ''' Sends the two values to the tracker unchanged. Unlike the other overloads, there is no
    ''' package or channel lookup. Callers must pass values already in the form the tracker takes,
    ''' with 0 for an unused common.
    ''' </summary>
    Private Function SetCommonRelays(ByVal iCommonPin1 As Integer, ByVal iCommonPin2 As Integer) As Boolean
        Try
            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            'Set the program net's data rows common relays
            Dim err As TrackerError = g_Tracker.SetCommonRelays(ConvertToShort(iCommonPin1), ConvertToShort(iCommonPin2))
            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sets the common relays from the operator's choices on the form: package, pin count and the
    ''' two common combo boxes, always on channel A. When bQuerySiganture is True, a new signature
    ''' is read, the scanner picture is repainted and stored signatures are cleared. This keeps
    ''' stored signatures from sitting beside a reading taken under the new relays.
    ''' </summary>
    Private Function SetCommonRelays(Optional ByVal bQuerySiganture As Boolean = True) As Boolean
        Try
            Dim strChannel As String = "A"
            Dim iCommon1 As Integer = 0
            Dim iCommon2 As Integer = 0
            Dim ucCommon1 As Short = 0
            Dim ucCommon2 As Short = 0

            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set common relays on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            'if common1 <> 0 then
            If (cboCommon1.Text <> "" And cboCommon1.Text <> "0") Then
                g_GetRelayNumber(cboPackage.Text, ConvertToInteger(cboNumberOfPins.Text), ConvertToShort(cboCommon1.Text), strChannel, iCommon1, True)
            End If

            'if common2 <> 0 then
            If (cboCommon2.Text <> "" And cboCommon2.Text <> "0") Then
                g_GetRelayNumber(cboPackage.Text, ConvertToInteger(cboNumberOfPins.Text), ConvertToShort(cboCommon2.Text), strChannel, iCommon2, True)
            End If

            ucCommon1 = ConvertToShort(iCommon1)
            ucCommon2 = ConvertToShort(iCommon2)

            'Set the program net's data rows common relays
            Dim err As TrackerError = g_Tracker.SetCommonRelays(ucCommon1, ucCommon2)
            ' A fixed message is shown here rather than the tracker's error text.
            If err <> TrackerError.NoError Then
                DisplayMessage("Cannot set common relays on Tracker.", MsgBoxStyle.Critical, "Set Common Relays", True)
                Return False
            End If

            ' If the query fails, the method returns False before repainting or clearing, so
            ' stored signatures survive a failed read.
            If bQuerySiganture Then
                'Query signature
                If Not QuerySignature() Then
                    Return False
                End If

                picScannerSignature.Invalidate()

                ClearStoredSignatures()
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Maps a mode text ("Pulse" or "DC") and a polarity text to the tracker's PulseType. Matching
    ''' is case sensitive, and any pair not listed gives Off. For example, ("Pulse", "+-") gives
    ''' PulseBipolar, ("DC", "+-") gives Off and ("pulse", "+") gives Off.
    ''' </summary>
    Private Function GetPulseType(ByVal p As String, ByVal pt As String) As PulseType
        Try
            Select Case p
                Case "Pulse"
                    Select Case pt
                        Case "+"
                            Return TrackerClass.DorrovelTracker.PulseType.PulsePlus
                        Case "-"
                            Return TrackerClass.DorrovelTracker.PulseType.PulseMinus
                        Case "+-"
                            Return TrackerClass.DorrovelTracker.PulseType.PulseBipolar
                    End Select
                Case "DC"
                    Select Case pt
                        Case "+"
                            Return TrackerClass.DorrovelTracker.PulseType.DCPlus
                        Case "-"
                            Return TrackerClass.DorrovelTracker.PulseType.DCMinus
                    End Select
            End Select

            Return TrackerClass.DorrovelTracker.PulseType.Off
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Programs the pulse generator from a pin row. The Pulse column selects off, DC or pulsed
    ''' output, and PulseType selects the polarity. DutyCycle and PulseLevel from the same row are
    ''' sent with it. Returns False with a message if the tracker is absent or reports an error.
    ''' </summary>
    Private Function SetPulseGenerator(ByVal drPin As DataRow) As Boolean
        Try
            Dim strPulse As String
            Dim strPulseType As String
            Dim ptPulse As PulseType

            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set Pulse Generator on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Pulse Generator", True)
                Return False
            End If

            ' Pulse is upper-cased, so "dc" and "Pulse" both match, but PulseType is compared
            ' exactly as stored.
            strPulse = UCase(ConvertToString(drPin("Pulse")))
            strPulseType = ConvertToString(drPin("PulseType"))

            Select Case strPulse
                Case "OFF"
                    ptPulse = TrackerClass.DorrovelTracker.PulseType.Off
                Case "DC"
                    Select Case strPulseType
                        Case "+"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.DCPlus
                        Case "-"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.DCMinus
                        ' Under DC, "+/-" and any unlisted polarity both give Off; only "+" and
                        ' "-" produce a DC output.
                        Case "+/-"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.Off
                        Case Else
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.Off
                    End Select
                Case "PULSE"
                    Select Case strPulseType
                        Case "+"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.PulsePlus
                        Case "-"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.PulseMinus
                        ' A bipolar pulse is matched only as "+-". "+/-" falls to Case Else and
                        ' turns the generator off.
                        Case "+-"
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.PulseBipolar
                        Case Else
                            ptPulse = TrackerClass.DorrovelTracker.PulseType.Off
                    End Select
                Case Else
                    ptPulse = TrackerClass.DorrovelTracker.PulseType.Off
            End Select

            ' Duty cycle and level are always read and sent, even when ptPulse is Off.
            Dim err As TrackerError = g_Tracker.SetPulseGenerator(ConvertToShort(drPin("DutyCycle")), ConvertToDouble(drPin("PulseLevel")), ptPulse)
            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Set Pulse Generator", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends the signature capture settings for a range row. The first four arguments are fixed;
    ''' only the delay and the sample count come from the row. Returns False with a message if the
    ''' tracker is absent or rejects the settings.
    ''' </summary>
    Public Function SetSignatureSettings(ByVal drRange As DataRow) As Boolean
        Try
            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set signature settings on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                Return False
            End If

            ' Delay is read as text, then as a number, and is sent multiplied by 1000. A Delay of
            ' "0.25" becomes 250, and "2" becomes 2000. MaxSamples is sent as read.
            Dim err As TrackerError = g_Tracker.SetSignatureSettings(0, _
                                                  1, _
                                                  0, _
                                                  0, _
                                                  ConvertToShort(ConvertToDouble(ConvertToString(drRange.Item("Delay"))) * 1000), _
                                                  ConvertToShort(drRange.Item("MaxSamples")))

            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Set Signature Settings", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads a signature from the tracker into m_TrackerSigData, the field the parameterless
    ''' QuerySignature callers also rely on. The range row's Filter flag sets the filter argument;
    ''' the other options are always True.
    ''' </summary>
    Public Function QuerySignature(ByVal drRange As DataRow) As Boolean
        Try
            'Check if tracker is connected
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set signature settings on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If

            Dim err As TrackerError = g_Tracker.QuerySignature(m_TrackerSigData, True, True, True, ConvertToBoolean(drRange("Filter")), True)

            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Query Signature", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Asks the tracker to send its signature settings with both flags True. With no tracker
    ''' connected it returns False silently, while the other methods here show a message first.
    ''' </summary>
    Public Function SendSignatureSettings(ByVal drRange As DataRow) As Boolean
        Try
            If g_Tracker Is Nothing Then Return False

            Dim err As TrackerError = g_Tracker.SendSignatureSettings(True, True)

            If err <> TrackerError.NoError Then
                DisplayMessage(g_Tracker.ErrorMessage(err), MsgBoxStyle.Critical, "Get Signature Data", True)
                Return False
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Opens the signature report form as a modal dialog.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim frmRptSignature As New FormRptSignature
            ShowModalDialog(frmRptSignature, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The button's text decides the action. With csRemoveText, the selected failed component is
    ''' marked Removed; with csUnRemoveText, the selected removed component is restored. The
    ''' trouble-sheet tabs and m_bTSEnabled are switched off for the whole operation. They are
    ''' switched back on after the Try, so they return even when an exception was shown.
    ''' </summary>
    Private Sub btnRemoveTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveTS.Click
        Dim bRemove As Boolean
        Dim dr As DataRow = Nothing
        Dim dtComponent As DataTable = Nothing
        Dim iRemovedIndex As Integer

        Try
            TSTabEnable(False)
            m_bTSEnabled = False

            Dim strTable As String

            Select Case btnRemoveTS.Text
                Case csRemoveText
                    ' The position is kept so that a neighbouring item can be selected once the
                    ' lists are rebuilt.
                    iRemovedIndex = lstFailedItems.SelectedIndex
                    bRemove = True

                    ' With a sequence scan active, the lookup is limited to that sequence;
                    ' otherwise m_TSScanId is added to the condition.
                    If m_TSSeqScanId > 0 Then
                        strTable = "SELECT * FROM ComponentScans WHERE CompScanId = " & ConvertToString(lstFailedItems.SelectedValue) & " AND SequenceScanId = " & m_TSSeqScanId.ToString
                    Else
                        strTable = "SELECT * FROM ComponentScans WHERE CompScanId = " & ConvertToString(lstFailedItems.SelectedValue) & " AND CompScanId = " & m_TSScanId.ToString
                    End If

                    dtComponent = New DataTable

                    g_Scan.ExecuteQuery(strTable, dtComponent)

                    ' Only an exact single match is used. Zero or several rows leave dr as
                    ' Nothing, so nothing is changed and only the cleanup below runs.
                    If Not dtComponent Is Nothing Then
                        If Not dtComponent.Rows Is Nothing Then
                            If dtComponent.Rows.Count = 1 Then
                                dr = dtComponent.Rows(0)
                            End If
                        End If
                    End If

                Case csUnRemoveText
                    iRemovedIndex = lstRemovedItems.SelectedIndex
                    bRemove = False

                    ' A restore looks up the component by its id alone, with no scan condition.
                    strTable = "SELECT * FROM ComponentScans WHERE CompScanId = " & ConvertToString(lstRemovedItems.SelectedValue)

                    dtComponent = New DataTable

                    g_Scan.ExecuteQuery(strTable, dtComponent)

                    If Not dtComponent Is Nothing Then
                        If Not dtComponent.Rows Is Nothing Then
                            If dtComponent.Rows.Count = 1 Then
                                dr = dtComponent.Rows(0)
                            End If
                        End If
                    End If
            End Select

            If Not dr Is Nothing Then
                'FormTrouble Grid Changes
                g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                g_Dorrovel.TreeFormGridEnable(False, FormCategory.TroubleFormGrid)

                Dim drScanCrnt As DataRow = Nothing
                g_Scan.GetCurrentDataRow(drScanCrnt)

                Dim strSQL As String

                If Not drScanCrnt Is Nothing Then
                    ' Removed is written from bRemove, so the same statement marks (True) or
                    ' restores (False) the component.
                    strSQL = "UPDATE ComponentScans SET Removed = " & ConvertToString(bRemove) & _
                             " WHERE CompScanId = " & ConvertToString(dr.Item("CompScanId"))

                    g_Scan.ExecuteNonQuery(strSQL, False)

                    g_Dorrovel.TreeFormGridEnable(True, FormCategory.TroubleFormGrid)

                    ' m_TSUpdate is False only while the trouble grid refresh runs, and is set
                    ' back before the lists are rebuilt.
                    m_TSUpdate = False
                    g_Dorrovel.TreeFormGridUpdate(FormCategory.TroubleFormGrid, True)
                    m_TSUpdate = True

                    ' Rebuilding the lists moves the component between the failed and removed
                    ' lists; the selection is then restored on the rebuilt lists.
                    TSBuildSequenceItemList()

                    ' After a removal with no failed items left, the removed tab is shown and the
                    ' button switches to restore mode. Otherwise the failed tab stays and a
                    ' neighbour of the removed item is selected.
                    If bRemove Then
                        If lstFailedItems.Items.Count = 0 Then
                            tcTroublesheet.SelectTab(tabRemoved)
                            lstRemovedItems.Focus()
                            btnRemoveTS.Text = csUnRemoveText
                            lstRemovedItems.SelectedIndex = 0
                        Else
                            tcTroublesheet.SelectTab(tabFailed)
                            lstFailedItems.Focus()
                            btnRemoveTS.Text = csRemoveText

                            ' Removing index 3 of 5 leaves 4 items; 3 < 4, so index 3 is selected
                            ' and the next item takes the old place. Removing the last item, index
                            ' 4 of 5, leaves 4 items; 4 is not < 4, so index 3, the new last item,
                            ' is selected. Index 0 and every other case fall back to 0.
                            If iRemovedIndex < lstFailedItems.Items.Count Then
                                If (iRemovedIndex > 0 And iRemovedIndex < lstFailedItems.Items.Count) Then
                                    lstFailedItems.SelectedIndex = iRemovedIndex
                                Else
                                    lstFailedItems.SelectedIndex = 0
                                End If
                            Else
                                If iRemovedIndex - 1 > 0 And iRemovedIndex - 1 < lstFailedItems.Items.Count Then
                                    lstFailedItems.SelectedIndex = iRemovedIndex - 1
                                Else
                                    lstFailedItems.SelectedIndex = 0
                                End If
                            End If
                        End If
                    Else
                        ' A restore mirrors a removal. With no removed items left, the failed tab
                        ' and remove mode come back. Otherwise the same index, or failing that the
                        ' one before it, is selected in the removed list, else 0.
                        If lstRemovedItems.Items.Count = 0 Then
                            tcTroublesheet.SelectTab(tabFailed)
                            lstFailedItems.Focus()
                            btnRemoveTS.Text = csRemoveText
                            lstFailedItems.SelectedIndex = 0
                        Else
                            tcTroublesheet.SelectTab(tabRemoved)
                            lstRemovedItems.Focus()
                            btnRemoveTS.Text = csUnRemoveText

                            If iRemovedIndex > 0 And iRemovedIndex < lstRemovedItems.Items.Count Then
                                lstRemovedItems.SelectedIndex = iRemovedIndex
                            ElseIf (iRemovedIndex - 1 > 0 And iRemovedIndex - 1 < lstRemovedItems.Items.Count) Then
                                lstRemovedItems.SelectedIndex = iRemovedIndex - 1
                            Else
                                lstRemovedItems.SelectedIndex = 0
                            End If
                        End If
                    End If
                End If
            End If

            ' The lookup table is cleared and disposed on every normal path, including when no row
            ' matched.
            If Not dtComponent Is Nothing Then
                dtComponent.Clear()
                dtComponent.Dispose()
                dtComponent = Nothing
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bTSEnabled = True
        TSTabEnable(True)
    End Sub

    ''' <summary>
    ''' Any key typed while Ctrl is held is passed on as a CtrlKeyPressed event with its character;
    ''' other keys are ignored here.
    ''' </summary>
    Private Sub FormSignature_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                RaiseEvent CtrlKeyPressed(AscW(e.KeyChar))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs continuous scanning. The timer is stopped while a signature is read and restarted only
    ''' after a successful read. Ticks therefore never overlap, and a failed query or an exception
    ''' leaves scanning stopped.
    ''' </summary>
    Private Sub timerScanning_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerScanning.Tick
        Try
            timerScanning.Enabled = False

            If QuerySignature() = False Then
                Exit Sub
            End If

            'Update the signature display
            picScanningSignature.Invalidate()

            timerScanning.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the scan summary for the current trouble-sheet serial number, scan time, sequence scan
    ''' id and scan id. The trouble-sheet tabs stay disabled while the dialog is open and are
    ''' re-enabled afterwards, even after an exception.
    ''' </summary>
    Private Sub btnSummaryTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSummaryTS.Click
        Try
            TSTabEnable(False)
            m_bTSEnabled = False

            Dim fSummary As New FormSummary(m_TSSerialNumber, m_TSScanDateTime, m_TSSeqScanId.ToString, m_TSScanId.ToString)

            ShowModalDialog(fSummary, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bTSEnabled = True
        TSTabEnable(True)
    End Sub

    ''' <summary>
    ''' Polls the tracker status to watch the foot switch. The timer is stopped on entry and
    ''' restarted only at the end of a normal pass. A missing tracker, a failed status query or an
    ''' exception therefore stops polling until the timer is enabled again.
    ''' </summary>
    Private Sub timerFootSwitch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerFootSwitch.Tick
        Try
            Dim bRunning As Boolean
            Dim bPressed As Boolean
            Dim bCancel As Boolean
            Dim dFrequency As Double
            Dim bCalibrate As Boolean
            Dim bReset As Boolean
            Dim bOverVoltage As Boolean
            Dim bOverCurrent As Boolean
            Dim bLostGround As Boolean
            Dim bTXOK As Boolean
            Dim bRXOK As Boolean
            Dim bTabletDisconnected As Boolean
            Dim bTabletOverheat As Boolean
            Dim bCableDisconnected As Boolean

            timerFootSwitch.Enabled = False

            If g_Tracker Is Nothing Then
                Exit Sub
            End If

            ' Only bPressed is acted on below; the other values are filled because QueryStatus
            ' returns them all together.
            If g_Tracker.QueryStatus(bRunning, bPressed, bCancel, dFrequency, bCalibrate, bReset, bOverVoltage, bOverCurrent, bLostGround, bTXOK, bRXOK, bTabletDisconnected, bTabletOverheat, bCableDisconnected) <> TrackerError.NoError Then
                Exit Sub
            End If

            ' A press advances the item chosen in cboSwitchTracker. On tab 3 it steps the voltage,
            ' resistance or frequency list, or for "Hold" runs the store button's handler. On tab
            ' 4, with the test relay list enabled, every mode steps the test relay list instead.
            If bPressed = True Then
                Select Case cboSwitchTracker.Text
                    Case "Volt"
                        If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                            ' Stepping wraps around. With 4 items and index 3, 3 + 1 = 4 is not
                            ' less than 4, so it returns to 0. With nothing selected, -1 + 1 = 0
                            ' selects the first item.
                            If (cboVoltage.SelectedIndex + 1 < cboVoltage.Items.Count) Then
                                cboVoltage.SelectedIndex += 1
                            Else
                                cboVoltage.SelectedIndex = 0
                            End If
                        ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner And cboTestRelay.Enabled Then
                            If (cboTestRelay.SelectedIndex + 1 < cboTestRelay.Items.Count) Then
                                cboTestRelay.SelectedIndex += 1
                            Else
                                cboTestRelay.SelectedIndex = 0
                            End If
                        End If

                    Case "Res"
                        If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                            If (cboResistance.SelectedIndex + 1 < cboResistance.Items.Count) Then
                                cboResistance.SelectedIndex += 1
                            Else
                                cboResistance.SelectedIndex = 0
                            End If
                        ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner And cboTestRelay.Enabled Then
                            If (cboTestRelay.SelectedIndex + 1 < cboTestRelay.Items.Count) Then
                                cboTestRelay.SelectedIndex += 1
                            Else
                                cboTestRelay.SelectedIndex = 0
                            End If
                        End If


                    Case "Freq"
                        If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                            If (cboFrequency.SelectedIndex + 1 < cboFrequency.Items.Count) Then
                                cboFrequency.SelectedIndex += 1
                            Else
                                cboFrequency.SelectedIndex = 0
                            End If
                        ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner And cboTestRelay.Enabled Then
                            If (cboTestRelay.SelectedIndex + 1 < cboTestRelay.Items.Count) Then
                                cboTestRelay.SelectedIndex += 1
                            Else
                                cboTestRelay.SelectedIndex = 0
                            End If
                        End If

                    Case "Hold"
                        If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                            ' Runs the store button's click code directly, with Nothing for the
                            ' sender and the event arguments.
                            btnStoreTracker_Click(Nothing, Nothing)
                        ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner And cboTestRelay.Enabled Then
                            If (cboTestRelay.SelectedIndex + 1 < cboTestRelay.Items.Count) Then
                                cboTestRelay.SelectedIndex += 1
                            Else
                                cboTestRelay.SelectedIndex = 0
                            End If
                        End If
                End Select
            End If

            timerFootSwitch.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
            ' After an exception the timer stays off, so one error stops foot-switch polling
            ' instead of showing the message on every tick.
            timerFootSwitch.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio being cleared as well as the one being set. The Checked
    ''' test makes each change call SetSignatureScale once, with the newly checked button's scale, 1
    ''' through 5.
    ''' </summary>
    Private Sub radio1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio1.CheckedChanged
        Try
            If radio1.Checked Then SetSignatureScale(1)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as radio1, selecting scale 2 only when this button becomes checked.
    ''' </summary>
    Private Sub radio2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio2.CheckedChanged
        Try
            If radio2.Checked Then SetSignatureScale(2)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, selecting scale 3 only when this button becomes checked.
    ''' </summary>
    Private Sub radio3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio3.CheckedChanged
        Try
            If radio3.Checked Then SetSignatureScale(3)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, selecting scale 4 only when this button becomes checked.
    ''' </summary>
    Private Sub radio4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio4.CheckedChanged
        Try
            If radio4.Checked Then SetSignatureScale(4)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, selecting scale 5 only when this button becomes checked.
    ''' </summary>
    Private Sub radio5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio5.CheckedChanged
        Try
            If radio5.Checked Then SetSignatureScale(5)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
