Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing

Imports DorrovelAlign

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Applies instrument 4's manual settings in four groups, then saves a held copy of its live
    ''' waveform, so the held trace keeps its values when the live one changes.
    ''' </summary>
    Private Sub btnExternal4HoldWave_Click(sender As Object, e As EventArgs) Handles btnExternal4HoldWave.Click

        ' Declared with upper bound 5, each array has six slots (0 to 5), and the same three
        ' arrays are reused for every settings group below.
        Dim bFlag(5) As Boolean
        
        Dim sCommands(5) As String
        Dim sValues(5) As String

        Dim bTimeSeries As Boolean
        Dim dMaxX As Double
        Dim dMinX As Double
        Dim dMaxY As Double
        Dim dMinY As Double
        Dim iNumX As Integer
        Dim iNumY As Integer
        Dim iNumZ As Integer
        Dim iNumD As Integer
        Dim iNumF As Integer
        Dim iPhase As Integer

        Try

            ' With no external instrument object the click does nothing.
            If Not (g_External Is Nothing) Then

                '************************************************************************
                GetExternalManualSettings(4, sCommands, sValues, bFlag)

                ' Each Get fills the shared arrays and its matching Set must run before the next
                ' Get overwrites them; the order is general, pin, component, then sequence
                ' settings, all for instrument 4.
                g_External.SetConfiguration(4, sCommands, sValues, bFlag)


                '****************************************************************************
                GetExternalManualSettingsPin(4, sCommands, sValues, bFlag)

                g_External.SetPinConfiguration(4, sCommands, sValues, bFlag)

                '****************************************************************************
                GetExternalManualSettingsComponent(4, sCommands, sValues, bFlag)

                g_External.SetComponentConfiguration(4, sCommands, sValues, bFlag)

                '****************************************************************************
                GetExternalManualSettingsSequence(4, sCommands, sValues, bFlag)

                g_External.SetSequenceConfiguration(4, sCommands, sValues, bFlag)

                '***************************************************************************
                g_External.GetWaveformLimits(4, dMaxX, dMinX, dMaxY, dMinY, iNumX, iNumY, bTimeSeries, iPhase, iNumF)

                ' Time-series waveforms carry only Y samples; otherwise X and Y values are stored
                ' together. Example: iNumX = 100 and iNumY = 100 give 200 slots (0 to 199); a time
                ' series with iNumY = 500 gives 500.
                If (bTimeSeries = True) Then
                    ' ReDim without Preserve makes a fresh zeroed array, and CopyTo then writes
                    ' the live values from index 0; Double is a value type, so the held array does
                    ' not change when the live one does.
                    ReDim m_External4HoldWaveform(0 To iNumY - 1)
                Else
                    ReDim m_External4HoldWaveform(0 To iNumX + iNumY - 1)
                End If

                'copy m_External4Waveform array into m_External4HoldWaveform array
                m_External4Waveform.CopyTo(m_External4HoldWaveform, 0)
            End If

            ' Return inside Try skips the handler; any exception from the calls above, including
            ' the copy, ends up in DisplayException rather than with the caller.
            Return

            'Errors-------------------------------------------------------------------------
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Image hold buttons for instruments 1 to 4 store a reference to the current image; if no
    ''' image has been taken yet, the hold becomes Nothing.
    ''' </summary>
    Private Sub btnExternal1HoldImage_Click(sender As Object, e As EventArgs) Handles btnExternal1HoldImage.Click
        Try
            m_External1HoldImage = m_External1Image

            Return

            'Errors-------------------------------------------------------------------------
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub btnExternal2HoldImage_Click(sender As Object, e As EventArgs) Handles btnExternal2HoldImage.Click
        Try
            m_External2HoldImage = m_External2Image

            Return

            'Errors-------------------------------------------------------------------------
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub btnExternal3HoldImage_Click(sender As Object, e As EventArgs) Handles btnExternal3HoldImage.Click
        Try
            m_External3HoldImage = m_External3Image

            Return

            'Errors-------------------------------------------------------------------------
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub btnExternal4HoldImage_Click(sender As Object, e As EventArgs) Handles btnExternal4HoldImage.Click
        Try
            m_External4HoldImage = m_External4Image

            Return

            'Errors-------------------------------------------------------------------------
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each resize event of a picture box calls that instrument's redraw routine; the four handlers
    ''' differ only in the instrument index.
    ''' </summary>
    Private Sub pbExternal1_Resize(sender As Object, e As EventArgs) Handles pbExternal1.Resize
        Call RedrawExternal1Wave()
    End Sub

    Private Sub pbExternal2_Resize(sender As Object, e As EventArgs) Handles pbExternal2.Resize
        Call RedrawExternal2Wave()
    End Sub

    Private Sub pbExternal3_Resize(sender As Object, e As EventArgs) Handles pbExternal3.Resize
        Call RedrawExternal3Wave()
    End Sub

    Private Sub pbExternal4_Resize(sender As Object, e As EventArgs) Handles pbExternal4.Resize
        Call RedrawExternal4Wave()
    End Sub

    ''' <summary>
    ''' Get Image buttons hand straight through to the matching GetExternalNImage routine, with no
    ''' error handling of their own.
    ''' </summary>
    Private Sub btnExternal1GetImage_Click(sender As Object, e As EventArgs) Handles btnExternal1GetImage.Click
        Call GetExternal1Image()
    End Sub

    Private Sub btnExternal2GetImage_Click(sender As Object, e As EventArgs) Handles btnExternal2GetImage.Click
        Call GetExternal2Image()
    End Sub

    Private Sub btnExternal3GetImage_Click(sender As Object, e As EventArgs) Handles btnExternal3GetImage.Click
        Call GetExternal3Image()
    End Sub

    Private Sub btnExternal4GetImage_Click(sender As Object, e As EventArgs) Handles btnExternal4GetImage.Click
        Call GetExternal4Image()
    End Sub


    ''' <summary>
    ''' Checking the image box for instrument 2 turns on the shared TimerExternalImageRT and clears
    ''' every other real-time box, including the other image boxes, so only one live view stays
    ''' selected.
    ''' </summary>
    Private Sub chkExternal2ImageRT_CheckedChanged(sender As Object, e As EventArgs) Handles chkExternal2ImageRT.CheckedChanged

        Try
            If (chkExternal2ImageRT.Checked = True) Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                TimerExternalImageRT.Enabled = True

                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                '*************************************************
                chkExternal1ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                '******************************************
            Else
                ' Unchecking stops the timer outright; since all the image boxes share it, no live
                ' image updates run after this.
                TimerExternalImageRT.Enabled = False
            End If

            Return

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for instrument 3; only the box left checked differs.
    ''' </summary>
    Private Sub chkExternal3ImageRT_CheckedChanged(sender As Object, e As EventArgs) Handles chkExternal3ImageRT.CheckedChanged
        Try
            If (chkExternal3ImageRT.Checked = True) Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                TimerExternalImageRT.Enabled = True

                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                '*********************************************
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                '***************************************
            Else
                TimerExternalImageRT.Enabled = False
            End If

            Return

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for instrument 4; the clear list now includes instrument 1's image box in place
    ''' of its own.
    ''' </summary>
    Private Sub chkExternal4ImageRT_CheckedChanged(sender As Object, e As EventArgs) Handles chkExternal4ImageRT.CheckedChanged
        Try
            If (chkExternal4ImageRT.Checked = True) Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                TimerExternalImageRT.Enabled = True

                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                '*********************************************
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                '***************************************
            Else
                TimerExternalImageRT.Enabled = False
            End If

            Return

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored instrument settings for a range and applies them to the range's system.
    ''' Every guard that fails (no instrument, no range row, null Tester, system number 0 or less,
    ''' failed query or empty table) skips straight to Return 0 without a message.
    ''' </summary>
    Private Function ExternalSetRangeSettings(drRange As DataRow) As Integer
        '*****************************************************
        'Declare Variables
        Dim cPinRanges As ClsBase
        Dim drPinRangeSetting As DataRow
        Dim dtPinRangeSetting As DataTable = Nothing

        Dim iSystemNumber As Integer
        Dim iResult As Integer

        ' Six slots each, matching the Setting0-5, Text0-5 and Boolean0-5 columns read below.
        Dim sCommands(5) As String
        Dim sValues(5) As String
        Dim bFlag(5) As Boolean

        Try

            If (g_External IsNot Nothing) Then

                If (Not drRange Is Nothing) Then
                    If Not (drRange("Tester") Is DBNull.Value) Then

                        ' Only a positive system number leads to a database lookup; 0 or less
                        ' leaves the instrument untouched.
                        iSystemNumber = GetRangeSystemNumber(drRange)
                        If (iSystemNumber > 0) Then

                            cPinRanges = New ClsBase(gDatabaseObject, "RangeExternals", "ExtId")

                            If (Not cPinRanges Is Nothing) Then

                                ' RangeExternals rows are selected by the range's RangeId; the
                                ' settings are used only when exactly one row matches, so zero or
                                ' several rows apply nothing.
                                If (cPinRanges.SetDataTable("SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(drRange("RangeId"))) = True) Then
                                    If (cPinRanges.GetDataTable(dtPinRangeSetting)) Then

                                        If Not (dtPinRangeSetting Is Nothing) Then
                                            If (dtPinRangeSetting.Rows.Count = 1) Then

                                                drPinRangeSetting = dtPinRangeSetting.Rows(0)
                                                ' Column SettingN goes to sCommands(N), TextN to
                                                ' sValues(N) and BooleanN to bFlag(N), for N from 0
                                                ' to 5, keeping the three arrays index-aligned for
                                                ' SetConfiguration.
                                                sCommands(0) = ConvertToString(drPinRangeSetting("Setting0"))
                                                sCommands(1) = ConvertToString(drPinRangeSetting("Setting1"))
                                                sCommands(2) = ConvertToString(drPinRangeSetting("Setting2"))
                                                sCommands(3) = ConvertToString(drPinRangeSetting("Setting3"))
                                                sCommands(4) = ConvertToString(drPinRangeSetting("Setting4"))
                                                sCommands(5) = ConvertToString(drPinRangeSetting("Setting5"))
                                                sValues(0) = ConvertToString(drPinRangeSetting("Text0"))
                                                sValues(1) = ConvertToString(drPinRangeSetting("Text1"))
                                                sValues(2) = ConvertToString(drPinRangeSetting("Text2"))
                                                sValues(3) = ConvertToString(drPinRangeSetting("Text3"))
                                                sValues(4) = ConvertToString(drPinRangeSetting("Text4"))
                                                sValues(5) = ConvertToString(drPinRangeSetting("Text5"))
                                                bFlag(0) = ConvertToBoolean(drPinRangeSetting("Boolean0"))
                                                bFlag(1) = ConvertToBoolean(drPinRangeSetting("Boolean1"))
                                                bFlag(2) = ConvertToBoolean(drPinRangeSetting("Boolean2"))
                                                bFlag(3) = ConvertToBoolean(drPinRangeSetting("Boolean3"))
                                                bFlag(4) = ConvertToBoolean(drPinRangeSetting("Boolean4"))
                                                bFlag(5) = ConvertToBoolean(drPinRangeSetting("Boolean5"))

                                                ' A nonzero result from SetConfiguration is shown to
                                                ' the user, but the function still reaches Return 0.
                                                iResult = g_External.SetConfiguration(iSystemNumber, sCommands, sValues, bFlag)

                                                If (iResult <> 0) Then

                                                    Call DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Range Settings", True)

                                                End If
                                            End If
                                            ' The table is disposed whether or not it had exactly
                                            ' one row, and the ClsBase object is disposed after
                                            ' the query steps whatever their outcome.
                                            drPinRangeSetting = Nothing
                                            dtPinRangeSetting.Dispose()
                                        End If

                                    End If
                                End If
                                cPinRanges.Dispose()
                            End If

                        End If
                    End If
                End If
            End If

            Return 0

        Catch ex As Exception
            Call DisplayException(ex)
            ' Nothing converted to Integer is 0, so the handler returns the same value as the
            ' normal path.
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Queries a range's instrument for either readings and waveforms or an image, chosen by the
    ''' pin's GetImage flag, and stores the results in the m_External fields. Explicit False means a
    ''' missing range row, Tester or pin row; the Exit Function paths also give False, the Boolean
    ''' default.
    ''' </summary>
    Private Function ExternalQueryRange(ByVal drRange As DataRow) As Boolean

        Dim iSystemNumber As Integer
        Dim iResult As Integer
        Dim iTime As Integer

        Dim sTemp As String = ""
        Dim sErrorMessage As String = ""

        Dim iNumericTemp As Integer
        Dim iStatusTemp As Integer

        Dim dtTemp As DataTable
        Dim dr As DataRow

        Try



            If Not (g_External Is Nothing) Then

                ' A null range row or a null Tester ends the query before any instrument or
                ' database call.
                If (drRange Is Nothing) Then
                    Return False
                End If

                If (drRange("Tester") Is DBNull.Value) Then
                    Return False
                End If

                'get system number from range
                iSystemNumber = GetRangeSystemNumber(drRange)

                ' A system number of 0 or less, or an instrument not yet initialised, ends the
                ' query with the default False and no message.
                If (iSystemNumber <= 0) Then
                    Exit Function
                End If

                If (g_External.GetInit(iSystemNumber) = False) Then
                    Exit Function
                End If

                ' Delay is scaled by 1000 and converted to an integer; a Delay of 0.25 gives iTime
                ' = 250, which is passed to the reading or waveform queries below.
                iTime = ConvertToInteger(ConvertToDouble(ConvertToString(drRange("Delay"))) * 1000)

                dtTemp = New DataTable
                ' The range's PinId selects the pin row that supplies the GetImage and Z1Image
                ' flags; only the first row is used.
                g_Pin.ExecuteQuery("SELECT GetImage, Z1Image FROM Pins WHERE PinId = " & ConvertToString(drRange("PinId")), dtTemp)

                If (dtTemp Is Nothing) Then
                    Return False
                End If

                ' With no pin row the table is released and the query returns False before
                ' touching the instrument.
                If (dtTemp.Rows.Count > 0) Then

                    dr = dtTemp.Rows(0)

                    If (dr Is Nothing) Then
                        dtTemp.Clear()
                        dtTemp.Dispose()
                        dtTemp = Nothing
                        Return False
                    End If

                Else
                    dtTemp.Clear()
                    dtTemp.Dispose()
                    dtTemp = Nothing
                    Return False
                End If

                ' GetImage False sends the query down the reading and waveform path; the three
                ' capability checks below are independent, so one instrument may run several of
                ' them, and later results overwrite earlier ones in the shared fields.
                If (ConvertToBoolean(dr("GetImage")) = False) Then

                    If (g_External.SupportsReadings(iSystemNumber) = True) Then


                        ' The delay goes with the reading query; a failure only shows a message
                        ' with the instrument's error text, and the function carries on.
                        iResult = g_External.QueryReading(iSystemNumber, m_ExternalReading, m_ExternalReading2, m_ExternalReading3, _
                                                                m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units, iTime)

                        If (iResult <> 0) Then

                            Call DisplayMessage("Unable to Query Reading:" & vbCr & g_External.ErrorMessage(iSystemNumber, iResult), _
                                                MsgBoxStyle.Critical, "Query External Reading", True)

                        End If

                    End If

                    If (g_External.SupportsWaveforms(iSystemNumber) = True) Then

                        g_External.GetWaveformLimits(iSystemNumber, _
                                                    m_MaxXValue, _
                                                    m_MinXValue, _
                                                    m_MaxYValue, _
                                                    m_MinYValue, _
                                                    m_WaveformValuesX, _
                                                    m_WaveformValuesY, _
                                                    m_WaveformOverTime, _
                                                    iNumericTemp, _
                                                    iStatusTemp)


                        ' Buffer length follows the same rule as the hold copy: Y points over
                        ' time, X plus Y values otherwise.
                        If (m_WaveformOverTime = True) Then
                            ReDim m_ExternalWaveform(0 To m_WaveformValuesY - 1)
                        Else
                            ReDim m_ExternalWaveform(0 To m_WaveformValuesX + m_WaveformValuesY - 1)
                        End If

                        ' When readings are supported, the reading query above already received
                        ' the delay, so the waveform query is passed 0; iTime stays 0 for the
                        ' waveform-reading query that may follow.
                        If (g_External.SupportsReadings(iSystemNumber)) Then
                            iTime = 0
                        End If

                        iResult = g_External.QueryWaveform(iSystemNumber, m_ExternalWaveform, iTime)

                        If (iResult <> 0) Then

                            Call DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(iSystemNumber, iResult), _
                                                MsgBoxStyle.Critical, "Query External Reading", True)

                        End If


                    End If

                    ' Combined waveform-and-reading query; a fresh limits call resizes the buffer
                    ' in the same way before it is filled.
                    If (g_External.SupportsWaveformReadings(iSystemNumber) = True) Then

                        g_External.GetWaveformLimits(iSystemNumber, _
                                                    m_MaxXValue, _
                                                    m_MinXValue, _
                                                    m_MaxYValue, _
                                                    m_MinYValue, _
                                                    m_WaveformValuesX, _
                                                    m_WaveformValuesY, _
                                                    m_WaveformOverTime, _
                                                    iNumericTemp, _
                                                    iStatusTemp)

                        If (m_WaveformOverTime = True) Then
                            ReDim m_ExternalWaveform(0 To m_WaveformValuesY - 1)
                        Else
                            ReDim m_ExternalWaveform(0 To m_WaveformValuesX + m_WaveformValuesY - 1)
                        End If

                        iResult = g_External.QueryWaveformReading(iSystemNumber, m_ExternalWaveform, iTime, _
                                                                m_ExternalReading, m_ExternalReading2, m_ExternalReading3, _
                                                                  m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units)

                        If (iResult <> 0) Then

                            Call DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(iSystemNumber, iResult), _
                                                MsgBoxStyle.Critical, "Query External Reading", True)

                        End If


                    End If

                Else

                    ' Image path: the instrument's own image query when it supports images,
                    ' otherwise GetImage with the pin's Z1Image flag and the range row.
                    If (g_External.SupportsImages(iSystemNumber) = True) Then

                        iResult = g_External.QueryImage(iSystemNumber, m_ExternalImage)

                        If (iResult <> 0) Then
                            Call DisplayMessage("Unable to Query Image.", MsgBoxStyle.Critical, "Query External Image", True)
                        End If

                    Else

                        Call GetImage(ConvertToBoolean(dr("Z1Image")), m_ExternalImage, drRange)

                    End If

                End If

                ' Releasing the pin table here covers the normal path; the early returns above do
                ' the same before leaving.
                dtTemp.Clear()
                dtTemp.Dispose()
                dtTemp = Nothing

            End If

            ' True follows any query attempt, including one whose failure was only shown to the
            ' user.
            Return True


        Catch ex As Exception
            Call DisplayException(ex)
            ' Return Nothing in a Boolean function gives False.
            Return Nothing
        End Try

    End Function

End Class
