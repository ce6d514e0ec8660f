#Region "Imports"

Imports ZenmeLia.ModGlobal

#End Region '====================================================================================================

Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form

#Region "Class Methods"

    ''' <summary>
    ''' Copies the fields whose checkboxes are ticked from the source rows held by the form (mdrPin,
    ''' mdrRange and the source range's external row) onto the pin whose id is sPinId. It builds one
    ''' UPDATE per group in this order: Pins, then four Ranges groups (common pin, zone 1, zone 2,
    ''' images), then two RangeExternals groups. Each group is sent only if at least one column was
    ''' appended. Text values are wrapped in single quotes with embedded quotes doubled. Numeric and
    ''' flag values are written unquoted, so they depend on ConvertToString producing a valid SQL
    ''' literal.
    ''' </summary>
    Private Sub ProcessPin(ByVal sPinId As String, ByVal bUpdateChannel As Boolean)

        ' Boolean Flag Sentinel
        Dim FlagS As Boolean = True

        '---------------------------------------------------------------------------------------------------------

        Try

            '---------------------------------------------------------------------------------------------------------

            If mdrPin Is Nothing Then
                ' Without a source pin row there is nothing to copy from, so the user is told and
                ' no statement is built or sent.
                MsgBox("No Source Pin Information!", MsgBoxStyle.OkOnly, "Group Edit Process Pin")
                Exit Sub
            End If

            '---------------------------------------------------------------------------------------------------------

            Dim sSetColumns As String
            ' This prefix is exactly 15 characters long, and the length test before execution
            ' relies on that to tell whether any column was added.
            sSetColumns = "UPDATE Pins SET"

            '---------------------------------------------------------------------------------------------------------

            If chkChannel.Checked Then
                ' The channel is copied only when the checkbox is ticked and the caller also
                ' passes bUpdateChannel as True, so a caller can suppress the channel copy even
                ' while the box is ticked.
                If bUpdateChannel Then
                    ' FlagS is True until the first column is written, so the first assignment
                    ' gets no leading comma and every later one does. For example, with only
                    ' Channel and RelayNumber ticked the text becomes "UPDATE Pins SET Channel =
                    ' '…', RelayNumber = …".
                    If FlagS Then
                        FlagS = False
                    Else
                        sSetColumns = sSetColumns & ","
                    End If
                    ' Channel is text, so the source value has each ' replaced by '' and is then
                    ' quoted, which keeps a value such as A'1 inside the literal as 'A''1'.
                    sSetColumns = sSetColumns & " Channel = '" & ConvertToString(mdrPin.Item("Channel")).Replace("'", "''") & "'"
                End If
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkCorectionSteps.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' CorrectionSteps is inserted unquoted, which assumes the source value converts to
                ' a numeric literal; an empty conversion would leave "CorrectionSteps =" with no
                ' value and make the statement fail.
                sSetColumns = sSetColumns & " CorrectionSteps = " & ConvertToString(mdrPin.Item("CorrectionSteps"))
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkPulse.Checked Then
                ' One checkbox controls four columns, so PulseType, Pulse, PulseLevel and
                ' DutyCycle are always copied together or not at all, each quoted as text.
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " PulseType = '" & ConvertToString(mdrPin.Item("PulseType")).Replace("'", "''") & "'"
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Pulse = '" & ConvertToString(mdrPin.Item("Pulse")).Replace("'", "''") & "'"
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " PulseLevel = '" & ConvertToString(mdrPin.Item("PulseLevel")).Replace("'", "''") & "'"
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " DutyCycle = '" & ConvertToString(mdrPin.Item("DutyCycle")).Replace("'", "''") & "'"
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkRelayNumber.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' RelayNumber, ScanPin, UniquePin, Z1Signal, GetImage, Z1Image and Pause follow
                ' the same unquoted pattern, copied straight from the source pin row.
                sSetColumns = sSetColumns & " RelayNumber = " & ConvertToString(mdrPin.Item("RelayNumber"))
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkScanPin.Checked Then

                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " ScanPin = " & ConvertToString(mdrPin.Item("ScanPin"))

            End If

            '---------------------------------------------------------------------------------------------------------

            If chkUniquePin.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " UniquePin = " & ConvertToString(mdrPin.Item("UniquePin"))
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkZ1Signal.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z1Signal = " & ConvertToString(mdrPin.Item("Z1Signal"))
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkGetImage.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " GetImage = " & ConvertToString(mdrPin.Item("GetImage"))
            End If

            '---------------------------------------------------------------------------------------------------------

            If chkZ1Image.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z1Image = " & ConvertToString(mdrPin.Item("Z1Image"))
            End If

            '-----------------------------------------------------------------------------------------------

            If chkPause.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Pause = " & ConvertToString(mdrPin.Item("Pause"))
            End If

            '-----------------------------------------------------------------------------------------------

            If (sSetColumns.Length > 15) Then
                ' A length above 15 means at least one column follows "UPDATE Pins SET". Every
                ' Pins row whose PinId equals sPinId receives the copied values. sPinId is placed
                ' in the text as given, so it must be a numeric id string.
                sSetColumns = sSetColumns & " WHERE PinId = " & sPinId
                ' Each group is sent as its own statement, so a failure in a later group leaves
                ' the statements already sent in place. This method does nothing to undo them.
                g_Pin.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' Ranges?

            If (chkRanges.Checked) Then
                ' When whole ranges are copied, the source pin itself is skipped. ProcessRanges
                ' first deletes the target pin's ranges and then reads the source pin's ranges, so
                ' running it on the source would delete the very rows it is about to copy.
                If (sPinId = msPinId) Then
                    Exit Sub
                End If
                ' A whole-range copy replaces all the target's ranges and external rows. The
                ' method then returns, so the per-field Ranges and RangeExternals checkboxes below
                ' are ignored in this mode.
                ProcessRanges(sPinId)
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------

            If (mdrRange Is Nothing) Then
                ' Without a source range row none of the range, zone, image or external groups can
                ' be filled, so the method stops after the Pins update.
                Exit Sub
            End If

            '-----------------------------------------------------------------------------------------------

            ' Common Pin
            ' Delay, Filter, MaxSamples, ProberCommon1, ProberCommon2, Tolerance

            FlagS = True

            ' This prefix is 17 characters long, which is why the Ranges groups test for a length
            ' above 17 rather than 15.
            sSetColumns = "UPDATE Ranges SET"

            If chkCommonPin1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' Values come from the single source range mdrRange, and the WHERE clause below
                ' matches on PinId. Every range of the target pin therefore gets the same value,
                ' not only a range in a matching position.
                sSetColumns = sSetColumns & " CommonPin1 = " & ConvertToString(mdrRange.Item("CommonPin1"))
            End If

            If chkCommonPin2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " CommonPin2 = " & ConvertToString(mdrRange.Item("CommonPin2"))
            End If

            If chkDelay.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' Delay is the only quoted column in this group apart from Tester and Enable, so
                ' it is handled as text while the other common fields go in unquoted.
                sSetColumns = sSetColumns & " Delay = '" & ConvertToString(mdrRange.Item("Delay")).Replace("'", "''") & "'"
            End If

            If chkFilter.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Filter = " & ConvertToString(mdrRange.Item("Filter"))
            End If

            If chkMaxSample.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " MaxSamples = " & ConvertToString(mdrRange.Item("MaxSamples"))
            End If

            If chkProberCommon1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " ProberCommon1 = " & ConvertToString(mdrRange.Item("ProberCommon1"))
            End If

            If chkProberCommon2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " ProberCommon2 = " & ConvertToString(mdrRange.Item("ProberCommon2"))
            End If

            If chkTolerance.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Tolerance = " & ConvertToString(mdrRange.Item("Tolerance"))
            End If

            If chkDrain.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Drain = " & ConvertToString(mdrRange.Item("Drain"))
            End If

            If chkTester.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' Tester and Enable are trimmed before quoting, so padding in the source value is
                ' not copied; the other text fields keep their spaces.
                sSetColumns = sSetColumns & " Tester = '" & ConvertToString(mdrRange.Item("Tester")).Trim.Replace("'", "''") & "'"
            End If

            If chkEnable.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Enable = '" & ConvertToString(mdrRange.Item("Enable")).Trim.Replace("'", "''") & "'"
            End If

            ' This is the same test as for Pins, adjusted for the 17-character "UPDATE Ranges SET"
            ' prefix. The common-pin group is sent only when at least one of its boxes is ticked.
            If (sSetColumns.Length > 17) Then
                sSetColumns = sSetColumns & " WHERE PinId = " & sPinId
                g_Range.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' Zone1

            FlagS = True

            ' FlagS was reset just above, so this zone-1 statement starts again without a leading
            ' comma, independent of the common-pin group already sent.
            sSetColumns = "UPDATE Ranges SET"

            ' The chkAir1 checkbox writes column Z124VDrive4, separately from the Z124VDrive1 to 3
            ' boxes that follow.
            If chkAir1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z124VDrive4 = " & ConvertToString(mdrRange.Item("Z124VDrive4"))
            End If

            If chkZ124VDrive1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z124VDrive1 = " & ConvertToString(mdrRange.Item("Z124VDrive1"))
            End If

            If chkZ124VDrive2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z124VDrive2 = " & ConvertToString(mdrRange.Item("Z124VDrive2"))
            End If

            If chkZ124VDrive3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z124VDrive3 = " & ConvertToString(mdrRange.Item("Z124VDrive3"))
            End If

            If chkZ15VDrive1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z15VDrive1 = " & ConvertToString(mdrRange.Item("Z15VDrive1"))
            End If

            If chkZ15VDrive2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z15VDrive2 = " & ConvertToString(mdrRange.Item("Z15VDrive2"))
            End If

            If chkZ15VDrive3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z15VDrive3 = " & ConvertToString(mdrRange.Item("Z15VDrive3"))
            End If

            If chkZ15VDrive4.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z15VDrive4 = " & ConvertToString(mdrRange.Item("Z15VDrive4"))
            End If

            If chkZ1TrackerConnection.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' The source column is TrackerConnZ1 while the target column is
                ' TrackerConnection1. The names differ between the row read into mdrRange and the
                ' Ranges table being updated.
                sSetColumns = sSetColumns & " TrackerConnection1 = '" & ConvertToString(mdrRange.Item("TrackerConnZ1")).Replace("'", "''") & "'"
            End If

            If (sSetColumns.Length > 17) Then
                sSetColumns = sSetColumns & " WHERE PinId = " & sPinId
                g_Range.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' Zone2

            FlagS = True

            sSetColumns = "UPDATE Ranges SET"

            ' Zone 2 mirrors zone 1: chkAir2 writes Z224VDrive4 and the tracker value is read from
            ' TrackerConnZ2 into TrackerConnection2.
            If chkAir2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z224VDrive4 = " & ConvertToString(mdrRange.Item("Z224VDrive4"))
            End If

            If chkZ224VDrive1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z224VDrive1 = " & ConvertToString(mdrRange.Item("Z224VDrive1"))
            End If

            If chkZ224VDrive2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z224VDrive2 = " & ConvertToString(mdrRange.Item("Z224VDrive2"))
            End If

            If chkZ224VDrive3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z224VDrive3 = " & ConvertToString(mdrRange.Item("Z224VDrive3"))
            End If

            If chkZ25VDrive1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z25VDrive1 = " & ConvertToString(mdrRange.Item("Z25VDrive1"))
            End If

            If chkZ25VDrive2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z25VDrive2 = " & ConvertToString(mdrRange.Item("Z25VDrive2"))
            End If

            If chkZ25VDrive3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z25VDrive3 = " & ConvertToString(mdrRange.Item("Z25VDrive3"))
            End If

            If chkZ25VDrive4.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Z25VDrive4 = " & ConvertToString(mdrRange.Item("Z25VDrive4"))
            End If

            If chkZ2TrackerConnection.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " TrackerConnection2 = '" & ConvertToString(mdrRange.Item("TrackerConnZ2")).Replace("'", "''") & "'"
            End If

            If (sSetColumns.Length > 17) Then
                sSetColumns = sSetColumns & " WHERE PinId = " & sPinId
                g_Range.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' Images
            ' CropX, CropY, ROIX, ROIY, Score, MinimumContrast, SubPixel

            FlagS = True

            sSetColumns = "UPDATE Ranges SET"

            If chkCropX.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' Image values pass through ConvertToDouble and then DoubleToString instead of
                ' being converted straight to a string, so the written literal comes from
                ' DoubleToString's formatting of a Double.
                sSetColumns = sSetColumns & " CropX = " & DoubleToString(ConvertToDouble(mdrRange.Item("CropX")))
            End If

            If chkCropY.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " CropY = " & DoubleToString(ConvertToDouble(mdrRange.Item("CropY")))
            End If

            If chkROIX.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " ROIX = " & DoubleToString(ConvertToDouble(mdrRange.Item("ROIX")))
            End If

            If chkROIY.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " ROIY = " & DoubleToString(ConvertToDouble(mdrRange.Item("ROIY")))
            End If

            If chkScore.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Score = " & DoubleToString(ConvertToDouble(mdrRange.Item("Score")))
            End If

            If chkMinimumContrast.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " MinimumContrast = " & DoubleToString(ConvertToDouble(mdrRange.Item("MinimumContrast")))
            End If

            If chkSubPixel.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' SubPixel is normalised through ConvertToBoolean before being turned into text,
                ' so the value written comes from converting that Boolean and not from the raw
                ' column.
                sSetColumns = sSetColumns & " SubPixel = " & ConvertToString(ConvertToBoolean(mdrRange.Item("SubPixel")))
            End If

            If (sSetColumns.Length > 17) Then
                sSetColumns = sSetColumns & " WHERE PinId = " & sPinId
                g_Range.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' External Devices
            ' PositiveTolerance, NegativeTolerance, Setting0, Setting1, Setting2, Setting3, Setting4, Setting5

            FlagS = True

            Dim sSelectColumns As String
            ' The external settings are read from the row attached to the source range's RangeId,
            ' not from mdrRange, because they live in the separate RangeExternals table.
            sSelectColumns = "SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(mdrRange.Item("RangeId"))
            Dim dtRangeExternal As New DataTable
            g_RangeExternal.ExecuteQuery(sSelectColumns, dtRangeExternal)
            If dtRangeExternal Is Nothing Then Exit Sub
            If dtRangeExternal.Rows Is Nothing Then Exit Sub
            ' Exactly one external row is required. With zero or several rows the method returns
            ' here, and neither external group is written for this pin.
            If (dtRangeExternal.Rows.Count <> 1) Then Exit Sub
            Dim drRangeExternal As DataRow = dtRangeExternal.Rows(0)

            ' This prefix is 25 characters long, hence the test for a length above 25 below.
            sSetColumns = "UPDATE RangeExternals SET"

            If chkPosTolerance.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' All tolerance and Setting fields are copied as quoted text with quotes doubled,
                ' whatever the column holds.
                sSetColumns = sSetColumns & " PositiveTolerance = '" & ConvertToString(drRangeExternal.Item("PositiveTolerance")).Replace("'", "''") & "'"
            End If

            If chkNegTolerance.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " NegativeTolerance = '" & ConvertToString(drRangeExternal.Item("NegativeTolerance")).Replace("'", "''") & "'"
            End If

            If chkSetting0.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting0 = '" & ConvertToString(drRangeExternal.Item("Setting0")).Replace("'", "''") & "'"
            End If

            If chkSetting1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting1 = '" & ConvertToString(drRangeExternal.Item("Setting1")).Replace("'", "''") & "'"
            End If

            If chkSetting2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting2 = '" & ConvertToString(drRangeExternal.Item("Setting2")).Replace("'", "''") & "'"
            End If

            If chkSetting3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting3 = '" & ConvertToString(drRangeExternal.Item("Setting3")).Replace("'", "''") & "'"
            End If

            If chkSetting4.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting4 = '" & ConvertToString(drRangeExternal.Item("Setting4")).Replace("'", "''") & "'"
            End If

            If chkSetting5.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Setting5 = '" & ConvertToString(drRangeExternal.Item("Setting5")).Replace("'", "''") & "'"
            End If

            If (sSetColumns.Length > 25) Then
                ' The UPDATE … FROM … INNER JOIN form updates every RangeExternals row whose range
                ' belongs to the target pin. For example, a target pin with ranges 40 and 41 has
                ' both of their external rows overwritten with the one source row's values.
                sSetColumns = sSetColumns & " FROM RangeExternals"
                sSetColumns = sSetColumns & " INNER JOIN Ranges ON RangeExternals.RangeId = Ranges.RangeId"
                sSetColumns = sSetColumns & " WHERE Ranges.PinId = " & sPinId
                g_RangeExternal.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            ' External Devices
            ' Text0, Text1, Text2, Text3, Text4, Text5, Boolean0, Boolean1, Boolean2, Boolean3, Boolean4, Boolean5

            FlagS = True

            ' This second external statement reuses drRangeExternal, which was read once above.
            ' Both external groups therefore copy from the same snapshot of the source row.
            sSetColumns = "UPDATE RangeExternals SET"

            If chkText0.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text0 = '" & ConvertToString(drRangeExternal.Item("Text0")).Replace("'", "''") & "'"
            End If

            If chkText1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text1 = '" & ConvertToString(drRangeExternal.Item("Text1")).Replace("'", "''") & "'"
            End If

            If chkText2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text2 = '" & ConvertToString(drRangeExternal.Item("Text2")).Replace("'", "''") & "'"
            End If

            If chkText3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text3 = '" & ConvertToString(drRangeExternal.Item("Text3")).Replace("'", "''") & "'"
            End If

            If chkText4.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text4 = '" & ConvertToString(drRangeExternal.Item("Text4")).Replace("'", "''") & "'"
            End If

            If chkText5.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Text5 = '" & ConvertToString(drRangeExternal.Item("Text5")).Replace("'", "''") & "'"
            End If

            If chkBoolean0.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                ' The Boolean columns are written unquoted from ConvertToString of the source
                ' value, unlike SubPixel above, which is first normalised through
                ' ConvertToBoolean.
                sSetColumns = sSetColumns & " Boolean0 = " & ConvertToString(drRangeExternal.Item("Boolean0"))
            End If

            If chkBoolean1.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Boolean1 = " & ConvertToString(drRangeExternal.Item("Boolean1"))
            End If

            If chkBoolean2.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Boolean2 = " & ConvertToString(drRangeExternal.Item("Boolean2"))
            End If

            If chkBoolean3.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Boolean3 = " & ConvertToString(drRangeExternal.Item("Boolean3"))
            End If

            If chkBoolean4.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Boolean4 = " & ConvertToString(drRangeExternal.Item("Boolean4"))
            End If

            If chkBoolean5.Checked Then
                If FlagS Then
                    FlagS = False
                Else
                    sSetColumns = sSetColumns & ","
                End If
                sSetColumns = sSetColumns & " Boolean5 = " & ConvertToString(drRangeExternal.Item("Boolean5"))
            End If

            ' This uses the same 25-character threshold and the same join as the first external
            ' group, so the Text and Boolean fields reach every external row of the target pin's
            ' ranges.
            If (sSetColumns.Length > 25) Then
                sSetColumns = sSetColumns & " FROM RangeExternals"
                sSetColumns = sSetColumns & " INNER JOIN Ranges ON RangeExternals.RangeId = Ranges.RangeId"
                sSetColumns = sSetColumns & " WHERE Ranges.PinId = " & sPinId
                g_RangeExternal.ExecuteNonQuery(sSetColumns, False)
            End If

            '-----------------------------------------------------------------------------------------------

            dtRangeExternal.Dispose()

            '---------------------------------------------------------------------------------------------------------

        Catch ex As Exception

            ' Any failure, whether in building the SQL, in a query or in a conversion, ends up
            ' here. It stops the remaining groups, and the statements sent earlier stay applied.
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Removes every ComponentScans row for the given CompNetId in a single statement. The id is
    ''' concatenated into the SQL text, so it must be a numeric id string.
    ''' </summary>
    Private Sub DeleteScans(ByVal sCompNetId As String)

        Try

            Dim sSql As String
            sSql = "DELETE FROM ComponentScans WHERE CompNetId = " & sCompNetId
            ' Unlike the updates in ProcessPin, this call passes True as the second argument.
            g_Scan.ExecuteNonQuery(sSql, True)

            '---------------------------------------------------------------------------------------------------------

        Catch ex As Exception

            ' A failed delete is only reported here; the caller is not told whether any rows were
            ' removed.
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Replaces all ranges of the target pin with copies of the source pin's (msPinId) ranges,
    ''' including each range's external row. It is reached from ProcessPin only when the target is
    ''' not the source pin, because the source's ranges are read after the target's are deleted.
    ''' </summary>
    Private Sub ProcessRanges(ByVal sPinId As String)

        '---------------------------------------------------------------------------------------------------------

        Dim iRangeId As Integer

        ' Tables

        Dim iColCount As Integer

        Try

            ' The column count sizes the first avValues array. Inside the loop each row's
            ' ItemArray replaces it, so the row data decides the final length.
            g_Range.GetColumnCount(iColCount)

            Dim avValues(iColCount - 1) As Object

            '---------------------------------------------------------------------------------------------------------


            Dim sSql As String

            ' The delete runs before the copies are inserted, so the target ends up with exactly
            ' the source's set of ranges and no leftovers. If it ran afterwards it would remove
            ' the new copies as well.
            sSql = "DELETE FROM Ranges WHERE PinId = " & sPinId
            g_Range.ExecuteNonQuery(sSql, True)

            ' The source ranges are read fresh from the database by msPinId, not taken from
            ' mdrRange, so every source range is copied, not just the one shown in the form.
            sSql = "SELECT * FROM Ranges WHERE PinId = " & msPinId
            Dim dtRange As New DataTable
            g_Range.ExecuteQuery(sSql, dtRange)
            If dtRange Is Nothing Then Exit Sub

            Dim iRow As Integer
            Dim sRangeId As String

            iRow = 0
            ' Each source row produces one new Ranges row. For example, source ranges 10 and 11
            ' copied to pin 8 give two new rows with PinId 8 and newly assigned ids, say 40 and
            ' 41. The external rows of 10 and 11 are then copied to 40 and 41.
            For Each drRange As DataRow In dtRange.Rows

                sRangeId = ConvertToString(drRange.Item("RangeId"))

                ' ItemArray returns the row's values in column order. Column 0 is set to Nothing
                ' and column 1 to the target pin id, and all other range settings carry over
                ' unchanged.
                avValues = drRange.ItemArray
                avValues(0) = Nothing
                avValues(1) = sPinId
                ' AddDataRow inserts the values and returns the new row's id in iRangeId, which is
                ' needed to link the copied external row.
                g_Range.AddDataRow(avValues, iRangeId)

                ' The original RangeId is passed along so the source's external row can be found,
                ' and the new id so the copy can be attached to the new range.
                ProcessRangeExternals(iRangeId.ToString, sRangeId)

            Next
            dtRange.Dispose()

            '---------------------------------------------------------------------------------------------------------

        Catch ex As Exception

            ' An exception stops the copy part-way: the target's old ranges are already deleted,
            ' and only the ranges inserted so far remain.
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Duplicates the one RangeExternals row of the original range sOrgRangeId and attaches the
    ''' copy to the new range sRangeId, following the same column-0 and column-1 convention as
    ''' ProcessRanges.
    ''' </summary>
    Private Sub ProcessRangeExternals(ByVal sRangeId As String, ByVal sOrgRangeId As String)

        '----------------------------------------------------------------------------------------------------

        Dim iRangeExtId As Integer

        ' Tables

        Dim iColCount As Integer

        Try

            '---------------------------------------------------------------------------------------------------------

            Dim sSql As String

            ' sOrgRangeId comes from the source row's RangeId, so this looks up the source range's
            ' external settings.
            sSql = "SELECT * FROM RangeExternals WHERE RangeId = " & sOrgRangeId
            Dim dtRangeExternal As New DataTable
            g_RangeExternal.ExecuteQuery(sSql, dtRangeExternal)
            If dtRangeExternal Is Nothing Then Exit Sub
            If dtRangeExternal.Rows Is Nothing Then Exit Sub
            ' Only a single matching row is copied. A range with no external row, or with more
            ' than one, gets no external row in the copy.
            If (dtRangeExternal.Rows.Count <> 1) Then Exit Sub
            Dim drRangeExternal As DataRow = dtRangeExternal.Rows(0)

            Dim avValues As Object()
            ' Column 0 is cleared for the insert and column 1 becomes the new range's id; the rest
            ' of the external settings are copied unchanged.
            avValues = drRangeExternal.ItemArray
            avValues(0) = Nothing
            avValues(1) = sRangeId
            ' The id of the inserted row is returned in iRangeExtId.
            g_RangeExternal.AddDataRow(avValues, iRangeExtId)

            avValues = New Object(iColCount - 1) {}

            dtRangeExternal.Dispose()

            '---------------------------------------------------------------------------------------------------------

        Catch ex As Exception

            ' Failures here are reported without being passed back, so ProcessRanges carries on
            ' with the next range even if one external copy fails.
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on every close, whether or not anything was applied. It refreshes the component, pin
    ''' and range views and the signature pane so they show what the dialog wrote to the database.
    ''' </summary>
    Private Sub FormGroup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        '-----------------------------------------------------------------------------------------------------

        Try

            '-----------------------------------------------------------------------------------------------------

            ' Components

            g_Dorrovel.TreeFormGridUpdate(2, False)

            ' Pins

            g_Dorrovel.TreeFormGridUpdate(3, False)

            ' Ranges

            g_Dorrovel.TreeFormGridUpdate(4, False)

            ' Signature Reference

            g_Dorrovel.UpdateSignaturePane(False)

            '---------------------------------------------------------------------------------------------------------

        Catch ex As Exception

            ' An error in one refresh skips the refreshes after it; the dialog still closes,
            ' because the Cancel flag of the event is never set.
            DisplayException(ex)

        End Try

    End Sub

#End Region '====================================================================================================

End Class
