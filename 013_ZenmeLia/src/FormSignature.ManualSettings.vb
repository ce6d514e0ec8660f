Partial Public Class FormSignature

  ''' <summary>
  ''' Copies the manual settings of external system 1 to 4 into arrays the caller supplies: six
  ''' combo box texts, six text box texts and six check box states. Each array needs at least six
  ''' elements. The method only writes into slots 0 to 5. A shorter array raises
  ''' IndexOutOfRangeException, which the Catch reports; the slots written before the failure keep
  ''' their new values and the rest stay as they were.
  ''' </summary>
  Private Sub GetExternalManualSettingsComponent(ByVal iSystemNumber As Integer, ByRef sSelections() As String, ByRef sTexts() As String, ByRef bBooleans() As Boolean)
    Try
      ' The system number chooses which group of controls is read. For example, iSystemNumber = 3
      ' reads cboExternal3CompSelection0 to 5, then txtExternal3CompText0 to 5, then
      ' chkExternal3CompBoolean0 to 5.
      Select Case iSystemNumber
        Case 1
          sSelections(0) = cboExternal1CompSelection0.Text
          sSelections(1) = cboExternal1CompSelection1.Text
          sSelections(2) = cboExternal1CompSelection2.Text
          sSelections(3) = cboExternal1CompSelection3.Text
          sSelections(4) = cboExternal1CompSelection4.Text
          sSelections(5) = cboExternal1CompSelection5.Text
          sTexts(0) = txtExternal1CompText0.Text
          sTexts(1) = txtExternal1CompText1.Text
          sTexts(2) = txtExternal1CompText2.Text
          sTexts(3) = txtExternal1CompText3.Text
          sTexts(4) = txtExternal1CompText4.Text
          sTexts(5) = txtExternal1CompText5.Text
          bBooleans(0) = chkExternal1CompBoolean0.Checked
          bBooleans(1) = chkExternal1CompBoolean1.Checked
          bBooleans(2) = chkExternal1CompBoolean2.Checked
          bBooleans(3) = chkExternal1CompBoolean3.Checked
          bBooleans(4) = chkExternal1CompBoolean4.Checked
          bBooleans(5) = chkExternal1CompBoolean5.Checked
        Case 2
          sSelections(0) = cboExternal2CompSelection0.Text
          sSelections(1) = cboExternal2CompSelection1.Text
          sSelections(2) = cboExternal2CompSelection2.Text
          sSelections(3) = cboExternal2CompSelection3.Text
          sSelections(4) = cboExternal2CompSelection4.Text
          sSelections(5) = cboExternal2CompSelection5.Text
          sTexts(0) = txtExternal2CompText0.Text
          sTexts(1) = txtExternal2CompText1.Text
          sTexts(2) = txtExternal2CompText2.Text
          sTexts(3) = txtExternal2CompText3.Text
          sTexts(4) = txtExternal2CompText4.Text
          sTexts(5) = txtExternal2CompText5.Text
          bBooleans(0) = chkExternal2CompBoolean0.Checked
          bBooleans(1) = chkExternal2CompBoolean1.Checked
          bBooleans(2) = chkExternal2CompBoolean2.Checked
          bBooleans(3) = chkExternal2CompBoolean3.Checked
          bBooleans(4) = chkExternal2CompBoolean4.Checked
          bBooleans(5) = chkExternal2CompBoolean5.Checked
        Case 3
          sSelections(0) = cboExternal3CompSelection0.Text
          sSelections(1) = cboExternal3CompSelection1.Text
          sSelections(2) = cboExternal3CompSelection2.Text
          sSelections(3) = cboExternal3CompSelection3.Text
          sSelections(4) = cboExternal3CompSelection4.Text
          sSelections(5) = cboExternal3CompSelection5.Text
          sTexts(0) = txtExternal3CompText0.Text
          sTexts(1) = txtExternal3CompText1.Text
          sTexts(2) = txtExternal3CompText2.Text
          sTexts(3) = txtExternal3CompText3.Text
          sTexts(4) = txtExternal3CompText4.Text
          sTexts(5) = txtExternal3CompText5.Text
          bBooleans(0) = chkExternal3CompBoolean0.Checked
          bBooleans(1) = chkExternal3CompBoolean1.Checked
          bBooleans(2) = chkExternal3CompBoolean2.Checked
          bBooleans(3) = chkExternal3CompBoolean3.Checked
          bBooleans(4) = chkExternal3CompBoolean4.Checked
          bBooleans(5) = chkExternal3CompBoolean5.Checked
        Case 4
          sSelections(0) = cboExternal4CompSelection0.Text
          sSelections(1) = cboExternal4CompSelection1.Text
          sSelections(2) = cboExternal4CompSelection2.Text
          sSelections(3) = cboExternal4CompSelection3.Text
          sSelections(4) = cboExternal4CompSelection4.Text
          sSelections(5) = cboExternal4CompSelection5.Text
          sTexts(0) = txtExternal4CompText0.Text
          sTexts(1) = txtExternal4CompText1.Text
          sTexts(2) = txtExternal4CompText2.Text
          sTexts(3) = txtExternal4CompText3.Text
          sTexts(4) = txtExternal4CompText4.Text
          sTexts(5) = txtExternal4CompText5.Text
          bBooleans(0) = chkExternal4CompBoolean0.Checked
          bBooleans(1) = chkExternal4CompBoolean1.Checked
          bBooleans(2) = chkExternal4CompBoolean2.Checked
          bBooleans(3) = chkExternal4CompBoolean3.Checked
          bBooleans(4) = chkExternal4CompBoolean4.Checked
          bBooleans(5) = chkExternal4CompBoolean5.Checked
        ' Any other number, such as 0, 5 or a negative value, blanks all twelve strings and clears
        ' all six flags. The caller then gets defined values in every slot rather than leftovers
        ' from an earlier call.
        Case Else
          sSelections(0) = ""
          sSelections(1) = ""
          sSelections(2) = ""
          sSelections(3) = ""
          sSelections(4) = ""
          sSelections(5) = ""
          sTexts(0) = ""
          sTexts(1) = ""
          sTexts(2) = ""
          sTexts(3) = ""
          sTexts(4) = ""
          sTexts(5) = ""
          bBooleans(0) = False
          bBooleans(1) = False
          bBooleans(2) = False
          bBooleans(3) = False
          bBooleans(4) = False
          bBooleans(5) = False
      End Select
    Catch ex As Exception
      ' Errors are shown to the user and not passed on, so the caller cannot tell from the call
      ' itself whether the arrays were filled completely.
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Works like the component reader above but reads the Sequence control groups. The arrays use
  ''' the same layout, so slot n here matches slot n of the other two readers for the same system
  ''' number.
  ''' </summary>
  Private Sub GetExternalManualSettingsSequence(ByVal iSystemNumber As Integer, ByRef sSelections() As String, ByRef sTexts() As String, ByRef bBooleans() As Boolean)
    Try
      Select Case iSystemNumber
        Case 1
          sSelections(0) = cboExternal1SequenceSelection0.Text
          sSelections(1) = cboExternal1SequenceSelection1.Text
          sSelections(2) = cboExternal1SequenceSelection2.Text
          sSelections(3) = cboExternal1SequenceSelection3.Text
          sSelections(4) = cboExternal1SequenceSelection4.Text
          sSelections(5) = cboExternal1SequenceSelection5.Text
          sTexts(0) = txtExternal1SequenceText0.Text
          sTexts(1) = txtExternal1SequenceText1.Text
          sTexts(2) = txtExternal1SequenceText2.Text
          sTexts(3) = txtExternal1SequenceText3.Text
          sTexts(4) = txtExternal1SequenceText4.Text
          sTexts(5) = txtExternal1SequenceText5.Text
          bBooleans(0) = chkExternal1SequenceBoolean0.Checked
          bBooleans(1) = chkExternal1SequenceBoolean1.Checked
          bBooleans(2) = chkExternal1SequenceBoolean2.Checked
          bBooleans(3) = chkExternal1SequenceBoolean3.Checked
          bBooleans(4) = chkExternal1SequenceBoolean4.Checked
          bBooleans(5) = chkExternal1SequenceBoolean5.Checked
        Case 2
          sSelections(0) = cboExternal2SequenceSelection0.Text
          sSelections(1) = cboExternal2SequenceSelection1.Text
          sSelections(2) = cboExternal2SequenceSelection2.Text
          sSelections(3) = cboExternal2SequenceSelection3.Text
          sSelections(4) = cboExternal2SequenceSelection4.Text
          sSelections(5) = cboExternal2SequenceSelection5.Text
          sTexts(0) = txtExternal2SequenceText0.Text
          sTexts(1) = txtExternal2SequenceText1.Text
          sTexts(2) = txtExternal2SequenceText2.Text
          sTexts(3) = txtExternal2SequenceText3.Text
          sTexts(4) = txtExternal2SequenceText4.Text
          sTexts(5) = txtExternal2SequenceText5.Text
          bBooleans(0) = chkExternal2SequenceBoolean0.Checked
          bBooleans(1) = chkExternal2SequenceBoolean1.Checked
          bBooleans(2) = chkExternal2SequenceBoolean2.Checked
          bBooleans(3) = chkExternal2SequenceBoolean3.Checked
          bBooleans(4) = chkExternal2SequenceBoolean4.Checked
          bBooleans(5) = chkExternal2SequenceBoolean5.Checked
        Case 3
          sSelections(0) = cboExternal3SequenceSelection0.Text
          sSelections(1) = cboExternal3SequenceSelection1.Text
          sSelections(2) = cboExternal3SequenceSelection2.Text
          sSelections(3) = cboExternal3SequenceSelection3.Text
          sSelections(4) = cboExternal3SequenceSelection4.Text
          sSelections(5) = cboExternal3SequenceSelection5.Text
          sTexts(0) = txtExternal3SequenceText0.Text
          sTexts(1) = txtExternal3SequenceText1.Text
          sTexts(2) = txtExternal3SequenceText2.Text
          sTexts(3) = txtExternal3SequenceText3.Text
          sTexts(4) = txtExternal3SequenceText4.Text
          sTexts(5) = txtExternal3SequenceText5.Text
          bBooleans(0) = chkExternal3SequenceBoolean0.Checked
          bBooleans(1) = chkExternal3SequenceBoolean1.Checked
          bBooleans(2) = chkExternal3SequenceBoolean2.Checked
          bBooleans(3) = chkExternal3SequenceBoolean3.Checked
          bBooleans(4) = chkExternal3SequenceBoolean4.Checked
          bBooleans(5) = chkExternal3SequenceBoolean5.Checked
        Case 4
          sSelections(0) = cboExternal4SequenceSelection0.Text
          sSelections(1) = cboExternal4SequenceSelection1.Text
          sSelections(2) = cboExternal4SequenceSelection2.Text
          sSelections(3) = cboExternal4SequenceSelection3.Text
          sSelections(4) = cboExternal4SequenceSelection4.Text
          sSelections(5) = cboExternal4SequenceSelection5.Text
          sTexts(0) = txtExternal4SequenceText0.Text
          sTexts(1) = txtExternal4SequenceText1.Text
          sTexts(2) = txtExternal4SequenceText2.Text
          sTexts(3) = txtExternal4SequenceText3.Text
          sTexts(4) = txtExternal4SequenceText4.Text
          sTexts(5) = txtExternal4SequenceText5.Text
          bBooleans(0) = chkExternal4SequenceBoolean0.Checked
          bBooleans(1) = chkExternal4SequenceBoolean1.Checked
          bBooleans(2) = chkExternal4SequenceBoolean2.Checked
          bBooleans(3) = chkExternal4SequenceBoolean3.Checked
          bBooleans(4) = chkExternal4SequenceBoolean4.Checked
          bBooleans(5) = chkExternal4SequenceBoolean5.Checked
        ' Out-of-range system numbers are blanked the same way as in the component reader, so all
        ' three readers agree on what the caller gets back.
        Case Else
          sSelections(0) = ""
          sSelections(1) = ""
          sSelections(2) = ""
          sSelections(3) = ""
          sSelections(4) = ""
          sSelections(5) = ""
          sTexts(0) = ""
          sTexts(1) = ""
          sTexts(2) = ""
          sTexts(3) = ""
          sTexts(4) = ""
          sTexts(5) = ""
          bBooleans(0) = False
          bBooleans(1) = False
          bBooleans(2) = False
          bBooleans(3) = False
          bBooleans(4) = False
          bBooleans(5) = False
      End Select
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Reads the general external controls for one system. For system 1 these are the same controls
  ''' that btnExternal1FromRange_Click fills from the stored range data. After that click, calling
  ''' this with 1 returns the stored Setting, Text and Boolean values for every control that was
  ''' visible.
  ''' </summary>
  Private Sub GetExternalManualSettings(ByVal iSystemNumber As Integer, ByRef sSelections() As String, ByRef sTexts() As String, ByRef bBooleans() As Boolean)
    Try
      Select Case iSystemNumber
        Case 1
          sSelections(0) = cboExternal1Selection0.Text
          sSelections(1) = cboExternal1Selection1.Text
          sSelections(2) = cboExternal1Selection2.Text
          sSelections(3) = cboExternal1Selection3.Text
          sSelections(4) = cboExternal1Selection4.Text
          sSelections(5) = cboExternal1Selection5.Text
          sTexts(0) = txtExternal1Text0.Text
          sTexts(1) = txtExternal1Text1.Text
          sTexts(2) = txtExternal1Text2.Text
          sTexts(3) = txtExternal1Text3.Text
          sTexts(4) = txtExternal1Text4.Text
          sTexts(5) = txtExternal1Text5.Text
          bBooleans(0) = chkExternal1Boolean0.Checked
          bBooleans(1) = chkExternal1Boolean1.Checked
          bBooleans(2) = chkExternal1Boolean2.Checked
          bBooleans(3) = chkExternal1Boolean3.Checked
          bBooleans(4) = chkExternal1Boolean4.Checked
          bBooleans(5) = chkExternal1Boolean5.Checked
        Case 2
          sSelections(0) = cboExternal2Selection0.Text
          sSelections(1) = cboExternal2Selection1.Text
          sSelections(2) = cboExternal2Selection2.Text
          sSelections(3) = cboExternal2Selection3.Text
          sSelections(4) = cboExternal2Selection4.Text
          sSelections(5) = cboExternal2Selection5.Text
          sTexts(0) = txtExternal2Text0.Text
          sTexts(1) = txtExternal2Text1.Text
          sTexts(2) = txtExternal2Text2.Text
          sTexts(3) = txtExternal2Text3.Text
          sTexts(4) = txtExternal2Text4.Text
          sTexts(5) = txtExternal2Text5.Text
          bBooleans(0) = chkExternal2Boolean0.Checked
          bBooleans(1) = chkExternal2Boolean1.Checked
          bBooleans(2) = chkExternal2Boolean2.Checked
          bBooleans(3) = chkExternal2Boolean3.Checked
          bBooleans(4) = chkExternal2Boolean4.Checked
          bBooleans(5) = chkExternal2Boolean5.Checked
        Case 3
          sSelections(0) = cboExternal3Selection0.Text
          sSelections(1) = cboExternal3Selection1.Text
          sSelections(2) = cboExternal3Selection2.Text
          sSelections(3) = cboExternal3Selection3.Text
          sSelections(4) = cboExternal3Selection4.Text
          sSelections(5) = cboExternal3Selection5.Text
          sTexts(0) = txtExternal3Text0.Text
          sTexts(1) = txtExternal3Text1.Text
          sTexts(2) = txtExternal3Text2.Text
          sTexts(3) = txtExternal3Text3.Text
          sTexts(4) = txtExternal3Text4.Text
          sTexts(5) = txtExternal3Text5.Text
          bBooleans(0) = chkExternal3Boolean0.Checked
          bBooleans(1) = chkExternal3Boolean1.Checked
          bBooleans(2) = chkExternal3Boolean2.Checked
          bBooleans(3) = chkExternal3Boolean3.Checked
          bBooleans(4) = chkExternal3Boolean4.Checked
          bBooleans(5) = chkExternal3Boolean5.Checked
        Case 4
          sSelections(0) = cboExternal4Selection0.Text
          sSelections(1) = cboExternal4Selection1.Text
          sSelections(2) = cboExternal4Selection2.Text
          sSelections(3) = cboExternal4Selection3.Text
          sSelections(4) = cboExternal4Selection4.Text
          sSelections(5) = cboExternal4Selection5.Text
          sTexts(0) = txtExternal4Text0.Text
          sTexts(1) = txtExternal4Text1.Text
          sTexts(2) = txtExternal4Text2.Text
          sTexts(3) = txtExternal4Text3.Text
          sTexts(4) = txtExternal4Text4.Text
          sTexts(5) = txtExternal4Text5.Text
          bBooleans(0) = chkExternal4Boolean0.Checked
          bBooleans(1) = chkExternal4Boolean1.Checked
          bBooleans(2) = chkExternal4Boolean2.Checked
          bBooleans(3) = chkExternal4Boolean3.Checked
          bBooleans(4) = chkExternal4Boolean4.Checked
          bBooleans(5) = chkExternal4Boolean5.Checked
        ' Same blanking as the other two readers for numbers outside 1 to 4.
        Case Else
          sSelections(0) = ""
          sSelections(1) = ""
          sSelections(2) = ""
          sSelections(3) = ""
          sSelections(4) = ""
          sSelections(5) = ""
          sTexts(0) = ""
          sTexts(1) = ""
          sTexts(2) = ""
          sTexts(3) = ""
          sTexts(4) = ""
          sTexts(5) = ""
          bBooleans(0) = False
          bBooleans(1) = False
          bBooleans(2) = False
          bBooleans(3) = False
          bBooleans(4) = False
          bBooleans(5) = False
      End Select
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Refreshes the live external signature on each timer tick while m_SigRealtime is set. The
  ''' handler switches its own timer off during the work and back on after a successful read, so one
  ''' capture finishes before the next interval starts counting.
  ''' </summary>
  Private Sub timerExternalSignatureRealtime_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerExternalSignatureRealtime.Tick
    Dim bResult As Boolean
    Dim pt As Point
    Try
      ' Checking the flag first means a tick that was already queued does nothing once real-time
      ' mode has been turned off elsewhere.
      If Not m_SigRealtime Then Exit Sub
      ' The timer stays off for the whole capture, so a slow read cannot overlap the next tick.
      timerExternalSignatureRealtime.Enabled = False
      ' The pointer is moved to the centre of m_CurrentSig. For a 400 by 300 control, pt becomes
      ' (200, 150) in client coordinates; PointToScreen converts that to screen coordinates before
      ' Cursor.Position is set.
      pt.X = ConvertToInteger(m_CurrentSig.Width / 2)
      pt.Y = ConvertToInteger(m_CurrentSig.Height / 2)
      Cursor.Position = m_CurrentSig.PointToScreen(pt)
      ' Z motor power is turned off and the code waits 50 ms before the read. Power is turned back
      ' on as soon as SigGetExternalSignature returns, whether it returned True or False.
      g_Dorrovel.DoScanZMotorPower(False)
      Threading.Thread.Sleep(50)
      bResult = SigGetExternalSignature(False, True)
      g_Dorrovel.DoScanZMotorPower(True)
      ' A failed read ends real-time mode. The timer stays off and the flag is cleared, so any
      ' tick still pending exits at the first check.
      If Not bResult Then
        timerExternalSignatureRealtime.Enabled = False
        m_SigRealtime = False
        Exit Sub
      End If
      ' Only a successful read gets here. Re-enabling the timer starts a fresh interval from this
      ' point.
      timerExternalSignatureRealtime.Enabled = True
      m_SigRealtime = True
    Catch Ex As Exception
      ' If an exception is raised after the timer was switched off, the timer stays off and
      ' m_SigRealtime keeps its value. Refreshing then stops until something enables the timer
      ' again.
      DisplayException(Ex)
    End Try
  End Sub

  ''' <summary>
  ''' The button only calls SetComponentVRF. That method catches its own errors, so this Catch sees
  ''' only what escapes it.
  ''' </summary>
  Private Sub btnFromRange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFromRange.Click
    Try
      SetComponentVRF()
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Fills the voltage, resistance, frequency and tolerance boxes from the current range row.
  ''' Nothing changes when g_Range is missing or it supplies no current row.
  ''' </summary>
  Private Sub SetComponentVRF()
    Dim Row As System.Data.DataRow = Nothing
    Try
      If g_Range Is Nothing Then Exit Sub
      ' TreeFormApplyChanges runs before the row is fetched, so anything it changes is already
      ' visible to GetCurrentDataRow.
      g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
      ' Row starts as Nothing, so the check after this call catches the case where
      ' GetCurrentDataRow supplied no row.
      g_Range.GetCurrentDataRow(Row)
      If Row Is Nothing Then Exit Sub
      ' Each column value goes through ConvertToString. If a column name is missing from the row,
      ' indexing throws, the Catch reports it, and any boxes already set keep their new text.
      cboVoltage.Text = ConvertToString(Row("Voltage"))
      cboResistance.Text = ConvertToString(Row("Resistance"))
      cboVoltage.Text = ConvertToString(Row("Voltage"))
      cboFrequency.Text = ConvertToString(Row("Frequency"))
      cboTolerance.Text = ConvertToString(Row("Tolerance"))
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Saves the voltage, resistance, frequency and tolerance from the form into the Ranges row of
  ''' the current range. Before saving, it may ask whether to delete the component's scans and
  ''' signatures, depending on the software type.
  ''' </summary>
  Private Sub btnSetRange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetRange.Click
    Dim Command As String
    Dim dTolerance As Double
    Try
      ' These checks run before either deletion prompt below, so leaving here deletes nothing and
      ' does not change the range row.
      If g_Range Is Nothing Then Exit Sub
      ' Tolerance must parse as a floating-point number in invariant culture with
      ' NumberStyles.Float. "0.05" and "5e-2" are accepted. "0,05" is rejected because thousands
      ' separators are not allowed, and the handler then returns without saving.
      If Not Double.TryParse(cboTolerance.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dTolerance) Then Exit Sub
      ' For GoldDisk: Yes deletes the scans and signatures, then saves; No saves without deleting;
      ' Cancel stops. If DeleteSignatures returns False, nothing is saved.
      If g_SoftwareType = SoftwareType.GoldDisk Then
        Select Case DisplayMessage("Range parameters have been changed, Do you want to delete the Scans and Signatures for the entire component?", MsgBoxStyle.YesNoCancel, "Range Parameter Change", False)
          Case MsgBoxResult.Yes
            If Not g_Dorrovel.DeleteSignatures(True, 1) Then Exit Sub
          Case MsgBoxResult.No
          Case MsgBoxResult.Cancel
            Exit Sub
        End Select
      End If
      ' For GoldDiskUser, the only choices are OK, which deletes and then saves, or Cancel. Here
      ' too a failed deletion stops the save. Other software types skip both prompts and go
      ' straight to the save.
      If g_SoftwareType = SoftwareType.GoldDiskUser Then
        Select Case DisplayMessage("Range parameters have been changed, This will delete the Scans and Signatures for the entire component!", MsgBoxStyle.OkCancel, "Range Parameter Change", False)
          Case MsgBoxResult.Ok
            If Not g_Dorrovel.DeleteSignatures(True, 1) Then Exit Sub
          Case MsgBoxResult.Cancel
            Exit Sub
        End Select
      End If
      ' The grid of tree 3 is disabled before the write and enabled again after the refresh. If an
      ' exception happens between these calls, control goes to the Catch and the grid stays
      ' disabled.
      g_Dorrovel.TreeFormGridEnable(False, 3)
      ' Text values are quoted with embedded single quotes doubled, so 5'V is written as '5''V'.
      ' Tolerance is written in invariant format, for example "Tolerance = 0.05". The row is
      ' chosen by the id from g_Range.GetId.
      Command = "UPDATE Ranges SET Voltage = '" & Replace(cboVoltage.Text, "'", "''") & "', " & _
      "Resistance = '" & Replace(cboResistance.Text, "'", "''") & "', " & _
      "Frequency = '" & Replace(cboFrequency.Text, "'", "''") & "', " & _
      "Tolerance = " & dTolerance.ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE RangeId = " & g_Range.GetId
      g_Signature.ExecuteNonQuery(Command, False)
      ' The grid update runs after ExecuteNonQuery has returned, so it works against the table as
      ' just written.
      g_Dorrovel.TreeFormGridUpdate(3, False)
      g_Dorrovel.TreeFormGridEnable(True, 3)
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Copies the package and pin count from the current component row into the form. If g_Component
  ''' is missing or supplies no current row, both boxes stay unchanged.
  ''' </summary>
  Private Sub btnFromComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFromComponent.Click
    Dim Row As System.Data.DataRow = Nothing
    Try
      If g_Component Is Nothing Then Exit Sub
      g_Component.GetCurrentDataRow(Row)
      If Row Is Nothing Then Exit Sub
      cboPackage.Text = ConvertToString(Row("Package"))
      cboNumberOfPins.Text = ConvertToString(Row("NumberOfPins"))
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Puts the screen into its stopped-on-difference state. The scan timer is halted, the scanner
  ''' picture is repainted, the result label shows a general default in red, the stop button takes
  ''' the ContinueScan caption, and the tracker and scanner controls are switched with True.
  ''' </summary>
  Public Sub HandleScannerStopOnDifference(ByVal bAtEnd As Boolean)
    Dim sDefaults() As String
    Dim TrackerCheck As Boolean

    Try
      ' The general defaults are split on tab characters. Only the second field, index 1, is used,
      ' as the result text below.
      sDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)
      ' timerScan is stopped first, so no scan tick runs while the stopped state is being set up.
      timerScan.Enabled = False
      ' While the picture is repainted, chkTrackerAlt is unchecked with its CheckStateChanged
      ' handler detached. It is then checked again before the handler is reattached, so neither
      ' change runs chkTrackerAlt_CheckStateChanged.
      TrackerCheck = chkTrackerAlt.Checked
      If TrackerCheck Then
        RemoveHandler chkTrackerAlt.CheckStateChanged, AddressOf chkTrackerAlt_CheckStateChanged
        chkTrackerAlt.Checked = False
      End If
      ' Invalidate followed by Update paints the picture right away, while the box is still
      ' unchecked, instead of waiting until after it is checked again.
      picScannerSignature.Invalidate()
      picScannerSignature.Update()
      If TrackerCheck Then
        chkTrackerAlt.Checked = True
        AddHandler chkTrackerAlt.CheckStateChanged, AddressOf chkTrackerAlt_CheckStateChanged
      End If
      ' If the defaults string has fewer than two tab-separated fields, indexing throws here and
      ' the Catch reports it. By then the timer is already stopped and the picture already
      ' repainted.
      lblScanResults.Text = sDefaults(1)
      lblScanResults.ForeColor = Color.Red
      lblScanResults.Refresh()
      ' This caption and the True argument are undone in chkScannerSOD_CheckedChanged, which
      ' restores StopScan and passes False with the same m_StoreMode.
      btnStop.Text = ContinueScan
      EnableTrackerScannerControls(True, m_StoreMode)
    Catch Ex As Exception
      DisplayException(Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Unchecking stop-on-difference undoes the display changes made by
  ''' HandleScannerStopOnDifference. Checking the box does nothing here, and this handler does not
  ''' restart timerScan.
  ''' </summary>
  Private Sub chkScannerSOD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkScannerSOD.CheckedChanged
    Try
      If chkScannerSOD.Checked = False Then
        lblScanResults.Text = ""
        lblScanResults.Refresh()
        btnStop.Text = StopScan
        EnableTrackerScannerControls(False, m_StoreMode)
      End If
    Catch Ex As Exception
      DisplayException(Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Loads the stored external settings of system 1 for the current range into the system 1
  ''' controls. The table must contain exactly one row matching both the range id and ExternalNumber
  ''' 1. No match or several matches leave the form unchanged.
  ''' </summary>
  Private Sub btnExternal1FromRange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExternal1FromRange.Click
    Dim dRows As DataRow()
    Dim Row As System.Data.DataRow = Nothing
    Dim DataTable As System.Data.DataTable = Nothing
    Dim sCriteria As String

    Try
      If g_Range Is Nothing Then Exit Sub
      If g_RangeExternal Is Nothing Then Exit Sub
      DataTable = New System.Data.DataTable
      g_RangeExternal.GetDataTable(DataTable)
      If DataTable Is Nothing Then Exit Sub
      ' For a range id of 12, the filter is "RangeId = 12 AND ExternalNumber = 1", evaluated with
      ' DataTable.Select expression syntax.
      sCriteria = "RangeId = " & g_Range.GetId & " AND ExternalNumber = 1"
      DataTable.Select(sCriteria)
      dRows = DataTable.Select(sCriteria)
      If Not dRows.Length = 1 Then Exit Sub
      Row = dRows(0)
      If Row Is Nothing Then Exit Sub
      ' Only visible controls are written, so hidden controls keep their earlier contents. A later
      ' GetExternalManualSettings(1, ...) returns those earlier values for them.
      If cboExternal1Selection0.Visible Then cboExternal1Selection0.Text = ConvertToString(Row("Setting0"))
      If cboExternal1Selection1.Visible Then cboExternal1Selection1.Text = ConvertToString(Row("Setting1"))
      If cboExternal1Selection2.Visible Then cboExternal1Selection2.Text = ConvertToString(Row("Setting2"))
      If cboExternal1Selection3.Visible Then cboExternal1Selection3.Text = ConvertToString(Row("Setting3"))
      If cboExternal1Selection4.Visible Then cboExternal1Selection4.Text = ConvertToString(Row("Setting4"))
      If cboExternal1Selection5.Visible Then cboExternal1Selection5.Text = ConvertToString(Row("Setting5"))
      If txtExternal1Text0.Visible Then txtExternal1Text0.Text = ConvertToString(Row("Text0"))
      If txtExternal1Text1.Visible Then txtExternal1Text1.Text = ConvertToString(Row("Text1"))
      If txtExternal1Text2.Visible Then txtExternal1Text2.Text = ConvertToString(Row("Text2"))
      If txtExternal1Text3.Visible Then txtExternal1Text3.Text = ConvertToString(Row("Text3"))
      If txtExternal1Text4.Visible Then txtExternal1Text4.Text = ConvertToString(Row("Text4"))
      If txtExternal1Text5.Visible Then txtExternal1Text5.Text = ConvertToString(Row("Text5"))
      ' ConvertToBoolean turns the stored Boolean0 to 5 columns into check states. If a column
      ' named Setting, Text or Boolean 0 to 5 is missing, indexing throws into the Catch, possibly
      ' after some controls were already filled.
      If chkExternal1Boolean0.Visible Then chkExternal1Boolean0.Checked = ConvertToBoolean(Row("Boolean0"))
      If chkExternal1Boolean1.Visible Then chkExternal1Boolean1.Checked = ConvertToBoolean(Row("Boolean1"))
      If chkExternal1Boolean2.Visible Then chkExternal1Boolean2.Checked = ConvertToBoolean(Row("Boolean2"))
      If chkExternal1Boolean3.Visible Then chkExternal1Boolean3.Checked = ConvertToBoolean(Row("Boolean3"))
      If chkExternal1Boolean4.Visible Then chkExternal1Boolean4.Checked = ConvertToBoolean(Row("Boolean4"))
      If chkExternal1Boolean5.Visible Then chkExternal1Boolean5.Checked = ConvertToBoolean(Row("Boolean5"))
      DataTable = Nothing
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub
End Class
