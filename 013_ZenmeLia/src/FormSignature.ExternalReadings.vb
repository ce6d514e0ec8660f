Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports Dorrovel.ACCESS
Imports Dorrovel.VBACCESS
Imports Dorrovel.Convert
Imports Dorrovel.Client
Imports HT.Client
Imports Dorrovel.Main
Imports HT.Main

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
#Region " Dorrovel API Variables "
#End Region
    ''' <summary>
    ''' The Boolean result is dropped, because GetExternal1Reading reports its own failures to the
    ''' user.
    ''' </summary>
    Private Sub btnExternal1GetReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1GetReading.Click
        GetExternal1Reading()
    End Sub
    ''' <summary>
    ''' Returns True only when a reading was taken and shown. A missing g_External gives False with
    ''' no message, since Exit Function leaves the default Boolean value. A nonzero instrument code
    ''' gives False after a message box, and any exception gives False after DisplayException.
    ''' </summary>
    Private Function GetExternal1Reading() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If
            ' These are filled by QueryReading; only the part number is used afterwards.
            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            ' Values(5) gives six slots, indices 0 to 5. The same three arrays are refilled by
            ' each settings getter below and handed to its Set call before the next getter refills
            ' them, so the getter and Set calls must stay paired in this order.
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            ' The wait cursor covers both the settings transfer and the blocking query.
            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(1, Values, Descriptions, Flags)
            ' Each Set call's return code is overwritten by the next assignment; only the query's
            ' code decides whether the method reports success.
            ReturnCode = g_External.SetConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(1, Values, Descriptions, Flags)
            ' Pin settings follow the general configuration, then component and sequence; the
            ' query is issued only after all four groups have been sent.
            ReturnCode = g_External.SetPinConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(1, Values, Descriptions, Flags)

            ' ReadScaled is displayed; Voltage and Current are filled by the query but not shown.
            Dim ReadScaled As Double
            Dim Voltage As Double
            Dim Current As Double

            ' Motor power is switched off only for the length of the query and switched back on as
            ' soon as it returns, whatever code it returns.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryReading(1, ReadScaled, Voltage, Current, strPartNumber, strPartDescription, strPartDeviceName, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try

            ' A nonzero code is the instrument's failure signal, and ErrorMessage turns that code,
            ' for this same instrument index, into the text shown to the user.
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Reading:" & vbCr & g_External.ErrorMessage(1, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' The part number is appended straight after the scaled value with no separator, so an
            ' empty part number leaves just the formatted value.
            txtExternal1.Text = DoubleToScaledString(ReadScaled) & strPartNumber
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            ' Any exception from the settings transfer, the query or the formatting ends here: the
            ' cursor is reset, the exception is shown, and False is returned.
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fetches and draws instrument 1's waveform, doing nothing when there is no external interface
    ''' object.
    ''' </summary>
    Private Sub btnExternal1GetWave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal1GetWave.Click
        If (g_External Is Nothing) Then
            Exit Sub
        End If
        GetExternal1Wave()
    End Sub
    ''' <summary>
    ''' Fetches a fresh waveform for instrument 1 into m_External1Waveform and returns whatever
    ''' DrawExternalWaveform returns, so True means the data arrived and was drawn. A missing
    ''' g_External, a nonzero query code or an exception all give False.
    ''' </summary>
    Private Function GetExternal1Wave() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Dim strSaveASPinName As String = ""
            Dim strSaveASName As String = ""
            Dim strSaveASDescription As String = ""

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer


            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(1, Values, Descriptions, Flags)
            ' Settings are sent before GetWaveformLimits is called, so the limits are read after
            ' this query's configuration has reached the instrument.
            ReturnCode = g_External.SetConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(1, Values, Descriptions, Flags)


            ' All of these are outputs of GetWaveformLimits; only numberOfPoints,
            ' totalNumberOfPoints and twoChannels are used, and only to size the buffer.
            Dim fullSize As Double
            Dim skipSize As Double
            Dim timeConstant As Double
            Dim sampleResolution As Double
            Dim numberOfPoints As Integer
            Dim totalNumberOfPoints As Integer
            Dim startPoint As Integer
            Dim endPoint As Integer
            Dim twoChannels As Boolean
            g_External.GetWaveformLimits(1, fullSize, skipSize, timeConstant, sampleResolution, numberOfPoints, totalNumberOfPoints, twoChannels, startPoint, endPoint)
            ' With twoChannels the buffer holds totalNumberOfPoints values; otherwise it holds
            ' numberOfPoints plus totalNumberOfPoints. For example, with 500 and 1000, twoChannels
            ' gives ReDim(999), 1000 elements, while a single channel gives ReDim(1499), 1500
            ' elements.
            If twoChannels Then
                ' ReDim without Preserve replaces the earlier array, so the previous waveform for
                ' this instrument is gone before the query runs, and after a failed query the
                ' field holds the newly sized array rather than the old data.
                ReDim m_External1Waveform(totalNumberOfPoints - 1)
            Else
                ReDim m_External1Waveform(numberOfPoints + totalNumberOfPoints - 1)
            End If
            ' The motor is held unpowered only while QueryWaveform runs.
            g_Dorrovel.DoScanZMotorPower(False)
            ' QueryWaveform receives the already sized field for instrument 1, so the buffer
            ' length depends entirely on the limits read just before.
            Try
                ReturnCode = g_External.QueryWaveform(1, m_External1Waveform, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(1, ReturnCode), MsgBoxStyle.Critical, "Query External Waveform", True)
                Return False
            End If

            ' The waveform stays in the field after drawing, which is what lets
            ' RedrawExternal1Wave repaint it later without contacting the instrument.
            Return DrawExternalWaveform(1, m_External1Waveform, m_External1HoldWaveform, pbExternal1, m_External1WaveformBitmap, False)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Repaints instrument 1's stored waveform without a new query. Unlike the other Redraw
    ''' methods, it checks g_External first and discards any exception without a message.
    ''' </summary>
    Private Sub RedrawExternal1Wave()
        Try
            If (g_External Is Nothing) Then
                Exit Sub
            End If
            Call DrawExternalWaveform(1, m_External1Waveform, m_External1HoldWaveform, pbExternal1, m_External1WaveformBitmap, False)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The same flow as the instrument 1 reading, addressed to index 2.
    ''' </summary>
    Private Sub btnExternal2GetReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal2GetReading.Click
        GetExternal2Reading()
    End Sub
    ''' <summary>
    ''' Index 2 is used throughout: settings getters, Set calls, QueryReading and ErrorMessage.
    ''' Changing one of them without the others would configure one instrument and then read or
    ''' report on another.
    ''' </summary>
    Private Function GetExternal2Reading() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(2, Values, Descriptions, Flags)
            ' Same four-step settings transfer as for instrument 1, each getter refilling the
            ' shared arrays just before its Set call.
            ReturnCode = g_External.SetConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(2, Values, Descriptions, Flags)

            Dim ReadScaled As Double
            Dim Voltage As Double
            Dim Current As Double

            ' Motor power is off only around the instrument 2 query.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryReading(2, ReadScaled, Voltage, Current, strPartNumber, strPartDescription, strPartDeviceName, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try

            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Reading:" & vbCr & g_External.ErrorMessage(2, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' The result lands in txtExternal2 with the part number appended directly.
            txtExternal2.Text = DoubleToScaledString(ReadScaled) & strPartNumber
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Repaints instrument 2's stored waveform. There is no g_External check here, and exceptions
    ''' are shown through DisplayException instead of being discarded.
    ''' </summary>
    Private Sub RedrawExternal2Wave()
        Try
            Call DrawExternalWaveform(2, m_External2Waveform, m_External2HoldWaveform, pbExternal2, m_External2WaveformBitmap, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Result dropped; GetExternal2Wave reports its own failures.
    ''' </summary>
    Private Sub btnExternal2GetWave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal2GetWave.Click
        GetExternal2Wave()
    End Sub
    ''' <summary>
    ''' Waveform fetch for instrument 2, matching GetExternal1Wave step for step, with every call
    ''' addressed to index 2.
    ''' </summary>
    Private Function GetExternal2Wave() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Dim strSaveASPinName As String = ""
            Dim strSaveASName As String = ""
            Dim strSaveASDescription As String = ""

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer


            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(2, Values, Descriptions, Flags)


            Dim fullSize As Double
            Dim skipSize As Double
            Dim timeConstant As Double
            Dim sampleResolution As Double
            Dim numberOfPoints As Integer
            Dim totalNumberOfPoints As Integer
            Dim startPoint As Integer
            Dim endPoint As Integer
            Dim twoChannels As Boolean
            ' Limits for instrument 2 are read only after its four settings groups have been sent.
            g_External.GetWaveformLimits(2, fullSize, skipSize, timeConstant, sampleResolution, numberOfPoints, totalNumberOfPoints, twoChannels, startPoint, endPoint)
            ' Same buffer sizing as instrument 1: totalNumberOfPoints values for two channels,
            ' numberOfPoints plus totalNumberOfPoints otherwise.
            If twoChannels Then
                ReDim m_External2Waveform(totalNumberOfPoints - 1)
            Else
                ReDim m_External2Waveform(numberOfPoints + totalNumberOfPoints - 1)
            End If
            g_Dorrovel.DoScanZMotorPower(False)
            ' The motor is unpowered only while this query runs.
            Try
                ReturnCode = g_External.QueryWaveform(2, m_External2Waveform, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(2, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' The field is kept after drawing so RedrawExternal2Wave can repaint it.
            Return DrawExternalWaveform(2, m_External2Waveform, m_External2HoldWaveform, pbExternal2, m_External2WaveformBitmap, False)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Result dropped; failures are reported inside GetExternal3Reading.
    ''' </summary>
    Private Sub btnExternal3GetReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3GetReading.Click
        GetExternal3Reading()
    End Sub
    ''' <summary>
    ''' Reading for instrument 3, with settings transfer, motor handling and display as for
    ''' instrument 1, all addressed to index 3.
    ''' </summary>
    Private Function GetExternal3Reading() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(3, Values, Descriptions, Flags)
            ' The last of the four settings groups; QueryReading follows only after it.
            ReturnCode = g_External.SetSequenceConfiguration(3, Values, Descriptions, Flags)

            Dim ReadScaled As Double
            Dim Voltage As Double
            Dim Current As Double

            ' Motor power is off only around the instrument 3 query.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryReading(3, ReadScaled, Voltage, Current, strPartNumber, strPartDescription, strPartDeviceName, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try

            ' A nonzero code returns False after a message built from ErrorMessage for index 3.
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Reading:" & vbCr & g_External.ErrorMessage(3, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' Scaled value followed directly by the part number, shown in txtExternal3.
            txtExternal3.Text = DoubleToScaledString(ReadScaled) & strPartNumber
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Result dropped; GetExternal3Wave reports its own failures.
    ''' </summary>
    Private Sub btnExternal3GetWave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal3GetWave.Click
        GetExternal3Wave()
    End Sub
    ''' <summary>
    ''' Waveform fetch for instrument 3, matching GetExternal1Wave step for step, with every call
    ''' addressed to index 3.
    ''' </summary>
    Private Function GetExternal3Wave() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Dim strSaveASPinName As String = ""
            Dim strSaveASName As String = ""
            Dim strSaveASDescription As String = ""

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer


            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(3, Values, Descriptions, Flags)


            Dim fullSize As Double
            Dim skipSize As Double
            Dim timeConstant As Double
            Dim sampleResolution As Double
            Dim numberOfPoints As Integer
            Dim totalNumberOfPoints As Integer
            Dim startPoint As Integer
            Dim endPoint As Integer
            Dim twoChannels As Boolean
            ' Limits for instrument 3, read after its settings have been sent.
            g_External.GetWaveformLimits(3, fullSize, skipSize, timeConstant, sampleResolution, numberOfPoints, totalNumberOfPoints, twoChannels, startPoint, endPoint)
            ' Buffer sizing as before: with 200 and 800, two channels give 800 elements and one
            ' channel gives 1000.
            If twoChannels Then
                ReDim m_External3Waveform(totalNumberOfPoints - 1)
            Else
                ReDim m_External3Waveform(numberOfPoints + totalNumberOfPoints - 1)
            End If
            ' The motor is unpowered only while this query runs.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryWaveform(3, m_External3Waveform, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(3, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' The waveform stays in m_External3Waveform so RedrawExternal3Wave can repaint it.
            Return DrawExternalWaveform(3, m_External3Waveform, m_External3HoldWaveform, pbExternal3, m_External3WaveformBitmap, False)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Repaints instrument 3's stored waveform without a g_External check; exceptions are shown
    ''' through DisplayException.
    ''' </summary>
    Private Sub RedrawExternal3Wave()
        Try
            Call DrawExternalWaveform(3, m_External3Waveform, m_External3HoldWaveform, pbExternal3, m_External3WaveformBitmap, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Result dropped; failures are reported inside GetExternal4Reading.
    ''' </summary>
    Private Sub btnExternal4GetReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4GetReading.Click
        GetExternal4Reading()
    End Sub
    ''' <summary>
    ''' Reading for instrument 4, the same sequence as the other readings, with index 4 used for
    ''' every call.
    ''' </summary>
    Private Function GetExternal4Reading() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(4, Values, Descriptions, Flags)
            ' The sequence settings are sent last, just before the reading is taken.
            ReturnCode = g_External.SetSequenceConfiguration(4, Values, Descriptions, Flags)

            Dim ReadScaled As Double
            Dim Voltage As Double
            Dim Current As Double
            ' Motor power is off only around the instrument 4 query.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryReading(4, ReadScaled, Voltage, Current, strPartNumber, strPartDescription, strPartDeviceName, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try

            ' A nonzero code returns False after a message built from ErrorMessage for index 4.
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Reading:" & vbCr & g_External.ErrorMessage(4, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' Scaled value followed directly by the part number, shown in txtExternal4.
            txtExternal4.Text = DoubleToScaledString(ReadScaled) & strPartNumber
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Repaints instrument 4's stored waveform without a g_External check; exceptions are shown
    ''' through DisplayException.
    ''' </summary>
    Private Sub RedrawExternal4Wave()
        Try
            Call DrawExternalWaveform(4, m_External4Waveform, m_External4HoldWaveform, pbExternal4, m_External4WaveformBitmap, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fetches an image from instrument 1 and shows it in pbExternal1, the same picture box its
    ''' waveform is drawn in. It sends the same four settings groups first but, unlike readings and
    ''' waveforms, does not switch motor power around the query.
    ''' </summary>
    Private Function GetExternal1Image() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            ' Six-slot arrays reused by all four settings getters, as in the reading and waveform
            ' requests.
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(1, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(1, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(1, Values, Descriptions, Flags)

            ' QueryImage is given m_External1Image as its output, and the field is then used as
            ' the displayed image.
            ReturnCode = g_External.QueryImage(1, m_External1Image)
            ' A nonzero code returns False with no message box and no ErrorMessage lookup, and the
            ' picture box keeps the image it already had.
            If (ReturnCode <> 0) Then
                Return False
            End If

            ' The picture box takes the same Image reference that is stored in the field.
            pbExternal1.Image = m_External1Image
            ' Refresh forces an immediate repaint, so the image appears before the method returns.
            pbExternal1.Refresh()

            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Image fetch for instrument 2 into pbExternal2, the same steps as GetExternal1Image with
    ''' index 2 used throughout.
    ''' </summary>
    Private Function GetExternal2Image() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(2, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(2, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(2, Values, Descriptions, Flags)

            ' A nonzero code returns False silently; the picture box keeps its previous image.
            ReturnCode = g_External.QueryImage(2, m_External2Image)
            If (ReturnCode <> 0) Then
                Return False
            End If
            ' The field and the picture box end up sharing one image object, followed by an
            ' immediate repaint.
            pbExternal2.Image = m_External2Image
            pbExternal2.Refresh()
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Image fetch for instrument 3 into pbExternal3, the same steps as GetExternal1Image with
    ''' index 3 used throughout.
    ''' </summary>
    Private Function GetExternal3Image() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(3, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(3, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(3, Values, Descriptions, Flags)


            ' Only this query's code decides the result; nonzero returns False without a message.
            ReturnCode = g_External.QueryImage(3, m_External3Image)
            If (ReturnCode <> 0) Then
                Return False
            End If

            ' Shown only after a zero return code, then repainted at once.
            pbExternal3.Image = m_External3Image
            pbExternal3.Refresh()

            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Image fetch for instrument 4 into pbExternal4, the same steps as GetExternal1Image with
    ''' index 4 used throughout.
    ''' </summary>
    Private Function GetExternal4Image() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(4, Values, Descriptions, Flags)

            ' Only this query's code decides the result; nonzero returns False without a message.
            ReturnCode = g_External.QueryImage(4, m_External4Image)
            If (ReturnCode <> 0) Then
                Return False
            End If
            ' Shown only after a zero return code, then repainted at once.
            pbExternal4.Image = m_External4Image
            pbExternal4.Refresh()

            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Result dropped; GetExternal4Wave reports its own failures.
    ''' </summary>
    Private Sub btnExternal4GetWave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternal4GetWave.Click
        GetExternal4Wave()
    End Sub

    ''' <summary>
    ''' Waveform fetch for instrument 4, matching GetExternal1Wave step for step, with every call
    ''' addressed to index 4.
    ''' </summary>
    Private Function GetExternal4Wave() As Boolean
        Try
            If g_External Is Nothing Then
                Exit Function
            End If

            Dim strPartNumber As String = ""
            Dim strPartDescription As String = ""
            Dim strPartDeviceName As String = ""
            Dim Values(5) As String
            Dim Descriptions(5) As String
            Dim Flags(5) As Boolean

            Dim strSaveASPinName As String = ""
            Dim strSaveASName As String = ""
            Dim strSaveASDescription As String = ""

            Cursor.Current = Cursors.WaitCursor

            Dim ReturnCode As Integer


            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettings(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsPin(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetPinConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsComponent(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetComponentConfiguration(4, Values, Descriptions, Flags)

            'GET DATABASE OPTIONS AND PASS THEM ALONG
            GetExternalManualSettingsSequence(4, Values, Descriptions, Flags)
            ReturnCode = g_External.SetSequenceConfiguration(4, Values, Descriptions, Flags)

            Dim fullSize As Double
            Dim skipSize As Double
            Dim timeConstant As Double
            Dim sampleResolution As Double
            Dim numberOfPoints As Integer
            Dim totalNumberOfPoints As Integer
            Dim startPoint As Integer
            Dim endPoint As Integer
            Dim twoChannels As Boolean
            ' Limits for instrument 4, read after its settings have been sent.
            g_External.GetWaveformLimits(4, fullSize, skipSize, timeConstant, sampleResolution, numberOfPoints, totalNumberOfPoints, twoChannels, startPoint, endPoint)
            ' Buffer sizing as before: totalNumberOfPoints values for two channels, numberOfPoints
            ' plus totalNumberOfPoints otherwise, replacing the earlier array.
            If twoChannels Then
                ReDim m_External4Waveform(totalNumberOfPoints - 1)
            Else
                ReDim m_External4Waveform(numberOfPoints + totalNumberOfPoints - 1)
            End If

            ' The motor is unpowered only while this query runs.
            g_Dorrovel.DoScanZMotorPower(False)
            Try
                ReturnCode = g_External.QueryWaveform(4, m_External4Waveform, 0)
            Finally
                g_Dorrovel.DoScanZMotorPower(True)
            End Try
            ' A nonzero code returns False after a message built from ErrorMessage for index 4.
            If (ReturnCode <> 0) Then
                DisplayMessage("Unable to Query Waveform:" & vbCr & g_External.ErrorMessage(4, ReturnCode), MsgBoxStyle.Critical, "Query External Reading", True)
                Return False
            End If

            ' The waveform stays in m_External4Waveform so RedrawExternal4Wave can repaint it
            ' later without querying the instrument again.
            Return DrawExternalWaveform(4, m_External4Waveform, m_External4HoldWaveform, pbExternal4, m_External4WaveformBitmap, False)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            DisplayException(ex)
            Return False
        End Try
    End Function
End Class
