Imports System.IO.Ports
Imports TaltaRio
Imports HWVDBDatabase
Imports TrackerClass
Imports DevExpress.XtraEditors
Imports System.Math
Imports System.Threading.Thread
Imports System.Threading
Imports DorrovelExternal.External

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    'Signature tab variables

    'Signature variables

    ''' <summary>
    ''' Lowers the prober on the selected pin when the component supports it, then reads every
    ''' enabled range (all of the pin's ranges when bAllRanges, else only the selected box's range)
    ''' into the box whose range matches, and finally raises the head unless bRealtime. It returns
    ''' False when a precondition fails, the move fails or any exception occurs, otherwise True;
    ''' realtime callers rely on m_ZDown to avoid lowering twice.
    ''' </summary>
    Private Function SigGetExternalSignature(ByVal bAllRanges As Boolean, Optional ByVal bRealtime As Boolean = False) As Boolean
        Dim dtPin As DataTable
        Dim drPin As DataRow
        Dim dtRanges As DataTable
        Dim drRange As DataRow
        Dim drProber As DataRow
        Dim drComponent As DataRow
        Dim drSequence As DataRow
        Dim dStandoffZUp As Double
        Dim dStandoffZDown As Double
        Dim dHomeZcoord As Double
        Dim bManualMove As Boolean
        Dim bSuccess As Boolean
        Dim eProberError As Prober.ProberError
        Dim index As Integer
        Dim asDefaults() As String
        Dim strsig As StructSig
        Dim sigArray() As StructSig
        Dim bSupportsAllConnections As Boolean
        Dim bZUpZDown As Boolean
        Dim Correctionstep As Integer
        Try
            'Initialize variables
            sigArray = Nothing
            drComponent = Nothing
            drSequence = Nothing
            drPin = Nothing
            drProber = Nothing
            bZUpZDown = False
            bSupportsAllConnections = False

            'Assume success until an error occurs
            bSuccess = True

            If m_CurrentSig Is Nothing Then
                SigGetExternalSignature = False
                Exit Function
            End If
            If g_Pin Is Nothing Then
                SigGetExternalSignature = False
                Exit Function
            End If
            ' Index of the selected box in the active array, or -1 when it isn't found, which ends
            ' the call with False.
            index = GetSignatureBoxIndex(m_CurrentSig)
            If index = -1 Then
                SigGetExternalSignature = False
                Exit Function
            End If

            ' Tab-separated defaults; field 9 is read at the end to decide on SigSyncPinRange, so
            ' fewer than ten fields throws there and the Catch returns False after all hardware
            ' work has already run.
            asDefaults = Split(g_Defaults.GetSignatureDefaults, vbTab)

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            ' Only tabs 0 and 2 assign sigArray and drComponent; on any other tab drComponent
            ' stays Nothing and the check below returns False.
            Select Case TabControl.SelectedIndex
                Case 0
                    If m_Signatures Is Nothing Then SigGetExternalSignature = False : Exit Function
                    sigArray = m_Signatures
                    g_Component.GetCurrentDataRow(drComponent)
                Case 2
                    ''TS: trying to get the data set
                    If m_SigsTS Is Nothing Then SigGetExternalSignature = False : Exit Function
                    sigArray = m_SigsTS
                    ' TSGetComponentId yields "0" when no unique scan row matches and "" on error,
                    ' so no component row is found and the call ends below.
                    g_Component.GetDataRow(TSGetComponentId, drComponent)
            End Select

            If drComponent Is Nothing Then SigGetExternalSignature = False : Exit Function

            ' A True return from the connection-type check aborts the capture; the call also sets
            ' the two flags that decide whether the prober is moved and whether commons are set
            ' per range.
            If GetConnectionTypePromptAlignment(drComponent, bZUpZDown, bSupportsAllConnections, True) Then SigGetExternalSignature = False : Exit Function

            'Get pin data
            dtPin = New DataTable
            ' The pin comes from PinId in the first row of the selected box's signature data, so
            ' that table must have at least one row or the Rows(0) lookup throws into the Catch.
            g_Pin.ExecuteQuery("SELECT * FROM Pins WHERE PinId = " & ConvertToString(sigArray(index).dtSigData.Rows(0)("PinId")), dtPin)
            drPin = dtPin.Rows(0)
            If drPin Is Nothing Then SigGetExternalSignature = False : Exit Function

            ' When the queried pin is g_Pin's current pin, the row held by g_Pin replaces the one
            ' just read from the database.
            If ConvertToString(drPin("PinId")) = g_Pin.GetId Then
                g_Pin.GetCurrentDataRow(drPin)
            End If

            ''start of the signature
            dHomeZcoord = 0.0
            ' bManualMove is never changed after this line, so the closing block always takes the
            ' DoScanZHome branch rather than DoScanPinZUp.
            bManualMove = True
            ' Descent happens only for components that support all connections, and in realtime
            ' only while the head is not already down; e.g. a second realtime call with m_ZDown
            ' True skips straight to the range loop.
            If bSupportsAllConnections AndAlso ((Not bRealtime) Or (bRealtime And Not m_ZDown)) Then
                ' Image pins take the sequence ZUp height for both standoffs.
                If ConvertToBoolean(drPin("GetImage")) = True Then
                    dStandoffZUp = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                    dStandoffZDown = ConvertToDouble(GetSequenceZUpDown("ZUp"))
                Else
                    ' A zero Z1Z falls back to the sequence ZDown height; e.g. Z1Z = 0 with a
                    ' sequence ZDown of "12.5" gives dStandoffZUp = 12.5, while Z1Z = 8 gives 8.
                    If ConvertToDouble(drPin("Z1Z")) = 0 Then
                        dStandoffZUp = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        dStandoffZUp = ConvertToDouble(drPin("Z1Z"))
                    End If

                    If ConvertToDouble(drPin("Z2Z")) = 0 Then
                        dStandoffZDown = ConvertToDouble(GetSequenceZUpDown("ZDown"))
                    Else
                        dStandoffZDown = ConvertToDouble(drPin("Z2Z"))
                    End If
                End If

                Correctionstep = ConvertToInteger(drComponent("CorrectionSteps"))

                ' Only the first standoff is tested; zero means no height was taught, which
                ' includes the "0" GetSequenceZUpDown returns on error.
                If dStandoffZUp = 0 Then
                    DisplayMessage("Please set Z coordinates. Select the Teach Height tab on the Prober pane and set the Z Sequence Up and Z down positions as needed.", MsgBoxStyle.Information, "Scanning", False)
                    SigGetExternalSignature = False
                    Exit Function
                End If

                ' A failed move returns False before m_ZDown is set, so the next call will attempt
                ' the descent again.
                If Not g_Dorrovel.DoScanPinZZXYXYZZMove(bManualMove, dHomeZcoord, dHomeZcoord, ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), ConvertToDouble(drPin("Z2X")), ConvertToDouble(drPin("Z2Y")), dStandoffZUp, dStandoffZDown, Correctionstep, True, True, ConvertToBoolean(drPin("GetImage"))) Then SigGetExternalSignature = False : Exit Function
                ' Z motor power is switched off while the head is down and switched back on before
                ' it is raised in the closing block.
                g_Dorrovel.DoScanZMotorPower(False)
                m_ZDown = True
            End If
            ''changes start here
            dtRanges = New DataTable
            ' bAllRanges chooses between every range of the pin and only the range stored in the
            ' selected box's first data row.
            If bAllRanges Then
                g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE PinId = " & ConvertToString(sigArray(index).dtSigData.Rows(0)("PinId")), dtRanges)
            Else
                g_Range.ExecuteQuery("SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(sigArray(index).dtSigData.Rows(0)("RangeId")), dtRanges)
            End If

            If dtRanges Is Nothing Then SigGetExternalSignature = False : Exit Function

            ' Ranges whose Enable column is False are skipped entirely; no box is touched for
            ' them.
            For Each drRange In dtRanges.Rows
                ''Convert the Boolean value enable to bool
                If ConvertToBoolean(drRange("Enable")) Then

                    ''This will make sure that data is taken even tez down is different
                    index = -1
                    ' Reuses index: it is reset to the box whose first data row has this range's
                    ' RangeId, taken from that box's Tag; a range with no matching box leaves it
                    ' at -1 and is skipped.
                    For Each strsig In sigArray
                        If (strsig.dtSigData IsNot Nothing) AndAlso strsig.dtSigData.Rows.Count > 0 Then
                            If ConvertToString(strsig.dtSigData.Rows(0)("RangeId")) = ConvertToString(drRange("RangeId")) Then
                                index = ConvertToInteger(strsig.sig.Tag)
                                Exit For
                            End If
                        End If
                    Next

                    If index <> -1 Then
                        strsig = sigArray(index)

                        If strsig.dtSigData IsNot Nothing Then
                            ''If ZDown is checked then for every different range we must get the Commons from the Proberrange number
                            If bSupportsAllConnections = True Then
                                ' For the third connection type, each range sets its own prober
                                ' commons and THP settings before it is measured; a commons error
                                ' is shown but the range is still measured.
                                If ConvertToString(drComponent("ConnectionType")) = ConnectionType(2) Then
                                    eProberError = g_Prober.SetCommons(ConvertToInteger(drRange("ProberCommon1")), ConvertToInteger(drRange("ProberCommon2")))
                                    If eProberError <> 0 Then
                                        DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                                    End If
                                    g_Dorrovel.SetTHPSettings(drPin, drRange)
                                End If
                            End If

                            ' Range and pin/component/sequence settings are pushed before
                            ' ExternalQueryRange, so the query below runs with this range's
                            ' configuration.
                            ExternalSetRangeSettings(drRange)
                            ExternalSetPinCompSeqSettings(drRange, ConvertToLong(drComponent("CompNetId")))

                            If bSuccess Then
                                Dim systemNumber As Integer

                                If drRange("Tester") Is DBNull.Value Then
                                    systemNumber = 0
                                Else
                                    systemNumber = GetRangeSystemNumber(drRange)
                                End If

                                ' Tab 0 stores the reading in m_Signatures and moves to the next
                                ' range; tab 2 falls through to the m_SigsTS block after the
                                ' Select; other tabs skip the range.
                                Select Case TabControl.SelectedIndex
                                    Case 0
                                        ''This will make sure that when the DorrovelTracker is selected only then display the Tracker range information
                                        ExternalQueryRange(drRange)
                                        m_Signatures(index).HardwareReading = m_ExternalReading
                                        m_Signatures(index).HardwareReading2 = m_ExternalReading2
                                        m_Signatures(index).HardwareReading3 = m_ExternalReading3
                                        m_Signatures(index).HardwareReading1Units = m_ExternalReadingUnits
                                        m_Signatures(index).HardwareReading2Units = m_ExternalReading2Units
                                        m_Signatures(index).HardwareReading3Units = m_ExternalReading3Units
                                        If Not m_ExternalWaveform Is Nothing Then
                                            ReDim m_Signatures(index).HardwareWaveform(m_ExternalWaveform.Length)
                                        End If
                                        ' This assignment makes the field refer to the same array
                                        ' as m_ExternalWaveform, Nothing included, replacing the
                                        ' array allocated just above.
                                        m_Signatures(index).HardwareWaveform = m_ExternalWaveform
                                        m_Signatures(index).HardwareMaxXValue = m_MaxXValue
                                        m_Signatures(index).HardwareMinXValue = m_MinXValue
                                        m_Signatures(index).HardwareMaxYValue = m_MaxYValue
                                        m_Signatures(index).HardwareMinYValue = m_MinYValue
                                        m_Signatures(index).HardwareWaveformValuesX = m_WaveformValuesX
                                        m_Signatures(index).HardwareWaveformValuesY = m_WaveformValuesY
                                        m_Signatures(index).HardwareWaveformOverTime = m_WaveformOverTime
                                        m_Signatures(index).HardwareImage = m_ExternalImage
                                        ' A range with no Tester value is labelled "Tracker";
                                        ' otherwise the trimmed tester name is stored.
                                        If drRange("Tester") Is DBNull.Value Then
                                            m_Signatures(index).HardwareTester = "Tracker"
                                        Else
                                            m_Signatures(index).HardwareTester = ConvertToString(drRange("Tester")).Trim
                                        End If
                                        m_Signatures(index).HardwareRangeId = ConvertToLong(drRange("RangeId"))
                                        ' HardwareSet marks the box as holding a hardware reading,
                                        ' and Invalidate makes the box repaint with it.
                                        m_Signatures(index).HardwareSet = True
                                        m_Signatures(index).sig.Invalidate()
                                        Continue For
                                    Case 2
                                        ''TeststandAddin: taking out the code for the trackerscan 
                                    Case Else
                                        Continue For
                                End Select

                                ''TeststandAddin: This code will start work for all the measurement points
                                ''TeststandAddin: Trying to take the signature into the multiple pin testboxes for Teststand measurement points
                                ExternalQueryRange(drRange)
                                ' Same copy as for tab 0, but into the Teststand array for the box
                                ' matched to this range.
                                m_SigsTS(index).HardwareReading = m_ExternalReading
                                m_SigsTS(index).HardwareReading2 = m_ExternalReading2
                                m_SigsTS(index).HardwareReading3 = m_ExternalReading3
                                m_SigsTS(index).HardwareReading1Units = m_ExternalReadingUnits
                                m_SigsTS(index).HardwareReading2Units = m_ExternalReading2Units
                                m_SigsTS(index).HardwareReading3Units = m_ExternalReading3Units
                                If Not m_ExternalWaveform Is Nothing Then
                                    ReDim m_SigsTS(index).HardwareWaveform(m_ExternalWaveform.Length)
                                End If
                                m_SigsTS(index).HardwareWaveform = m_ExternalWaveform
                                m_SigsTS(index).HardwareMaxXValue = m_MaxXValue
                                m_SigsTS(index).HardwareMinXValue = m_MinXValue
                                m_SigsTS(index).HardwareMaxYValue = m_MaxYValue
                                m_SigsTS(index).HardwareMinYValue = m_MinYValue
                                m_SigsTS(index).HardwareWaveformValuesX = m_WaveformValuesX
                                m_SigsTS(index).HardwareWaveformValuesY = m_WaveformValuesY
                                m_SigsTS(index).HardwareWaveformOverTime = m_WaveformOverTime
                                m_SigsTS(index).HardwareImage = m_ExternalImage
                                If drRange("Tester") Is DBNull.Value Then
                                    m_SigsTS(index).HardwareTester = "Tracker"
                                Else
                                    m_SigsTS(index).HardwareTester = ConvertToString(drRange("Tester")).Trim
                                End If
                                m_SigsTS(index).HardwareRangeId = ConvertToLong(drRange("RangeId"))
                                m_SigsTS(index).HardwareSet = True
                                m_SigsTS(index).sig.Invalidate()
                            End If
                        End If
                    End If
                End If
            Next

            ''start of the code
            If Not bRealtime Then
                ' Only a non-realtime call with a movable prober restores the hardware: power the
                ' Z motor, raise the head if it was lowered, then reset commons and drives, so
                ' realtime captures leave the head down between calls.
                If bSupportsAllConnections Then
                    ' Do the reversed look down pin to pad tip connection
                    g_Dorrovel.DoScanZMotorPower(True)

                    'Check to see if mv done above
                    If m_ZDown Then
                        ' Always the DoScanZHome path here, since bManualMove is set True above
                        ' and never cleared.
                        If bManualMove Then
                            'Manually move if not from the script (from the script the move is done automatically)
                            g_Dorrovel.DoScanZHome()
                        Else
                            g_Dorrovel.DoScanPinZUp(dHomeZcoord)
                        End If

                        ' After raising, the camera is moved back over the pin's Z1 and Z2 XY
                        ' positions and m_ZDown is cleared so the next capture lowers again.
                        g_Dorrovel.DoScanUpdateCamera(ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), ConvertToDouble(drPin("Z2X")), ConvertToDouble(drPin("Z2Y")))
                        m_ZDown = False
                    End If

                    ' Commons are reset to 0,0 and both drive-enable calls for channels 1 and 2
                    ' are sent with every flag False; each error is shown but the remaining calls
                    ' still run.
                    If Not g_Prober Is Nothing Then
                        eProberError = g_Prober.SetCommons(0, 0)
                        If eProberError <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Commons", True)
                        End If

                        eProberError = g_Prober.DriveEnable24V(1, False, False, False, False)
                        If eProberError <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Drive Enable", True)
                        End If

                        eProberError = g_Prober.DriveEnable5V(1, False, False, False, False)
                        If eProberError <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Drive Enable", True)
                        End If

                        eProberError = g_Prober.DriveEnable24V(2, False, False, False, False)
                        If eProberError <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Drive Enable", True)
                        End If

                        eProberError = g_Prober.DriveEnable5V(2, False, False, False, False)
                        If eProberError <> 0 Then
                            DisplayMessage(g_Prober.ErrorMessage(eProberError), MsgBoxStyle.OkOnly, "Set Prober Drive Enable", True)
                        End If
                    End If
                End If
            End If

            ' Field 9 of the signature defaults must read exactly "True" for the pin and range to
            ' be synchronised after a capture.
            If asDefaults(9) = "True" Then
                SigSyncPinRange()
            End If

            ' Both tables are local to this call and are released before returning True.
            dtRanges.Clear()
            dtRanges.Dispose()
            dtRanges = Nothing

            dtPin.Clear()
            dtPin.Dispose()
            dtPin = Nothing

            Return True

        Catch ex As Exception
            ' An exception while the head is down powers the Z motor, raises the head and resets
            ' the prober commons and drives before returning False.
            DisplayException(ex)
            If m_ZDown AndAlso bSupportsAllConnections Then
                Try
                    RaiseProbeAfterError()
                Catch exRestore As Exception
                    DisplayException(exRestore)
                End Try
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' After an error with the head down: powers the Z motor, raises the head and resets the
    ''' prober commons and drives.
    ''' </summary>
    Private Sub RaiseProbeAfterError()
        g_Dorrovel.DoScanZMotorPower(True)
        g_Dorrovel.DoScanZHome()
        m_ZDown = False
        If Not g_Prober Is Nothing Then
            g_Prober.SetCommons(0, 0)
            g_Prober.DriveEnable24V(1, False, False, False, False)
            g_Prober.DriveEnable5V(1, False, False, False, False)
            g_Prober.DriveEnable24V(2, False, False, False, False)
            g_Prober.DriveEnable5V(2, False, False, False, False)
        End If
    End Sub


    ''' <summary>
    ''' Resolves the selected scan entry to its CompNetId as a string: the id when exactly one
    ''' ComponentScans row matches, "0" when none or several match, and "" when an exception occurs.
    ''' </summary>
    Private Function TSGetComponentId() As String
        Dim dt As DataTable
        Dim id As Long
        id = 0

        Try
            Dim CompScanId As Long

            If lstNoRefItems.SelectedValue IsNot Nothing Then
                CompScanId = ConvertToLong(lstNoRefItems.SelectedValue)
            ElseIf lstPassedItems.SelectedValue IsNot Nothing Then
                CompScanId = ConvertToLong(lstPassedItems.SelectedValue)
            ElseIf lstRemovedItems.SelectedValue IsNot Nothing Then
                CompScanId = ConvertToLong(lstRemovedItems.SelectedValue)
            Else
                CompScanId = ConvertToLong(lstFailedItems.SelectedValue)
            End If
            Dim query As String = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & CompScanId

            dt = New DataTable
            g_Scan.ExecuteQuery(query, dt)

            ' Zero or several matching rows leave id at 0, so the result is "0".
            If dt.Rows.Count = 1 Then
                id = ConvertToLong(dt.Rows(0)("CompNetId"))
            End If

            dt.Clear()
            dt.Dispose()
            dt = Nothing

            Return id.ToString

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Reads a taught Z height from the current sequence row, building the column name from the
    ''' side and the request; e.g. Side "Bottom" with "ZDown" reads column BottomZDown, any other
    ''' side reads the Top columns.
    ''' </summary>
    Public Function GetSequenceZUpDown(ByVal ZUpDown As String) As String
        Dim drSequence As DataRow = Nothing
        Dim sides As String

        Try
            sides = "Top"
            g_Sequence.GetCurrentDataRow(drSequence)
            If ConvertToString(drSequence("Side")) = "Bottom" Then
                sides = "Bottom"
            End If

            ' An argument other than "ZUp" or "ZDown" falls out of the Select and, like an
            ' exception, returns "0", which SigGetExternalSignature treats as an untaught height.
            Select Case ZUpDown
                Case "ZUp"
                    Return ConvertToString(drSequence(sides + "ZUp"))
                Case "ZDown"
                    Return ConvertToString(drSequence(sides + "ZDown"))
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return "0"
    End Function

    ''' <summary>
    ''' Restarts realtime mode: the timer and flag are turned off while SigGetSignature runs, and
    ''' both stay off if that call returns False.
    ''' </summary>
    Private Sub SigRealTime(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            timerSignatureRealtime.Enabled = False
            m_SigRealtime = False
            If Not SigGetSignature(False, True) Then
                Exit Sub
            End If
            Dim myPoint As Point
            ' Centre of the selected box in its own coordinates; e.g. a 200 by 150 box gives the
            ' point (100, 75), converted to screen coordinates for the cursor.
            myPoint.X = ConvertToInteger(m_CurrentSig.Width / 2)
            myPoint.Y = ConvertToInteger(m_CurrentSig.Height / 2)
            Cursor.Position = m_CurrentSig.PointToScreen(myPoint)
            ' Pending window messages are processed before the timer and flag are turned back on.
            g_Dorrovel.DoEvents(False)
            m_SigRealtime = True
            timerSignatureRealtime.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes only the selected box while the hardware in use is the Tracker: image pins get a
    ''' fresh camera image for their range, other pins a fresh tracker signature written into
    ''' HardwareSig.
    ''' </summary>
    Private Sub timerSignatureRealtime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerSignatureRealtime.Tick
        Dim index As Integer
        Dim dtRange As DataTable
        Dim drRange As DataRow
        Dim sqlRange As String
        Dim hwError As DorrovelTracker.TrackerError
        Dim image As Image = Nothing
        Try
            ' Checked before the timer is disabled, so a tick arriving while the flag is False
            ' returns and leaves the timer running.
            If Not m_SigRealtime Then Exit Sub
            timerSignatureRealtime.Enabled = False

            index = GetSignatureBoxIndex(m_CurrentSig)
            ' No selected box, or no tracker below, returns with the timer disabled, so refreshing
            ' stops until realtime mode is started again.
            If index = -1 Then Exit Sub

            If g_Tracker Is Nothing Then timerSignatureRealtime.Enabled = False : Exit Sub

            If g_HardwareUsed = HardwareUsed.Tracker Then

                Select Case TabControl.SelectedIndex
                    Case 0
                        ''Signature-Dorrovel
                        If ConvertToBoolean(m_Signatures(index).dtSigData.Rows(0)("GetImage")) Then 'Image
                            sqlRange = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(m_Signatures(index).dtSigData.Rows(0)("RangeId"))
                            dtRange = New DataTable
                            g_Range.ExecuteQuery(sqlRange, dtRange)
                            ' The range must resolve to exactly one row; otherwise the image is
                            ' left as it was and the timer still restarts.
                            If dtRange.Rows.Count = 1 Then
                                drRange = dtRange.Rows(0)
                                ' The Z1Image flag from the signature data is passed to GetImage
                                ' along with the range row.
                                GetImage(ConvertToBoolean(m_Signatures(index).dtSigData.Rows(0)("Z1Image")), image, drRange)
                                m_Signatures(index).HardwareImage = image
                                m_Signatures(index).HardwareSet = True
                                m_CurrentSig.Invalidate()
                            End If
                            dtRange.Clear()
                            dtRange.Dispose()
                            dtRange = Nothing
                        Else 'Signature
                            ' The result is written straight into the box's HardwareSig, and
                            ' chkFilter decides the filter argument for this refresh.
                            hwError = g_Tracker.QuerySignature(m_Signatures(index).HardwareSig, True, True, True, chkFilter.Checked, True)
                            ' On a tracker error the flag is cleared before the message is shown;
                            ' the timer is re-enabled further down, but later ticks return at once
                            ' because m_SigRealtime is False.
                            If hwError <> DorrovelTracker.TrackerError.None Then
                                timerSignatureRealtime.Enabled = False
                                m_SigRealtime = False
                                DisplayMessage("Cannot get signature data from Tracker." & vbCrLf & g_Tracker.ErrorMessage(hwError), MsgBoxStyle.Critical, "Get Signature Data", True)
                            Else
                                m_CurrentSig.Invalidate()
                            End If
                        End If

                    Case 2
                        ' Same image-or-signature refresh as tab 0, but on the Teststand array.
                        If ConvertToBoolean(m_SigsTS(index).dtSigData.Rows(0)("GetImage")) Then 'Image
                            sqlRange = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(m_SigsTS(index).dtSigData.Rows(0)("RangeId"))
                            dtRange = New DataTable
                            g_Range.ExecuteQuery(sqlRange, dtRange)
                            If dtRange.Rows.Count = 1 Then
                                drRange = dtRange.Rows(0)
                                GetImage(ConvertToBoolean(m_SigsTS(index).dtSigData.Rows(0)("Z1Image")), image, drRange)
                                m_SigsTS(index).HardwareImage = image
                                m_SigsTS(index).HardwareSet = True
                                m_CurrentSig.Invalidate()
                            End If
                            dtRange.Clear()
                            dtRange.Dispose()
                            dtRange = Nothing
                        Else 'Signature
                            hwError = g_Tracker.QuerySignature(m_SigsTS(index).HardwareSig, True, True, True, chkFilter.Checked, True)

                            If hwError <> DorrovelTracker.TrackerError.None Then
                                timerSignatureRealtime.Enabled = False
                                m_SigRealtime = False
                                DisplayMessage("Cannot get signature data from Tracker." & vbCrLf & g_Tracker.ErrorMessage(hwError), MsgBoxStyle.Critical, "Get Signature Data", True)
                            Else
                                m_CurrentSig.Invalidate()
                            End If
                        End If

                    ' Any other tab refreshes nothing, but the timer is still re-enabled.
                    Case Else
                End Select

            End If
            ' Reached after every completed refresh, including a failed tracker query, which the
            ' m_SigRealtime check then stops.
            timerSignatureRealtime.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
            ' An exception stops the timer but leaves m_SigRealtime as it was.
            timerSignatureRealtime.Enabled = False
        End Try

    End Sub

End Class
