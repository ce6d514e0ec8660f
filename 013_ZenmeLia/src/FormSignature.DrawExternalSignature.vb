Imports System.Drawing.Drawing2D
Imports Dorrovel.ACCESS
Imports Dorrovel.AppRTCASS
Imports DorrovelCompress.CompressString
Imports Dorrovel.Client.Settings
Imports Dorrovel.Client.Panes.Signature

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " External Signatures "


#Region " Signature Rendering "
    ''' <summary>
    ''' DrawExternalSignature handles the rendering of external tester
    ''' readings on the Signature.
    ''' </summary>
    ''' <param name="p">Panel to draw the signature</param>
    ''' <param name="g">Graphics context</param>
    ''' <param name="drRange">Range DataRow to display</param>
    Private Sub DrawExternalSignature(ByVal p As PictureBox, _
                                   ByVal g As Graphics, _
                                   Optional ByVal drRange As DataRow = Nothing)

        ' The two picture buffers and the waveform buffer are reused for every row and blob
        ' decoded below. Each one only ever holds the bytes of the most recent non-null column it
        ' read. The Image and Double() variables paired with them are reset to Nothing separately
        ' whenever a column is DBNull.
        Dim p_bytWaveform() As Byte
        Dim p_bytImage() As Byte
        Dim p_bytHardwareImage() As Byte
        Dim p_blnWaveformOverTime As Boolean
        ' These reading and limit locals are declared Double even where their names suggest
        ' otherwise. Readings and axis limits therefore keep double precision from the DataRow all
        ' the way to the DrawExternalSignatureData call.
        Dim p_sngReading As Double
        Dim p_sngReading2 As Double
        Dim p_sngReading3 As Double
        Dim p_dblXMax As Double
        Dim p_dblXMin As Double
        Dim p_sngYMax As Double
        Dim p_sngYMin As Double
        Dim p_intX As Integer
        Dim p_intY As Integer
        Dim p_intSysNum As Integer
        Dim p_sngReadValue As Double
        Dim p_sngXMaxLimit As Double
        Dim p_sngXMinLimit As Double
        Dim p_sngYMaxLimit As Double
        Dim p_sngYMinLimit As Double
        Dim p_intXMaxPrecision As Integer
        Dim p_intYMaxPrecision As Integer
        Dim p_blnChecked As Boolean
        Dim p_dblHardwareReading As Double
        Dim p_dblHardwareReading2 As Double
        Dim p_dblHardwareReading3 As Double
        Dim p_sngX As Double
        Dim p_sngY As Double
        Dim p_decHardwareXData() As Double
        Dim p_decHardwareYData() As Double
        Dim p_decSigXData() As Double
        Dim p_decSigYData() As Double
        ' These three hold the readings of the current row being processed in the row loop, and
        ' they keep their values after the loop ends. The bottom-left reading label is built from
        ' them afterwards. With three current rows, the label shows the third row's primary
        ' reading.
        Dim p_dblReading As Double
        Dim p_dblReading2 As Double
        Dim p_dblReading3 As Double
        ' The compare readings also survive their loops. In troubleshooter mode, the compare label
        ' beside the primary reading uses whatever the final compare row set. If no compare loop
        ' ran, they stay at their default 0.
        Dim p_dblCompReading As Double
        Dim p_dblCompReading2 As Double
        Dim p_dblCompReading3 As Double
        Dim p_drTable As DataRow = Nothing
        Dim p_sbrushText As SolidBrush = Nothing
        Dim p_fontText As Font = Nothing
        Dim p_ptfText As PointF
        Dim p_dblDeviation As Double
        Dim p_dblPinArea As Double
        Dim p_dtGeneric As DataTable = Nothing
        Dim p_dtPin As DataTable = Nothing
        Dim p_imgSig As Image = Nothing
        Dim p_imgCompSig As Image = Nothing
        Dim p_imgHardwareSig As Image = Nothing
        Dim p_intPinTextHeight As Integer
        Dim p_intVerticalAxisX As Integer
        Dim p_intHorizontalAxisY As Integer
        Dim p_intTextSize As Integer
        Dim p_memMemoryStream As IO.MemoryStream = Nothing
        Dim p_intSystemSetup As Integer
        Dim p_sngAreaLimit1 As Double
        Dim p_sngAreaLimit2 As Double
        Dim p_strTempSetup() As String
        Dim p_penSignature As Pen
        Dim p_PenLastSig As Pen
        Dim p_strText As String
        Dim p_strArrayTemp() As String
        Dim p_dblReadingMax As Double
        ' This string receives the Reading1Units column of each current row and is appended
        ' directly to the bottom-left reading label. It starts empty, so the label is just the
        ' scaled number when no units were read.
        Dim p_strPinText As String = ""
        Dim p_strText3 As String
        Dim p_strCompText As String = ""
        Dim p_strCompText2 As String
        Dim p_strCompText3 As String
        Dim p_strTester As String
        Dim p_strXLeft As String = ""
        Dim p_strXRight As String = ""
        Dim p_strText2 As String
        Dim p_strX4 As String
        Dim p_strX5 As String
        Dim p_strX6 As String
        Dim p_strText5 As String
        Dim p_strFilter As String
        Dim p_decWaveform() As Double
        Dim p_decHoldWaveform() As Double
        ' This stays at its default 0 unless the tab 1 or tab 6 to 9 branch reads RangeId from
        ' drRange. It is the range id handed to DrawExternalSignatureData for live readings.
        Dim p_drRangeId As Long
        Dim p_strX7 As String = ""
        Dim p_strSigRow1 As String = ""
        Dim p_strSigRow2 As String = ""
        Dim p_strSigRow3 As String = ""
        Dim p_strSigRow4 As String = ""
        Dim p_dtTable As DataTable = Nothing
        Dim p_fontPin As Font = Nothing
        Dim p_strSigYAxisLeft As String
        Dim p_strSigYAxisRight As String
        Dim p_strSigRow5 As String = ""
        Dim p_strSigOnImageText As String = ""
        Dim p_drPin As DataRow = Nothing
        ' Holds the rows matched by DataTable.Select against the external-setting tables in tab 5.
        ' After each field lookup it is cleared and set back to Nothing. That reset lets the next
        ' lookup tell whether its own Select matched anything.
        Dim p_drRangeExt As DataRow() = Nothing

        Dim p_strExternal As String = ""

        ' Holds the pin row's GetImage flag in tabs 1, 5 and 6 to 9. True sends the panel to
        ' DrawImage instead of to the reading and waveform renderer, and skips all reading labels.
        Dim p_blnCompare As Boolean

        ' Every early Exit Sub below leaves the panel with whatever had already been painted. Any
        ' exception thrown while reading rows, decoding blobs or drawing is caught at the end and
        ' shown through DisplayException instead of reaching the paint caller.
        Try

            'Check for valid external tester
            'This sub routine handles rendering of external
            '  testers only
            If g_External Is Nothing Then Exit Sub

            'Create string array of required user defined
            '   settings needed to render the signature
            p_strTempSetup = Split(g_Defaults.GetGeneralDefaults, vbTab)

            'Make sure there is a valid panel to write to
            If p Is Nothing Then Exit Sub

            'Make sure a valid graphics context was created
            If g Is Nothing Then Exit Sub

            'Validate that the panel still has a valid width 
            '   and height
            If p.Size.Height = Nothing Then Exit Sub
            ' Comparing an Integer with Nothing compares it with 0. So this line and the height
            ' check above stop on a collapsed panel before any font size is derived from the
            ' client height.
            If p.Size.Width = Nothing Then Exit Sub

            'This procedure must draw the last X signatures within
            '   the current pin list
            If g_Pin Is Nothing Then Exit Sub

            'Initialize variables and settings
            '   a. starting upper left corner of signature text
            '   b. cross hair coordinates (including the cross hair
            '         upper left corner)
            '   c. text color
            '   Also, assign colors to the pens
            p_ptfText = New PointF(0, 0)
            ' Both axis positions are half the graticule size, and the vertical axis value is
            ' negated. A graticule 400 wide and 300 high gives -200 and 150.
            p_intVerticalAxisX = ConvertToInteger(-m_GraticuleWidth / 2)
            p_intHorizontalAxisY = ConvertToInteger(m_GraticuleHeight / 2)
            ' A single brush is shared by every label in this method. Each block sets its Color
            ' just before its DrawString, so the order of colour assignment and drawing must be
            ' kept together when moving labels.
            p_sbrushText = New SolidBrush(Color.Black)
            g_Pin.GetDataTable(p_dtGeneric)

            ' The option colour list holds ARGB integers. Entries 0, 1, 2 and 4 colour the stored,
            ' current and hardware pens and the panel background. These pens and the background
            ' colour are form-level fields, so the colours set here stay in effect for every later
            ' drawing call, not just this one.
            m_PenStoredSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(0)))
            m_PenCurrentSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(1)))
            m_PenHardwareSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(2)))
            m_SigBackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))

            'Determine the font size to use for all text
            p_intTextSize = ConvertToInteger(p.ClientRectangle.Height / 30)
            ' The label size is one thirtieth of the client height, clamped to 1 through 15, and
            ' is used as a point size by the Font constructor below. A 300-pixel panel gives 10. A
            ' 600-pixel panel gives 20, which is capped at 15. A 20-pixel panel ends at 1 whether
            ' the conversion rounds or truncates.
            If p_intTextSize > 15 Then p_intTextSize = 15
            If p_intTextSize < 1 Then p_intTextSize = 1

            'Make the font size of the text based upon the current
            '   height of the panel
            p_fontText = New Font("Arial", p_intTextSize)

            'Beginning of code to handle displaying data associated 
            '   with multiple testers ("external" testers) on a 
            '   single signature 

            If TabControl.SelectedIndex = peTabIndex.TabSignature Or TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then

                ' The slot array chosen below has one element per signature panel. Each element
                ' carries the current rows (dtSigData), optional compare rows (dtCompareSigData),
                ' the panel control whose BackColor is set, the decoded hardware image and the
                ' Hardware reading fields drawn near the end.
                Dim p_ssSignature() As StructSig = Nothing
                Dim p_blnLoopValid As Boolean
                Dim p_intNumLoopVariables As Integer
                Dim p_intSigLoop As Integer
                Dim p_intHardware As Integer
                Dim p_bytCompareSig() As Byte
                Dim p_bytSig() As Byte

                ' The enclosing If admits only tabs 0 and 2, so one of the first two cases always
                ' assigns the array. Cases 3 to 5 assign nothing and would leave it Nothing, which
                ' the next check turns into an early exit.
                Select Case TabControl.SelectedIndex

                    Case 0
                        'Select p_StructSig array containing data for
                        ' current signature (for store measure mode)
                        p_ssSignature = m_Signatures

                    Case 2
                        'Select p_StructSig array containing data for
                        ' most recent signatures for troubleshooter mode
                        p_ssSignature = m_SigsTS

                    Case 3
                    Case 4
                    Case 5
                End Select

                'Leave if no valid p_ssSignature array was assigned above
                If p_ssSignature Is Nothing Then Exit Sub

                'Evaluate the name of the Picture Box control.  This name
                '  will tell this code which control array element number
                '  is being referred to from the p_StructSig array.  This
                '  code will then match this value to the array element
                '  number in the p_StructSig array which this picture box 
                '  control is going to display.  Thus the subscript (index)
                '  of the control is matched to data in the p_StructSig 
                '  array with the same index.

                'Determine how many characters compose the index of this
                '  control as defined in the Name Property of the control.
                '  This will identify how many characters need to be stripped
                '  off the right of the control name in order to obtain
                '  the index
                p_intNumLoopVariables = 1
                ' Panel names of up to four characters carry a one-digit slot index at their end,
                ' and longer names carry two digits. A four-character name ending in 7 selects
                ' slot 7, and a five-character name ending in 12 selects slot 12. Panels must
                ' follow this naming for the index to land inside the array bounds checked next.
                If p.Name.Length > 4 Then p_intNumLoopVariables = 2

                'Extract the index from the control
                p_intSigLoop = ConvertToInteger(Strings.Right(p.Name, p_intNumLoopVariables))

                'Make sure the value of the index is indexing a 
                '  valid element of the p_StructSig array
                If p_intSigLoop < LBound(p_ssSignature) Or p_intSigLoop > UBound(p_ssSignature) Then
                    'Leave sub because invalid index encountered
                    Exit Sub
                End If

                'If data is not stored in the p_StructSig element
                '  then exit the sub.
                If p_ssSignature(p_intSigLoop).dtSigData Is Nothing Then
                    ' A slot without current data is greyed out and skipped. The slot's panel
                    ' reference is tested first, so an unassigned panel simply causes an exit.
                    If p_ssSignature(p_intSigLoop).sig IsNot Nothing Then
                        p_ssSignature(p_intSigLoop).sig.BackColor = Color.DarkGray
                    End If
                    Exit Sub
                End If

                ' An empty row set also greys the panel and exits. As a result, nothing further
                ' down ever reads Rows(0) from an empty current table.
                If p_ssSignature(p_intSigLoop).dtSigData.Rows.Count <= 0 Then
                    p_ssSignature(p_intSigLoop).sig.BackColor = Color.DarkGray
                    Exit Sub
                End If

                'Check for invalid tester
                If ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Tester")) = "Tracker" Or _
                   ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Tester")) = "" Then Exit Sub
                ' Rows whose Tester is "Tracker" or blank have already exited above, leaving the
                ' panel colour untouched. Only the remaining testers get the configured background
                ' before drawing begins.
                p_ssSignature(p_intSigLoop).sig.BackColor = m_SigBackColor

                'Determine if Image is defined
                If ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("GetImage")) Then
                    'Do not render waveforms when image is defined

                    'Determine if this signature has a compare signature.
                    '   In store measurement mode, the readings and
                    '   waveforms for both the current and previous
                    '   measurements are stored in the same p_StructSig()
                    '   array element.  The array is structured so that
                    '   the first DataRow of the dtSigData object holds the
                    '   current signature readings and waveforms.  If a
                    '   compare signature is present, then that data
                    '   is stored in the dtCompareSigData object.  Thus, 
                    '   the first record of the dtCompareSigData object always 
                    '   corresponds to the records corresponding to the same
                    '   sequence and range number in the first 
                    '   DataRow of the dtSigData object

                    'Render the compare signature (if available)
                    If p_ssSignature(p_intSigLoop).dtCompareSigData IsNot Nothing Then
                        ' Only the first compare row's picture is decoded in the image path. A
                        ' DBNull picture leaves p_imgCompSig Nothing. A non-null blob is copied
                        ' into a MemoryStream and decoded with Image.FromStream, which throws on
                        ' bytes that are not a readable image; that exception reaches the outer
                        ' Catch.
                        If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows.Count > 0 Then
                            'Determine if the first Picture Column is assigned a value, DBNull
                            '   is also checked
                            If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(0).Item("Picture") Is DBNull.Value Then
                                p_imgCompSig = Nothing
                            Else
                                'Convert the Picture column data into a byte array
                                p_bytImage = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(0).Item("Picture"))
                                'Verify that bytes were assigned to the byte array
                                If p_bytImage IsNot Nothing Then
                                    'Create a MemoryStream object
                                    p_memMemoryStream = New IO.MemoryStream()
                                    'Write the byte array to the MemoryStream object
                                    p_memMemoryStream.Write(p_bytImage, 0, p_bytImage.Length)
                                    'Create a Bitmap image from the MemoryStream
                                    p_memMemoryStream.Position = 0
                                    p_imgCompSig = Image.FromStream(p_memMemoryStream)
                                End If
                            End If
                        End If

                    End If

                    'Process the first set of measurement data here
                    If p_ssSignature(p_intSigLoop).dtSigData IsNot Nothing Then
                        ' These two checks always pass at this point, because a Nothing or empty
                        ' dtSigData already exited above. The first current row's picture is
                        ' decoded exactly like the compare picture.
                        If p_ssSignature(p_intSigLoop).dtSigData.Rows.Count > 0 Then
                            'Determine if the first Picture Column is assigned a value, DBNull
                            '   is also checked
                            If p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Picture") Is DBNull.Value Then
                                p_imgSig = Nothing
                            Else
                                'Convert the Picture column data into a byte array
                                p_bytImage = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Picture"))
                                'Verify that bytes were assigned to the byte array
                                If p_bytImage IsNot Nothing Then
                                    'Create a MemoryStream object
                                    p_memMemoryStream = New IO.MemoryStream()
                                    'Write the byte array to the MemoryStream object
                                    p_memMemoryStream.Write(p_bytImage, 0, p_bytImage.Length)
                                    'Create a Bitmap image from the MemoryStream
                                    p_memMemoryStream.Position = 0
                                    p_imgSig = Image.FromStream(p_memMemoryStream)
                                End If
                            End If
                        End If
                    End If

                    'Retrieve the hardware image as assigned to the image
                    '   from the p_StructSig structure during the reading 
                    '  loop in the StoreLiveData routine.
                    p_imgHardwareSig = p_ssSignature(p_intSigLoop).HardwareImage

                    ' DrawImage receives the current image both as the image to draw and as the
                    ' first of three comparison images, along with the hardware and compare
                    ' images, the first current row and True. This path never calls
                    ' DrawExternalSignatureData. The pin, range and reading labels further down
                    ' are skipped too, because they test GetImage again.
                    DrawImage(p_imgSig, p, g, p_ssSignature(p_intSigLoop).dtSigData.Rows(0), True, p_imgHardwareSig, p_imgSig, p_imgCompSig)

                Else
                    'Since no image is defined, then render the
                    '   multiple external reading and waveforms

                    If g_OptSignature(1) = OnTop(0) And TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        'Begin new code to handle multiple testers on single
                        '   Troubleshooter signature
                        'Render the compare signature (if available)

                        If p_ssSignature(p_intSigLoop).dtCompareSigData IsNot Nothing Then
                            ' Each compare row is drawn with the stored pen. This block runs only
                            ' when the overlay option equals OnTop(0), and it runs before the
                            ' current rows. GDI+ therefore paints the compare traces first and the
                            ' current traces over them. The matching block after the row loop
                            ' handles OnTop(1) and paints compare traces last.
                            For p_intX = 0 To p_ssSignature(p_intSigLoop).dtCompareSigData.Rows.Count - 1
                                p_penSignature = m_PenStoredSig
                                ' The three readings and unit strings of this compare row go
                                ' straight into the drawing call. Their values from the final
                                ' iteration also feed the compare label on the bottom line.
                                p_dblCompReading = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading"))
                                p_dblCompReading2 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading2"))
                                p_dblCompReading3 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading3"))
                                p_strCompText = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading1Units"))
                                p_strCompText2 = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading2Units"))
                                p_strCompText3 = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading3Units"))
                                'Determine if waveform data was found for this sequence
                                '   and range number.  If DBNull is the value passed
                                '   into WaveformData from the dtSigData object, then 
                                '   it must be forced to have the value Nothing.  The
                                '   p_decWaveform() parameter is not an optional 
                                '   parameter in the DrawSignatureData routine.
                                If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Waveform") Is DBNull.Value Then
                                    p_decSigYData = Nothing
                                Else
                                    p_bytWaveform = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Waveform"))
                                    ' The Waveform blob is a packed run of 8-byte doubles, and
                                    ' BlockCopy moves the raw bytes into the Double array in
                                    ' machine byte order. VB array bounds are upper bounds, so a
                                    ' 16-byte blob holding two values produces a three-element
                                    ' array whose last element stays 0.
                                    p_decSigYData = New Double(ConvertToInteger(Buffer.ByteLength(p_bytWaveform) / 8)) {}
                                    System.Buffer.BlockCopy(p_bytWaveform, 0, p_decSigYData, 0, Buffer.ByteLength(p_bytWaveform))
                                End If

                                'Determine if the first Picture Column is assigned a value, DBNull
                                '   is also checked
                                If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Picture") Is DBNull.Value Then
                                    ' Each compare row decodes its own picture. DBNull gives
                                    ' Nothing, so a row without a picture does not inherit the
                                    ' previous row's image.
                                    p_imgCompSig = Nothing
                                Else
                                    'Convert the Picture column data into a byte array
                                    p_bytImage = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Picture"))
                                    'Verify that bytes were assigned to the byte array
                                    If p_bytImage IsNot Nothing Then
                                        'Create a MemoryStream object
                                        p_memMemoryStream = New IO.MemoryStream()
                                        'Write the byte array to the MemoryStream object
                                        p_memMemoryStream.Write(p_bytImage, 0, p_bytImage.Length)
                                        'Create a Bitmap image from the MemoryStream
                                        p_memMemoryStream.Position = 0
                                        p_imgCompSig = Image.FromStream(p_memMemoryStream)
                                    End If
                                End If
                                ' The stream reference is dropped after every compare row, and a
                                ' fresh MemoryStream is created for the next picture.
                                p_memMemoryStream = Nothing

                                ' A compare row is drawn only if a current row exists at the same
                                ' index, because its axis limits, sizes, tester and range id are
                                ' taken from that current row. With three compare rows and two
                                ' current rows, the third compare row is skipped.
                                If p_intX < p_ssSignature(p_intSigLoop).dtSigData.Rows.Count Then
                                    'Check for the existence of the WaveformXMax Column in 
                                    '   the dtSigData object.  If the column does not exist,
                                    '   then assume the code is dealing with a signature
                                    '   with a single set of data.
                                    If p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains("WaveformXMax") Then
                                        ' Everything that sets the scale comes from dtSigData row
                                        ' p_intX, not from the compare row: limits, waveform
                                        ' sizes, the time-axis flag, the trimmed tester and the
                                        ' range id. The compare trace is therefore drawn on the
                                        ' same scale as its current counterpart.
                                        p_strTester = ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Tester")).Trim
                                        'Retrieve the X axis max value from the appropriate column in the DataRow
                                        '   in the dtSigData object and assign it to the p_dblXMax.
                                        p_dblXMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformXMax"))
                                        'Retrieve the X axis min value from the appropriate column in the DataRow
                                        '   in the dtSigData object and assign it to the p_dblXMin.
                                        p_dblXMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformXMin"))
                                        'Retrieve the Y axis max value from the appropriate column in the DataRow
                                        '   in the dtSigData object and assign it to the p_sngYMax.
                                        p_sngYMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformYMax"))
                                        'Retrieve the Y axis min value from the appropriate column in the DataRow
                                        '   in the dtSigData object and assign it to the p_sngYMin.
                                        p_sngYMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformYMin"))
                                        'Retrieve the X axis precision value from the appropriate column in the 
                                        '   DataRow in the dtSigData object and assign it to the p_intXMaxPrecision.
                                        p_intXMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformSizeX"))
                                        'Retrieve the Y axis precision value from the appropriate column in the 
                                        '   DataRow in the dtSigData object and assign it to the p_intYMaxPrecision.
                                        p_intYMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformSizeY"))
                                        'Retrieve the p_WaveformOverTime value from the appropriate column in the 
                                        '   DataRow in the dtSigData object and assign it to the p_blnWaveformOverTime.
                                        p_blnWaveformOverTime = ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformOverTime"))
                                        'Draw the signature data corresponding to the sequence and range 
                                        'identifiers contained in the DataRow object passed into the Sub
                                        'into the Picture Box being refreshed
                                        DrawExternalSignatureData(p_dblCompReading, p_dblCompReading2, p_dblCompReading3, p_decSigYData, p_dblXMax, p_dblXMin, p_sngYMax, p_sngYMin, p_intXMaxPrecision, p_intYMaxPrecision, p_blnWaveformOverTime, p_imgCompSig, p_penSignature, g, p, p_strTester, ConvertToLong(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("RangeId")), p_strCompText, p_strCompText2, p_strCompText3, False)

                                    End If
                                End If
                                If p_imgCompSig IsNot Nothing Then
                                    p_imgCompSig.Dispose()
                                    p_imgCompSig = Nothing
                                End If
                            Next
                        End If

                        'End new code to handle multiple testers on single
                        '   Troubleshooter signature
                    End If

                    'Refresh Measurement

                    If Not p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains("Reading") Then
                        ' When the current table has no Reading column, the hardware waveform
                        ' buffer is cleared here. This happens before the row loop, which assigns
                        ' the buffer per row.
                        p_decHardwareYData = Nothing

                    End If

                    'Render the lastest data set for the measurement type.
                    '   As stated above, if the measurement type is 
                    '   Troubleshooter mode, then the latest measurement
                    '   data is stored in the dtSigData object (but its value
                    '   is supplanted by the value of the dtCompareSigData 
                    '   object which in turns holds the earlier measurement
                    '   data).  If the measurement mode is Store Measurement
                    '   then the dtSigData object holds both sets of
                    '   measurement data.

                    'In Troubleshooter mode, the DataRows in the dtSigData
                    'object in each p_StructSig element corresponds to 
                    'the number of available testers.

                    For p_intX = 0 To p_ssSignature(p_intSigLoop).dtSigData.Rows.Count - 1

                        ' In troubleshooter mode every current row uses the current pen. Traces
                        ' from several testers on one panel therefore share one colour, and the
                        ' stored pen is left for compare rows.
                        If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then

                            p_penSignature = m_PenCurrentSig

                        Else   'Store measurement mode


                            'Evaluate whether there are two data sets of measurement
                            '   information stored in the p_StructSig array element

                            If p_ssSignature(p_intSigLoop).dtSigData.Rows.Count < 2 Then

                                'If only one data set of measurement data is stored in
                                '   the p_StructSig array element, render it as the
                                '   stored signature
                                p_penSignature = m_PenStoredSig

                            Else
                                'If two data sets of measurement data are stored in
                                '   the p_StructSig array element, render the first one
                                '   in red, the second one orange, third one in yellow, 
                                '   fourth in green, fifth in blue, sixth in violet, and
                                '   more than six gray
                                Select Case p_intX
                                    ' Colours follow row order. With eight rows the pens are red,
                                    ' orange, yellow, green, blue, violet, gray and gray, because
                                    ' index 6 and every higher index both map to gray. A new Pen
                                    ' is created for each row drawn.
                                    Case 0
                                        p_penSignature = New Pen(Color.Red)

                                    Case 1
                                        p_penSignature = New Pen(Color.Orange)

                                    Case 2
                                        p_penSignature = New Pen(Color.Yellow)

                                    Case 3
                                        p_penSignature = New Pen(Color.Green)

                                    Case 4
                                        p_penSignature = New Pen(Color.Blue)

                                    Case 5
                                        p_penSignature = New Pen(Color.Violet)

                                    Case 6
                                        p_penSignature = New Pen(Color.Gray)

                                    Case Else
                                        p_penSignature = New Pen(Color.Gray)

                                End Select
                            End If

                        End If

                        'Extract the 3 external readings values associated with the sequence 
                        '   and range number and assign them to p_dblReading, p_dblReading2
                        '   and p_dblReading3.
                        p_dblReading = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading"))
                        ' Secondary and tertiary readings travel with the primary into the drawing
                        ' call for this row. The loop overwrites all three on every pass.
                        p_dblReading2 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading2"))
                        p_dblReading3 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading3"))
                        'Extract the units from the appropriate column in the 
                        '   DataRow in the dtSigData object and assign it to the 
                        '   p_strPinText, p_strText2, and p_strText3 variables.
                        p_strPinText = ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading1Units"))
                        ' The three unit strings are read per row and passed to the drawing call.
                        ' Only the last row's first-unit string survives for the bottom-left
                        ' label.
                        p_strText2 = ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading2Units"))
                        p_strText3 = ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Reading3Units"))

                        'Determine if waveform data was found for this sequence
                        '   and range number.  If DBNull is the value passed
                        '   into WaveformData from the dtSigData object, then 
                        '   it must be forced to have the value Nothing.  The
                        '   p_decWaveform() parameter is not an optional 
                        '   parameter in the DrawSignatureData routine.
                        If p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Waveform") Is DBNull.Value Then
                            p_decHardwareYData = Nothing
                        Else
                            p_bytWaveform = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Waveform"))
                            ' This uses the same packed-double layout as the compare waveform. An
                            ' 800-byte blob gives 100 values plus one trailing zero element, all
                            ' passed as the row's Y data.
                            p_decHardwareYData = New Double(ConvertToInteger(Buffer.ByteLength(p_bytWaveform) / 8)) {}
                            System.Buffer.BlockCopy(p_bytWaveform, 0, p_decHardwareYData, 0, Buffer.ByteLength(p_bytWaveform))
                        End If

                        'Determine if the first Picture Column is assigned a value, DBNull
                        '   is also checked
                        If p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Picture") Is DBNull.Value Then
                            ' Each current row decodes its own picture and passes it as that row's
                            ' image argument. DBNull resets it to Nothing so no image carries over
                            ' from the previous row.
                            p_imgSig = Nothing
                        Else
                            'Convert the Picture column data into a byte array
                            p_bytImage = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Picture"))
                            'Verify that bytes were assigned to the byte array
                            If p_bytImage IsNot Nothing Then
                                'Create a MemoryStream object
                                p_memMemoryStream = New IO.MemoryStream()
                                'Write the byte array to the MemoryStream object
                                p_memMemoryStream.Write(p_bytImage, 0, p_bytImage.Length)
                                'Create a Bitmap image from the MemoryStream
                                p_memMemoryStream.Position = 0
                                p_imgSig = Image.FromStream(p_memMemoryStream)
                            End If
                        End If

                        'Check for the existence of the WaveformXMax Column in 
                        '   the dtSigData object.  If the column does not exist,
                        '   then assume the code is dealing with a signature
                        '   with a single set of data.
                        If p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains("WaveformXMax") Then

                            ' Without a WaveformXMax column no row is drawn in this loop at all.
                            ' The readings and units extracted above still reach the labels.
                            p_strTester = ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("Tester")).Trim
                            'Retrieve the X axis max value from the appropriate column in the DataRow
                            '   in the dtSigData object and assign it to the p_dblXMax.
                            p_dblXMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformXMax"))
                            'Retrieve the X axis min value from the appropriate column in the DataRow
                            '   in the dtSigData object and assign it to the p_dblXMin.
                            p_dblXMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformXMin"))
                            'Retrieve the Y axis max value from the appropriate column in the DataRow
                            '   in the dtSigData object and assign it to the p_sngYMax.
                            p_sngYMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformYMax"))
                            'Retrieve the Y axis min value from the appropriate column in the DataRow
                            '   in the dtSigData object and assign it to the p_sngYMin.
                            p_sngYMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformYMin"))
                            'Retrieve the X axis precision value from the appropriate column in the 
                            '   DataRow in the dtSigData object and assign it to the p_intXMaxPrecision.
                            p_intXMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformSizeX"))
                            'Retrieve the Y axis precision value from the appropriate column in the 
                            '   DataRow in the dtSigData object and assign it to the p_intYMaxPrecision.
                            p_intYMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformSizeY"))
                            'Retrieve the p_WaveformOverTime value from the appropriate column in the 
                            '   DataRow in the dtSigData object and assign it to the p_blnWaveformOverTime.
                            p_blnWaveformOverTime = ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("WaveformOverTime"))
                            'Draw the signature data corresponding to the sequence and range 
                            'identifiers contained in the DataRow object passed into the Sub
                            'into the Picture Box being refreshed
                            DrawExternalSignatureData(p_dblReading, p_dblReading2, p_dblReading3, p_decHardwareYData, p_dblXMax, p_dblXMin, p_sngYMax, p_sngYMin, p_intXMaxPrecision, p_intYMaxPrecision, p_blnWaveformOverTime, p_imgSig, p_penSignature, g, p, p_strTester, ConvertToLong(p_ssSignature(p_intSigLoop).dtSigData.Rows(p_intX).Item("RangeId")), p_strPinText, p_strText2, p_strText3, False)
                        End If

                        ' Release this row's own pen, picture and its stream once drawn; the form pens are kept.
                        If p_penSignature IsNot m_PenStoredSig AndAlso p_penSignature IsNot m_PenCurrentSig Then p_penSignature.Dispose()
                        If p_imgSig IsNot Nothing Then
                            p_imgSig.Dispose()
                            p_imgSig = Nothing
                        End If
                        If p_memMemoryStream IsNot Nothing Then
                            p_memMemoryStream.Dispose()
                            p_memMemoryStream = Nothing
                        End If

                    Next


                    ' The second compare pass mirrors the first but runs after the current rows,
                    ' so with the OnTop(1) option the stored traces paint over the current ones.
                    If g_OptSignature(1) = OnTop(1) And TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        'Begin new code to handle multiple testers on single
                        '   Troubleshooter signature
                        'Render the compare signature (if available)

                        If p_ssSignature(p_intSigLoop).dtCompareSigData IsNot Nothing Then
                            For p_intX = 0 To p_ssSignature(p_intSigLoop).dtCompareSigData.Rows.Count - 1
                                p_penSignature = m_PenStoredSig
                                p_dblCompReading = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading"))
                                p_dblCompReading2 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading2"))
                                p_dblCompReading3 = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading3"))
                                p_strCompText = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading1Units"))
                                p_strCompText2 = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading2Units"))
                                p_strCompText3 = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Reading3Units"))
                                'Determine if waveform data was found for this sequence
                                '   and range number.  If DBNull is the value passed
                                '   into WaveformData from the dtSigData object, then 
                                '   it must be forced to have the value Nothing.  The
                                '   p_decWaveform() parameter is not an optional 
                                '   parameter in the DrawSignatureData routine.
                                If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Waveform") Is DBNull.Value Then
                                    p_decSigYData = Nothing
                                Else
                                    p_bytWaveform = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Waveform"))
                                    ' Same 8-bytes-per-value decoding as the other waveform
                                    ' columns. The resulting array is passed as this compare row's
                                    ' Y data.
                                    p_decSigYData = New Double(ConvertToInteger(Buffer.ByteLength(p_bytWaveform) / 8)) {}
                                    System.Buffer.BlockCopy(p_bytWaveform, 0, p_decSigYData, 0, Buffer.ByteLength(p_bytWaveform))
                                End If

                                'Determine if the first Picture Column is assigned a value, DBNull
                                '   is also checked
                                If p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Picture") Is DBNull.Value Then
                                    p_imgCompSig = Nothing
                                Else
                                    'Convert the Picture column data into a byte array
                                    p_bytImage = ConvertToByteArray(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Picture"))
                                    'Verify that bytes were assigned to the byte array
                                    If p_bytImage IsNot Nothing Then
                                        'Create a MemoryStream object
                                        p_memMemoryStream = New IO.MemoryStream()
                                        'Write the byte array to the MemoryStream object
                                        p_memMemoryStream.Write(p_bytImage, 0, p_bytImage.Length)
                                        'Create a Bitmap image from the MemoryStream
                                        p_memMemoryStream.Position = 0
                                        p_imgCompSig = Image.FromStream(p_memMemoryStream)
                                    End If
                                End If

                                If p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains("WaveformXMax") Then
                                    ' Unlike the first compare pass, this one needs no current row
                                    ' at the same index. Tester, limits, sizes, time-axis flag and
                                    ' range id are read from the compare row itself, so every
                                    ' compare row is drawn on its own scale.
                                    p_strTester = ConvertToString(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("Tester")).Trim
                                    'Retrieve the X axis max value from the appropriate column in the DataRow
                                    '   in the dtCompareSigData object and assign it to the p_dblXMax.
                                    p_dblXMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformXMax"))
                                    'Retrieve the X axis min value from the appropriate column in the DataRow
                                    '   in the dtCompareSigData object and assign it to the p_dblXMin.
                                    p_dblXMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformXMin"))
                                    'Retrieve the Y axis max value from the appropriate column in the DataRow
                                    '   in the dtCompareSigData object and assign it to the p_sngYMax.
                                    p_sngYMax = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformYMax"))
                                    'Retrieve the Y axis min value from the appropriate column in the DataRow
                                    '   in the dtCompareSigData object and assign it to the p_sngYMin.
                                    p_sngYMin = ConvertToDouble(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformYMin"))
                                    'Retrieve the X axis precision value from the appropriate column in the 
                                    '   DataRow in the dtCompareSigData object and assign it to the p_intXMaxPrecision.
                                    p_intXMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformSizeX"))
                                    'Retrieve the Y axis precision value from the appropriate column in the 
                                    '   DataRow in the dtCompareSigData object and assign it to the p_intYMaxPrecision.
                                    p_intYMaxPrecision = ConvertToInteger(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformSizeY"))
                                    'Retrieve the p_WaveformOverTime value from the appropriate column in the 
                                    '   DataRow in the dtCompareSigData object and assign it to the p_blnWaveformOverTime.
                                    p_blnWaveformOverTime = ConvertToBoolean(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("WaveformOverTime"))
                                    'Draw the signature data corresponding to the sequence and range 
                                    'identifiers contained in the DataRow object passed into the Sub
                                    'into the Picture Box being refreshed
                                    DrawExternalSignatureData(p_dblCompReading, p_dblCompReading2, p_dblCompReading3, p_decSigYData, p_dblXMax, p_dblXMin, p_sngYMax, p_sngYMin, p_intXMaxPrecision, p_intYMaxPrecision, p_blnWaveformOverTime, p_imgCompSig, p_penSignature, g, p, p_strTester, ConvertToLong(p_ssSignature(p_intSigLoop).dtCompareSigData.Rows(p_intX).Item("RangeId")), p_strCompText, p_strCompText2, p_strCompText3, False)

                                End If
                                If p_imgCompSig IsNot Nothing Then
                                    p_imgCompSig.Dispose()
                                    p_imgCompSig = Nothing
                                End If
                            Next
                        End If

                        'End new code to handle multiple testers on single
                        '   Troubleshooter signature
                    End If

                    ' The hardware reading kept in the slot is drawn last, with the hardware pen,
                    ' after the stored and current traces, so it always lies on top. All of its
                    ' values come from the slot's Hardware fields rather than from a DataRow.
                    If p_ssSignature(p_intSigLoop).HardwareSet Then
                        DrawExternalSignatureData(p_ssSignature(p_intSigLoop).HardwareReading, p_ssSignature(p_intSigLoop).HardwareReading2, p_ssSignature(p_intSigLoop).HardwareReading3, _
                                                  p_ssSignature(p_intSigLoop).HardwareWaveform, p_ssSignature(p_intSigLoop).HardwareMaxXValue, p_ssSignature(p_intSigLoop).HardwareMinXValue, _
                                                  p_ssSignature(p_intSigLoop).HardwareMaxYValue, p_ssSignature(p_intSigLoop).HardwareMinYValue, p_ssSignature(p_intSigLoop).HardwareWaveformValuesX, _
                                                  p_ssSignature(p_intSigLoop).HardwareWaveformValuesY, p_ssSignature(p_intSigLoop).HardwareWaveformOverTime, p_ssSignature(p_intSigLoop).HardwareImage, _
                                                  m_PenHardwareSig, g, p, p_ssSignature(p_intSigLoop).HardwareTester, _
                                                  p_ssSignature(p_intSigLoop).HardwareRangeId, p_ssSignature(p_intSigLoop).HardwareReading1Units, _
                                                  p_ssSignature(p_intSigLoop).HardwareReading2Units, p_ssSignature(p_intSigLoop).HardwareReading3Units, False)
                    End If

                End If

                'Display the value for the pin area as read from the database
                '   in the upper left corner of the panel
                If Not ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("GetImage")) Then


                    ' Pin-area colouring is evaluated top to bottom. The store-measure tab is
                    ' always green. Otherwise, a PinArea at or beyond plus or minus 999999000000
                    ' is dark orange, any other positive value is red, and zero or negative is
                    ' green. For example, 5 gives red, -3 gives green and 1.2E12 gives dark
                    ' orange.
                    If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                        p_sbrushText.Color = Color.Green
                    ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("PinArea")) >= 999999000000.0# Or _
                    ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("PinArea")) <= -999999000000.0# Then
                        p_sbrushText.Color = Color.DarkOrange
                    ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("PinArea")) > 0.0# Then
                        p_sbrushText.Color = Color.Red
                    Else
                        p_sbrushText.Color = Color.Green
                    End If

                    ' The label is assembled from whichever columns exist. A PinNumber of "12 "
                    ' and a Name_2 of "U5" give "Pin: 12 [U5]". A missing column simply drops its
                    ' part, leaving "Pin: " when neither exists.
                    p_strText = "Pin: "
                    If p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Table.Columns.Contains("PinNumber") Then
                        p_strText = p_strText & RTrim(ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("PinNumber")))
                    End If

                    If p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Table.Columns.Contains("Name_2") Then
                        p_strText = p_strText & " [" & RTrim(ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Name_2"))) & "]"
                    End If

                    g.DrawString(p_strText, _
                             p_fontText, p_sbrushText, p_ptfText)

                    ' The range label starts right after the pin label. Its position is estimated
                    ' as text size times character count rather than measured. Size 10 with "Pin:
                    ' 12" (7 characters) puts it at X 70, so proportional glyphs can leave a gap
                    ' or an overlap.
                    p_ptfText.X = p_intTextSize * p_strText.Length

                    'Change system number
                    p_intSysNum = GetSystemNumber(ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Tester")))

                    ' Deviation uses the same colour order, but its threshold is plus or minus
                    ' 99999900000, one tenth of the pin-area threshold. A deviation of 1.5E11 is
                    ' dark orange, while a pin area of 1.5E11 would be red.
                    If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                        p_sbrushText.Color = Color.Green
                    ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) >= 99999900000.0# Or _
                    ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) <= -99999900000.0# Then
                        p_sbrushText.Color = Color.DarkOrange
                    ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) > 0.0# Then
                        p_sbrushText.Color = Color.Red
                    Else
                        p_sbrushText.Color = Color.Green
                    End If

                    ' The range number shares the first line with the pin label and is coloured by
                    ' deviation, not by pin area.
                    p_strText = "R: " & RTrim(ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("RangeNumber")))
                    g.DrawString(p_strText, _
                                 p_fontText, p_sbrushText, p_ptfText)

                    If p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Table.Columns.Contains("NetName") Then
                        If ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("NetName")) <> "" Then
                            p_strText = "Net: " & RTrim(ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("NetName")))
                            p_ptfText.X = 0
                            ' The net name goes on a second line starting at X 0. It is lowered by
                            ' the text size plus a third of it, so size 10 moves Y down by 13. A
                            ' blank or absent net name draws nothing and leaves the position
                            ' unchanged.
                            p_ptfText.Y = p_ptfText.Y + p_intTextSize + ConvertToInteger(p_intTextSize * 0.33)
                            g.DrawString(p_strText, _
                                         p_fontText, p_sbrushText, p_ptfText)
                        End If
                    End If

                    'Get the minimum and maximum X and Y values
                    g_External.GetWaveformLimits(p_intSysNum, p_dblXMax, p_dblXMin, p_sngYMax, p_sngYMin, p_intXMaxPrecision, p_intYMaxPrecision, p_blnWaveformOverTime, p_intHardware, p_intSystemSetup)

                    'Retrieve the units from the external tester database based
                    '   upon the system number that corresponds to the 
                    '   external tester to labeled the axis units
                    g_External.GetWaveformUnits(p_intSysNum, p_strXLeft, p_strXRight, p_sngAreaLimit1, p_sngAreaLimit2, p_sngYMaxLimit, p_sngYMinLimit)

                    ' In store-measure mode the reading takes the stored pen colour, and in
                    ' troubleshooter mode the current pen colour. This matches the trace colour of
                    ' a single-row signature.
                    If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                        p_sbrushText.Color = m_PenStoredSig.Color
                    Else
                        p_sbrushText.Color = m_PenCurrentSig.Color
                    End If

                    'Display the reading in the lower left corner of the panel
                    p_strText = DoubleToScaledString(p_dblReading) & p_strPinText
                    ' The reading and its units are joined with no space and drawn at X 0. In tabs
                    ' 0 and 2 this shows only the last current row's reading.
                    p_ptfText.X = 0
                    ' This places the bottom line just above the panel edge, since Font.Height is
                    ' the line spacing in pixels. A 300-pixel panel with a 16-pixel font gives Y
                    ' 282.
                    p_ptfText.Y = p.Height - p_fontText.Height - 2
                    g.DrawString(p_strText, _
                                                  p_fontText, p_sbrushText, p_ptfText)


                    'Check for the existence of any of the following:
                    '   Waveform, Reading, or an Image.  It none exist
                    '   then display the primary reading value centered on the
                    '   middle of the signatures.
                    If Not g_External.SupportsWaveforms(p_intSysNum) And _
                       Not g_External.SupportsWaveformReadings(p_intSysNum) And _
                       Not g_External.SupportsImages(p_intSysNum) Then

                        ' When the tester supports neither waveforms, waveform readings nor
                        ' images, the reading itself becomes the main content. It is coloured by
                        ' deviation with the same thresholds as the range label and drawn large in
                        ' the middle.
                        If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                            p_sbrushText.Color = Color.Green
                        ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) >= 99999900000.0# Or _
                        ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) <= -99999900000.0# Then
                            p_sbrushText.Color = Color.DarkOrange
                        ElseIf ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")) > 0.0# Then
                            p_sbrushText.Color = Color.Red
                        Else
                            p_sbrushText.Color = Color.Green
                        End If

                        p_strXLeft = DoubleToScaledString(p_dblReading)
                        ' The large font is one sixth of the client height, clamped to 1 through
                        ' 100. 300 pixels gives 50, and 900 gives 150, which is capped at 100.
                        p_intPinTextHeight = ConvertToInteger(p.ClientRectangle.Height / 6)
                        If p_intPinTextHeight > 100 Then p_intPinTextHeight = 100
                        If p_intPinTextHeight < 1 Then p_intPinTextHeight = 1
                        Dim p_fontTextReading As New Font("Arial", p_intPinTextHeight)
                        Dim p_strXMidValue As SizeF = g.MeasureString(p_strXLeft, p_fontTextReading)
                        ' Horizontal centring subtracts half the measured text width from the
                        ' panel centre. Vertically the text is raised by twice the small font's
                        ' height from the middle. With a 300-pixel panel and a 16-pixel small font
                        ' it starts at Y 118.
                        p_ptfText.X = CInt(p.ClientRectangle.Width / 2 - (p_strXMidValue.Width / 2))
                        p_ptfText.Y = CInt(p.ClientRectangle.Height / 2 - (p_fontText.Height * 2))
                        g.DrawString(p_strXLeft, _
                                                  p_fontTextReading, p_sbrushText, p_ptfText)
                        ' The temporary large font is disposed right after its single use. The
                        ' small label font stays in use for the remaining labels.
                        p_fontTextReading.Dispose()


                        If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                            p_sbrushText.Color = m_PenStoredSig.Color
                        Else
                            p_sbrushText.Color = m_PenCurrentSig.Color
                        End If

                    End If

                    'Display the reading in the lower left corner of the panel
                    If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        ' The compare reading follows the primary reading on the bottom line. It
                        ' starts one pixel past the measured width of the reading text still held
                        ' in p_strText. It appears only when a compare table exists and shows the
                        ' last compare row read earlier, or 0 with empty units if no compare loop
                        ' ran.
                        If Not p_ssSignature(p_intSigLoop).dtCompareSigData Is Nothing Then
                            p_sbrushText.Color = m_PenStoredSig.Color

                            Dim p_ptfTextSizeF As SizeF
                            p_ptfTextSizeF = g.MeasureString(p_strText, p_fontText)
                            p_ptfText.X = p_ptfTextSizeF.Width + 1
                            p_strText = DoubleToScaledString(p_dblCompReading) & p_strCompText
                            p_ptfText.Y = p.Height - p_fontText.Height - 2
                            g.DrawString(p_strText, _
                                                          p_fontText, p_sbrushText, p_ptfText)
                        End If
                    End If

                    ' Labels on the bottom line chain from left to right: each new X is the
                    ' previous X plus the measured width of the previous label plus one pixel.
                    ' With a 60-pixel reading at X 0 and a 55-pixel compare label at 61, the
                    ' hardware reading starts at 117.
                    If p_ssSignature(p_intSigLoop).HardwareSet Then
                        p_sbrushText.Color = m_PenHardwareSig.Color

                        Dim p_ptfTextSizeF As SizeF
                        p_ptfTextSizeF = g.MeasureString(p_strText, p_fontText)
                        p_ptfText.X = p_ptfText.X + (p_ptfTextSizeF.Width + 1)
                        p_strText = DoubleToScaledString(p_ssSignature(p_intSigLoop).HardwareReading) & p_ssSignature(p_intSigLoop).HardwareReading1Units
                        p_ptfText.Y = p.Height - p_fontText.Height - 2
                        g.DrawString(p_strText, _
                                                      p_fontText, p_sbrushText, p_ptfText)


                    End If

                    ' The deviation colour depends only on the first row's Passed flag. It is
                    ' green in store-measure mode or when the row passed, and red otherwise.
                    If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                        p_sbrushText.Color = Color.Green
                    ElseIf ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Passed")) Then
                        p_sbrushText.Color = Color.Green
                    Else
                        p_sbrushText.Color = Color.Red
                    End If

                    'Display the deviation in the lower left corner of the panel
                    If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        ' The deviation is appended last on the bottom line, and only in
                        ' troubleshooter mode. The text is the same whether or not the row passed,
                        ' so pass or fail shows only through the colour chosen above.
                        Dim p_ptfTextSizeF As SizeF
                        p_ptfTextSizeF = g.MeasureString(p_strText, p_fontText)
                        p_ptfText.X = p_ptfText.X + (p_ptfTextSizeF.Width + 1)
                        If ConvertToBoolean(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Passed")) Then
                            p_strText = "Dev: " & DoubleToScaledString(ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")))
                        Else
                            p_strText = "Dev: " & DoubleToScaledString(ConvertToDouble(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("Deviation")))
                        End If
                        p_ptfText.Y = p.Height - p_fontText.Height - 2
                        g.DrawString(p_strText, _
                                     p_fontText, p_sbrushText, p_ptfText)
                    End If

                    'Display signature log data in the bottom middle of the signature
                    'p_strSigRow1 --> Sequence, Component 1, Pin 1, Range 1, or Tolerance
                    'p_strSigRow2 --> Sequence, Component 2, Pin 2, Range 2, or Tolerance
                    'p_strSigRow3 --> Sequence, Component 3, Pin 3, Range 3, or Tolerance
                    'p_strSigRow4 --> Sequence, Component 4, Pin 4, Range 4, or Reading1Units

                    If p.ClientRectangle.Height >= 100 Then

                        ' Record fields are drawn only on panels at least 100 pixels tall.
                        ' GetSignatureFields fills four strings for the tester's system number,
                        ' each of the form kind, tab, column name.
                        g_External.GetSignatureFields(p_intSysNum, p_strSigRow1, p_strSigRow2, p_strSigRow3, p_strSigRow4)

                        p_strText = ""

                        ' For each field, a kind of Sequence, Component, Pin or Range selects the
                        ' column named after the tab, and that column's value from the first
                        ' current row is appended with two spaces. For example, "Pin", tab,
                        ' "PinNumber" adds the pin number. An unknown kind, or a column missing
                        ' from dtSigData, adds nothing. A known kind with no tab makes index 1 out
                        ' of range, and the exception goes to the outer Catch.
                        p_strArrayTemp = p_strSigRow1.Split(ControlChars.Tab)
                        Select Case p_strArrayTemp(0)
                            Case "Sequence"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Component"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Pin"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Range"
                                p_strX4 = p_strArrayTemp(1)
                            Case Else
                                p_strX4 = ""
                        End Select
                        If Not p_strX4 = "" And p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains(p_strX4) Then
                            p_strText = p_strText & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item(p_strX4)) & "  "
                        End If

                        ' The second field follows the same rule, so values appear in field order
                        ' with two spaces after each.
                        p_strArrayTemp = p_strSigRow2.Split(ControlChars.Tab)
                        Select Case p_strArrayTemp(0)
                            Case "Sequence"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Component"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Pin"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Range"
                                p_strX4 = p_strArrayTemp(1)
                            Case Else
                                p_strX4 = ""
                        End Select
                        If Not p_strX4 = "" And p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains(p_strX4) Then
                            p_strText = p_strText & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item(p_strX4)) & "  "
                        End If

                        ' The third field follows the same rule and is appended after the first
                        ' two.
                        p_strArrayTemp = p_strSigRow3.Split(ControlChars.Tab)
                        Select Case p_strArrayTemp(0)
                            Case "Sequence"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Component"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Pin"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Range"
                                p_strX4 = p_strArrayTemp(1)
                            Case Else
                                p_strX4 = ""
                        End Select
                        If Not p_strX4 = "" And p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains(p_strX4) Then
                            p_strText = p_strText & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item(p_strX4)) & "  "
                        End If

                        ' The fourth field completes the list of at most four record values on
                        ' this line.
                        p_strArrayTemp = p_strSigRow4.Split(ControlChars.Tab)
                        Select Case p_strArrayTemp(0)
                            Case "Sequence"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Component"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Pin"
                                p_strX4 = p_strArrayTemp(1)
                            Case "Range"
                                p_strX4 = p_strArrayTemp(1)
                            Case Else
                                p_strX4 = ""
                        End Select
                        If Not p_strX4 = "" And p_ssSignature(p_intSigLoop).dtSigData.Columns.Contains(p_strX4) Then
                            p_strText = p_strText & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item(p_strX4)) & "  "
                        End If

                        ' Tolerances from the first row close the line, producing text such as
                        ' "Tol +5 -5". These columns are read without a Contains check, so
                        ' dtSigData must carry PositiveTolerance and NegativeTolerance whenever
                        ' this block runs.
                        p_strText = p_strText & "Tol +" & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("PositiveTolerance"))
                        p_strText = p_strText & " -" & ConvertToString(p_ssSignature(p_intSigLoop).dtSigData.Rows(0).Item("NegativeTolerance"))

                        ' The record line is drawn in the graticule colour, one font height above
                        ' the bottom reading line and starting at the left edge.
                        p_sbrushText.Color = m_PenGraticule.Color
                        p_ptfText.X = 0
                        p_ptfText.Y = p.Height - (p_fontText.Height * 2) - 2
                        g.DrawString(p_strText, p_fontText, p_sbrushText, p_ptfText)

                    End If
                End If

            ElseIf TabControl.SelectedIndex = peTabIndex.TabPreview Then


                'End of code to handle displaying data associated 
                '   with multiple testers ("external" testers) on a 
                '   single signature 

                'Set a pointer to the row of data containing the signature
                '   information to find and display in the associated range.
                'The pointer is a DataTable that is built using the
                '   AppDAL data access DLL (dll that provides
                '   access to the underlying database).  The point of
                '   classes in the DLL is that the calling applications
                '   don't have to worry about how to execute SQL commands
                '   to retrieve, update, or insert records in the 
                '   various database.
                'The AppDAL DLL returns result sets of queries as
                '   DataTable objects
                'Each object returned in a DLL is designed to be a base
                '   or core object.  To change the result set returned
                '   by a core object, a new DataTable is built by the
                '   calling application that takes the core data and
                '   updates it to the calling applications requirement.
                'We are using the Component (a sequence can have one
                '   or more components, a component can have 2
                '   nets (1 for the + side and 1 for the - side).
                '   The Pin core object corresponds to the net number.

                If drRange Is Nothing Then
                    ' Tab 5 shows the live external reading for one pin. With no range row given
                    ' it uses the pin list's current row; otherwise it uses the row looked up by
                    ' drRange's PinId.
                    g_Pin.GetCurrentDataRow(p_drPin)
                Else
                    'Qualify that the drRange DataRow contains data
                    '   for the PinId column
                    g_Pin.GetDataRow(ConvertToString(drRange("PinId")), p_drPin)
                End If



                'Verify that a node record was succesfully extracted from the database
                If p_drPin IsNot Nothing Then

                    'Determine if Image is defined
                    p_blnCompare = ConvertToBoolean(p_drPin("GetImage"))
                    ' With GetImage set, only the live external image is drawn, and every label in
                    ' the Else part is skipped.
                    If p_blnCompare Then
                        'Do not render waveforms when image is defined
                        DrawImage(m_ExternalImage, p, g, Nothing, False, Nothing, Nothing, Nothing)
                    Else

                        ' The live reading, waveform, limits, image and tester come from the
                        ' form's m_ fields and are drawn with the hardware pen. The range id
                        ' passed is p_drRangeId's initial 0, because this branch does not assign
                        ' it.
                        DrawExternalSignatureData(m_ExternalReading, m_ExternalReading2, m_ExternalReading3, m_ExternalWaveform, _
                        m_MaxXValue, m_MinXValue, m_MaxYValue, m_MinYValue, m_WaveformValuesX, m_WaveformValuesY, _
                        m_WaveformOverTime, m_ExternalImage, m_PenHardwareSig, g, p, m_Tester, p_drRangeId, _
                         m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units, False)

                        'Retrieve the waveform units for the external tester
                        g_External.GetWaveformUnits(p_intSysNum, p_strXLeft, p_strXRight, p_sngAreaLimit1, p_sngAreaLimit2, p_sngYMaxLimit, p_sngYMinLimit)

                        'Display the reading in the lower left corner of the panel
                        p_sbrushText.Color = m_PenHardwareSig.Color
                        ' Unlike tabs 0 and 2, here the reading and its units are separated by a
                        ' space, and the units come from m_ExternalReadingUnits.
                        p_strText = DoubleToScaledString(m_ExternalReading) & " " & m_ExternalReadingUnits
                        p_ptfText.X = 0
                        p_ptfText.Y = p.Height - p_fontText.Height - 2
                        g.DrawString(p_strText, _
                                                      p_fontText, p_sbrushText, p_ptfText)

                        'Check for the existence of any of the following:
                        '   Waveform, Reading, or an Image.  It none exist
                        '   then display the primary reading value centered on the
                        '   middle of the signatures.
                        p_intSysNum = GetSystemNumber(m_Tester)
                        ' The support check uses the system number derived from m_Tester on the
                        ' line above. The centred text is the whole label, units included, whereas
                        ' tabs 0 and 2 centre only the number.
                        If Not g_External.SupportsWaveforms(p_intSysNum) And _
                           Not g_External.SupportsWaveformReadings(p_intSysNum) And _
                           Not g_External.SupportsImages(p_intSysNum) Then

                            ' Same size rule as the centred reading in tabs 0 and 2: one sixth of
                            ' the client height, clamped to 1 through 100.
                            p_intPinTextHeight = ConvertToInteger(p.ClientRectangle.Height / 6)
                            If p_intPinTextHeight > 100 Then p_intPinTextHeight = 100
                            If p_intPinTextHeight < 1 Then p_intPinTextHeight = 1
                            Dim p_fontTextReading As New Font("Arial", p_intPinTextHeight)
                            Dim p_strXMidValue As SizeF = g.MeasureString(p_strText, p_fontTextReading)
                            p_ptfText.X = CInt(p.ClientRectangle.Width / 2 - (p_strXMidValue.Width / 2))
                            p_ptfText.Y = CInt(p.ClientRectangle.Height / 2 - (p_fontText.Height * 2))
                            g.DrawString(p_strText, _
                                                      p_fontTextReading, p_sbrushText, p_ptfText)
                            p_fontTextReading.Dispose()
                        End If

                        ' In this tab the four field strings select external-setting tables rather
                        ' than columns of a data row. The column named after the tab is read from
                        ' the single matching setting row.
                        g_External.GetSignatureFields(p_intSysNum, p_strSigRow1, p_strSigRow2, p_strSigRow3, p_strSigRow4)

                        p_strText = ""

                        ' All four setting tables must exist for any field to be added. The
                        ' tolerance block below only checks the range table, so it can still draw
                        ' when the others are missing.
                        If Not g_SeqExternal Is Nothing Then
                            If Not g_CompExternal Is Nothing Then
                                If Not g_PinExternal Is Nothing Then
                                    If Not g_RangeExternal Is Nothing Then
                                        ' For each field, the kind picks a table and a filter on
                                        ' the current entity's id plus this tester's system
                                        ' number. For example, kind Pin with pin id 42 and system
                                        ' 3 filters "PinId = 42 AND ExternalNumber = 3". The named
                                        ' column is appended only when exactly one row matches;
                                        ' zero or several matches add nothing.
                                        p_strArrayTemp = p_strSigRow1.Split(ControlChars.Tab)
                                        If p_strArrayTemp IsNot Nothing Then
                                            ' Fields must split into exactly two parts, otherwise
                                            ' they are skipped. This differs from tabs 0 and 2,
                                            ' where a known kind without a tab throws.
                                            If p_strArrayTemp.Length = 2 Then
                                                Select Case p_strArrayTemp(0)
                                                    Case "Sequence"
                                                        g_SeqExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("SeqId = " & g_Sequence.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Component"
                                                        g_CompExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("CompNetId = " & g_Component.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Pin"
                                                        g_PinExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("PinId = " & g_Pin.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Range"
                                                        g_RangeExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("RangeId = " & g_Range.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case Else
                                                        ' Only the first field reports an unknown kind, with
                                                        ' a debug trace line. p_drRangeExt stays Nothing
                                                        ' afterwards, so nothing is appended. The other
                                                        ' three fields have no Case Else and skip an unknown
                                                        ' kind silently.
                                                        System.Diagnostics.Debug.WriteLine("Case Else")
                                                End Select

                                                If p_drRangeExt IsNot Nothing Then
                                                    If p_drRangeExt.Length = 1 Then
                                                        p_strText = p_strText & ConvertToString(p_drRangeExt(0).Item(p_strArrayTemp(1))) & "  "
                                                    End If
                                                    ' Clearing and resetting after each field is what
                                                    ' lets the next field's Is Nothing check see that
                                                    ' its own Select matched nothing, instead of reusing
                                                    ' these rows.
                                                    Array.Clear(p_drRangeExt, 0, p_drRangeExt.Length)
                                                    p_drRangeExt = Nothing
                                                    p_dtTable = Nothing
                                                End If
                                            End If
                                        End If

                                        ' Second field, same lookup and uniqueness rule as the
                                        ' first.
                                        p_strArrayTemp = p_strSigRow2.Split(ControlChars.Tab)
                                        If p_strArrayTemp IsNot Nothing Then
                                            If p_strArrayTemp.Length = 2 Then
                                                Select Case p_strArrayTemp(0)
                                                    Case "Sequence"
                                                        g_SeqExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("SeqId = " & g_Sequence.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Component"
                                                        g_CompExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("CompNetId = " & g_Component.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Pin"
                                                        g_PinExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("PinId = " & g_Pin.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Range"
                                                        g_RangeExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("RangeId = " & g_Range.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                End Select
                                                If p_drRangeExt IsNot Nothing Then
                                                    If p_drRangeExt.Length = 1 Then
                                                        p_strText = p_strText & ConvertToString(p_drRangeExt(0).Item(p_strArrayTemp(1))) & "  "
                                                    End If
                                                    Array.Clear(p_drRangeExt, 0, p_drRangeExt.Length)
                                                    p_drRangeExt = Nothing
                                                    p_dtTable = Nothing
                                                End If
                                            End If
                                        End If

                                        ' Third field, same lookup and uniqueness rule; values
                                        ' accumulate in field order.
                                        p_strArrayTemp = p_strSigRow3.Split(ControlChars.Tab)
                                        If p_strArrayTemp IsNot Nothing Then
                                            If p_strArrayTemp.Length = 2 Then
                                                Select Case p_strArrayTemp(0)
                                                    Case "Sequence"
                                                        g_SeqExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("SeqId = " & g_Sequence.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Component"
                                                        g_CompExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("CompNetId = " & g_Component.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Pin"
                                                        g_PinExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("PinId = " & g_Pin.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Range"
                                                        g_RangeExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("RangeId = " & g_Range.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                End Select
                                                If p_drRangeExt IsNot Nothing Then
                                                    If p_drRangeExt.Length = 1 Then
                                                        p_strText = p_strText & ConvertToString(p_drRangeExt(0).Item(p_strArrayTemp(1))) & "  "
                                                    End If
                                                    Array.Clear(p_drRangeExt, 0, p_drRangeExt.Length)
                                                    p_drRangeExt = Nothing
                                                    p_dtTable = Nothing
                                                End If
                                            End If
                                        End If

                                        ' Fourth field, same lookup and uniqueness rule,
                                        ' completing the record text.
                                        p_strArrayTemp = p_strSigRow4.Split(ControlChars.Tab)
                                        If p_strArrayTemp IsNot Nothing Then
                                            If p_strArrayTemp.Length = 2 Then
                                                Select Case p_strArrayTemp(0)
                                                    Case "Sequence"
                                                        g_SeqExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("SeqId = " & g_Sequence.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Component"
                                                        g_CompExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("CompNetId = " & g_Component.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Pin"
                                                        g_PinExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("PinId = " & g_Pin.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                    Case "Range"
                                                        g_RangeExternal.GetDataTable(p_dtTable)
                                                        p_drRangeExt = p_dtTable.Select("RangeId = " & g_Range.GetId & " AND ExternalNumber = " & p_intSysNum.ToString)
                                                End Select

                                                If p_drRangeExt IsNot Nothing Then
                                                    If p_drRangeExt.Length = 1 Then
                                                        p_strText = p_strText & ConvertToString(p_drRangeExt(0).Item(p_strArrayTemp(1))) & "  "
                                                    End If
                                                    Array.Clear(p_drRangeExt, 0, p_drRangeExt.Length)
                                                    p_drRangeExt = Nothing
                                                    p_dtTable = Nothing
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The tolerance lookup always uses the range setting table for the current
                        ' range and system number. The record text built above is drawn only here,
                        ' together with the tolerances, so it appears only when exactly one range
                        ' setting row matches.
                        If g_RangeExternal IsNot Nothing Then
                            g_RangeExternal.GetDataTable(p_dtTable)
                            p_strFilter = "RangeId = " & g_Range.GetId & " AND ExternalNumber = " & p_intSysNum.ToString
                            p_drRangeExt = p_dtTable.Select(p_strFilter)
                            If p_drRangeExt IsNot Nothing Then
                                If p_drRangeExt.Length = 1 Then
                                    p_strText = p_strText & "Tol +" & ConvertToString(p_drRangeExt(0).Item("PositiveTolerance"))
                                    p_strText = p_strText & " -" & ConvertToString(p_drRangeExt(0).Item("NegativeTolerance"))

                                    ' Same placement as the record line in tabs 0 and 2: graticule
                                    ' colour, one font height above the bottom line.
                                    p_sbrushText.Color = m_PenGraticule.Color
                                    p_ptfText.X = 0
                                    p_ptfText.Y = p.Height - (p_fontText.Height * 2) - 2
                                    g.DrawString(p_strText, p_fontText, p_sbrushText, p_ptfText)
                                End If
                                ' The match array and table reference are reset whether or not
                                ' exactly one row matched.
                                Array.Clear(p_drRangeExt, 0, p_drRangeExt.Length)
                                p_drRangeExt = Nothing
                                p_dtTable = Nothing
                            End If
                        End If
                    End If

                End If

            Else

                ' Every remaining tab starts here: 1, 3, 4 and 6 to 9. Each returns immediately
                ' when no tracker data is loaded, including tabs 1 and 6 to 9, which otherwise
                ' draw external readings.
                If m_TrackerSigData Is Nothing Then Exit Sub
                ' Both buffers start as 200-element byte arrays. The assignments below replace the
                ' references instead of copying into them.
                Dim p_bytLastSig(199) As Byte
                Dim p_bytCurrentSig(199) As Byte

                ' Tab 3 overlays live tracker data on the stored tracker signature when one
                ' exists, and otherwise draws the live trace alone.
                If TabControl.SelectedIndex = peTabIndex.TabTracker Then

                    If m_StoredTrackerSigData IsNot Nothing Then
                        ' If the option is "Current", the stored signature is drawn first with the
                        ' stored pen and the live data second with the hardware pen, so the live
                        ' trace lies on top. Any other value reverses the order: the live trace
                        ' goes underneath in the hardware pen and the stored one on top in the
                        ' stored pen.
                        If g_OptSignature(1) = "Current" Then
                            p_bytCurrentSig = m_TrackerSigData
                            p_bytLastSig = m_StoredTrackerSigData
                            p_penSignature = m_PenHardwareSig
                            p_PenLastSig = m_PenStoredSig
                        Else
                            p_bytLastSig = m_TrackerSigData
                            p_bytCurrentSig = m_StoredTrackerSigData
                            p_PenLastSig = m_PenHardwareSig
                            p_penSignature = m_PenStoredSig
                        End If
                        ' Both calls pass Nothing as the second argument. Only the order of these
                        ' two lines decides which trace covers the other.
                        DrawSignatureData(p_bytLastSig, Nothing, p_PenLastSig, g)
                        DrawSignatureData(p_bytCurrentSig, Nothing, p_penSignature, g)
                    Else
                        ' With no stored signature only the live trace is drawn. When the
                        ' alternate-channel box is ticked, channel 1 uses the stored pen and any
                        ' other channel the current pen; otherwise the hardware pen is used.
                        If chkTrackerAlt.Checked Then
                            If m_AltChannel = 1 Then
                                p_PenLastSig = m_PenStoredSig
                            Else
                                p_PenLastSig = m_PenCurrentSig
                            End If
                        Else
                            p_PenLastSig = m_PenHardwareSig
                        End If
                        DrawSignatureData(m_TrackerSigData, Nothing, p_PenLastSig, g)
                    End If

                    ' The channel label uses the same colour as its trace. Channel 1 reads
                    ' "Channel A" and any other value "Channel B", drawn on the bottom line at the
                    ' left edge.
                    If chkTrackerAlt.Checked Then
                        If m_AltChannel = 1 Then
                            p_sbrushText.Color = m_PenStoredSig.Color
                            p_strText = "Channel A"
                        Else
                            p_sbrushText.Color = m_PenCurrentSig.Color
                            p_strText = "Channel B"
                        End If
                        p_ptfText.X = 0
                        p_ptfText.Y = p.Height - p_fontText.Height - 2
                        g.DrawString(p_strText, _
                                     p_fontText, p_sbrushText, p_ptfText)
                    End If
                ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner Then
                    ' Tab 4 overlays live tracker data on the saved signature for the relay chosen
                    ' in cboTestRelay; relay "3" reads list entry 2. The list must exist, store
                    ' mode must be off and the relay must not be "0". VB's And evaluates all three
                    ' conditions even when the list is Nothing.
                    If m_lstSignatures IsNot Nothing And Not m_StoreMode And cboTestRelay.Text <> "0" Then

                        Dim p_intLoop As Integer = ConvertToInteger(cboTestRelay.Text) - 1

                        ' Same layering rule as tab 3. The saved list entry is converted to bytes
                        ' and takes the place of the stored tracker signature.
                        If g_OptSignature(1) = "Current" Then

                            p_bytCurrentSig = m_TrackerSigData
                            p_bytLastSig = ConvertToByteArray(m_lstSignatures(p_intLoop))
                            p_penSignature = m_PenHardwareSig
                            p_PenLastSig = m_PenStoredSig
                        Else
                            p_bytLastSig = m_TrackerSigData
                            p_bytCurrentSig = ConvertToByteArray(m_lstSignatures(p_intLoop))
                            p_PenLastSig = m_PenHardwareSig
                            p_penSignature = m_PenStoredSig
                        End If
                        DrawSignatureData(p_bytLastSig, Nothing, p_PenLastSig, g)
                        DrawSignatureData(p_bytCurrentSig, Nothing, p_penSignature, g)
                    Else
                        ' Without an overlay, this draws only the live trace with the same pen
                        ' choice as tab 3, plus the channel label when the alternate-channel box
                        ' is ticked.
                        If chkTrackerAlt.Checked Then
                            If m_AltChannel = 1 Then
                                p_PenLastSig = m_PenStoredSig
                            Else
                                p_PenLastSig = m_PenCurrentSig
                            End If
                        Else
                            p_PenLastSig = m_PenHardwareSig
                        End If
                        DrawSignatureData(m_TrackerSigData, Nothing, p_PenLastSig, g)

                        If chkTrackerAlt.Checked Then
                            If m_AltChannel = 1 Then
                                p_sbrushText.Color = m_PenStoredSig.Color
                                p_strText = "Channel A"
                            Else
                                p_sbrushText.Color = m_PenCurrentSig.Color
                                p_strText = "Channel B"
                            End If
                            p_ptfText.X = 0
                            p_ptfText.Y = p.Height - p_fontText.Height - 2
                            g.DrawString(p_strText, _
                                         p_fontText, p_sbrushText, p_ptfText)
                        End If
                    End If

                ElseIf TabControl.SelectedIndex = peTabIndex.TabScanning Then
                    ' Tab 1 draws the live external reading with the current pen rather than the
                    ' hardware pen used in tab 5.
                    If Not g_Pin Is Nothing Then

                        If drRange Is Nothing Then
                            g_Pin.GetCurrentDataRow(p_drPin)
                        Else
                            'Qualify that the drRange DataRow contains data
                            '   for the PinId column
                            g_Pin.GetDataRow(ConvertToString(drRange("PinId")), p_drPin)
                            ' When a range row is supplied, its RangeId is kept and handed to
                            ' DrawExternalSignatureData.
                            p_drRangeId = ConvertToLong(drRange("RangeId"))
                        End If

                        'Verify that a node record was succesfully extracted from the database
                        If p_drPin IsNot Nothing Then

                            'Determine if Image is defined
                            p_blnCompare = ConvertToBoolean(p_drPin("GetImage"))
                            If p_blnCompare Then
                                'Do not render waveforms when image is defined
                                DrawImage(m_ExternalImage, p, g, Nothing, False, Nothing, Nothing, Nothing)
                            Else

                                ' Same live m_ values as tab 5. Only the pen and the range id
                                ' source differ.
                                DrawExternalSignatureData(m_ExternalReading, m_ExternalReading2, m_ExternalReading3, m_ExternalWaveform, _
                                m_MaxXValue, m_MinXValue, m_MaxYValue, m_MinYValue, m_WaveformValuesX, m_WaveformValuesY, _
                                m_WaveformOverTime, m_ExternalImage, m_PenCurrentSig, g, p, m_Tester, p_drRangeId, _
                                m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units, False)

                                'Retrieve the waveform units for the external tester
                                p_intSysNum = GetSystemNumber(m_Tester)
                                g_External.GetWaveformUnits(p_intSysNum, p_strXLeft, p_strXRight, p_sngAreaLimit1, p_sngAreaLimit2, p_sngYMaxLimit, p_sngYMinLimit)

                                'Display the reading in the lower left corner of the panel
                                p_sbrushText.Color = m_PenCurrentSig.Color
                                ' Here the units after the reading come from the left-axis units
                                ' string filled by GetWaveformUnits, not from
                                ' m_ExternalReadingUnits as in tab 5.
                                p_strText = DoubleToScaledString(m_ExternalReading) & " " & p_strXLeft
                                p_ptfText.X = 0
                                p_ptfText.Y = p.Height - p_fontText.Height - 2
                                g.DrawString(p_strText, _
                                                              p_fontText, p_sbrushText, p_ptfText)

                                'Check for the existence of any of the following:
                                '   Waveform, Reading, or an Image.  It none exist
                                '   then display the primary reading value centered on the
                                '   middle of the signatures.
                                p_intSysNum = GetSystemNumber(m_Tester)
                                ' The centred reading uses the full bottom label, units included,
                                ' sized to one sixth of the client height and clamped to 1 through
                                ' 100.
                                If Not g_External.SupportsWaveforms(p_intSysNum) And _
                                   Not g_External.SupportsWaveformReadings(p_intSysNum) And _
                                   Not g_External.SupportsImages(p_intSysNum) Then

                                    p_intPinTextHeight = ConvertToInteger(p.ClientRectangle.Height / 6)
                                    If p_intPinTextHeight > 100 Then p_intPinTextHeight = 100
                                    If p_intPinTextHeight < 1 Then p_intPinTextHeight = 1
                                    Dim p_fontTextReading As New Font("Arial", p_intPinTextHeight)
                                    Dim p_strXMidValue As SizeF = g.MeasureString(p_strText, p_fontTextReading)
                                    p_ptfText.X = CInt(p.ClientRectangle.Width / 2 - (p_strXMidValue.Width / 2))
                                    p_ptfText.Y = CInt(p.ClientRectangle.Height / 2 - (p_fontText.Height * 2))
                                    g.DrawString(p_strText, _
                                                              p_fontTextReading, p_sbrushText, p_ptfText)
                                    p_fontTextReading.Dispose()
                                End If

                            End If
                        End If
                    End If

                ElseIf TabControl.SelectedIndex = 6 Or TabControl.SelectedIndex = 7 Or _
                       TabControl.SelectedIndex = 8 Or TabControl.SelectedIndex = 9 Then

                    ' Tabs 6 to 9 are told apart by tab name, not by index. Each name maps to its
                    ' own reading text box, hold text box, live waveform and hold waveform. An
                    ' unrecognised name draws empty labels and passes Nothing waveforms.
                    Dim strTest As String = TabControl.SelectedTab.Name

                    Select Case strTest

                        Case "TabExternal1"
                            p_strText = txtExternal1.Text
                            p_strText5 = txtExternal1Hold.Text
                            p_decWaveform = m_External1Waveform
                            p_decHoldWaveform = m_External1HoldWaveform

                        Case "TabExternal2"
                            p_strText = txtExternal2.Text
                            p_strText5 = txtExternal2Hold.Text
                            p_decWaveform = m_External2Waveform
                            p_decHoldWaveform = m_External2HoldWaveform

                        Case "TabExternal3"
                            p_strText = txtExternal3.Text
                            p_strText5 = txtExternal3Hold.Text
                            p_decWaveform = m_External3Waveform
                            p_decHoldWaveform = m_External3HoldWaveform

                        Case "TabExternal4"
                            p_strText = txtExternal4.Text
                            p_strText5 = txtExternal4Hold.Text
                            p_decWaveform = m_External4Waveform
                            p_decHoldWaveform = m_External4HoldWaveform

                        Case Else
                            p_strText = ""
                            p_strText5 = ""
                            p_decWaveform = Nothing
                            p_decHoldWaveform = Nothing

                    End Select

                    ' Pin lookup as in tab 1: the current pin row by default, or the row for
                    ' drRange's PinId together with its RangeId.
                    If drRange Is Nothing Then
                        g_Pin.GetCurrentDataRow(p_drPin)
                    Else
                        'Qualify that the drRange DataRow contains data
                        '   for the PinId column
                        g_Pin.GetDataRow(ConvertToString(drRange("PinId")), p_drPin)
                        p_drRangeId = ConvertToLong(drRange("RangeId"))
                    End If

                    'Verify that a node record was succesfully extracted from the database
                    If p_drPin IsNot Nothing Then

                        'Determine if Image is defined
                        p_blnCompare = ConvertToBoolean(p_drPin("GetImage"))
                        If p_blnCompare Then
                            'Do not render waveforms when image is defined
                            DrawImage(m_ExternalImage, p, g, Nothing, False, Nothing, Nothing, Nothing)
                        Else

                            ' Readings, limits, image and tester are the shared m_ values. Only
                            ' the waveform differs from tab to tab.
                            DrawExternalSignatureData(m_ExternalReading, m_ExternalReading2, m_ExternalReading3, p_decWaveform, _
                            m_MaxXValue, m_MinXValue, m_MaxYValue, m_MinYValue, m_WaveformValuesX, m_WaveformValuesY, _
                            m_WaveformOverTime, m_ExternalImage, m_PenCurrentSig, g, p, m_Tester, p_drRangeId, _
                            m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units, False)

                            'Display the reading in the lower left corner of the panel
                            p_sbrushText.Color = m_PenCurrentSig.Color
                            p_ptfText.X = 0
                            p_ptfText.Y = p.Height - p_fontText.Height - 2
                            ' The bottom label is the text box's content exactly as it stands, not
                            ' a number formatted here.
                            g.DrawString(p_strText, _
                                                          p_fontText, p_sbrushText, p_ptfText)

                            'Display the hold reading beside the reading
                            If p_decHoldWaveform IsNot Nothing Then
                                ' The hold waveform is drawn after the live one with the same pen,
                                ' readings and limits. The two traces share one scale and colour,
                                ' and the hold trace lies on top.
                                DrawExternalSignatureData(m_ExternalReading, m_ExternalReading2, m_ExternalReading3, p_decHoldWaveform, _
                                    m_MaxXValue, m_MinXValue, m_MaxYValue, m_MinYValue, m_WaveformValuesX, m_WaveformValuesY, _
                                    m_WaveformOverTime, m_ExternalImage, m_PenCurrentSig, g, p, m_Tester, p_drRangeId, _
                                    m_ExternalReadingUnits, m_ExternalReading2Units, m_ExternalReading3Units, False)

                                p_sbrushText.Color = m_PenCurrentSig.Color
                                ' The hold text starts at a fixed X of 50 on the bottom line
                                ' instead of a measured offset.
                                p_ptfText.X = 50
                                p_ptfText.Y = p.Height - p_fontText.Height - 2
                                g.DrawString(p_strText5, _
                                                          p_fontText, p_sbrushText, p_ptfText)
                            End If

                        End If   ' Not p_blnCompare
                    End If
                End If

            End If

        Catch ex As Exception

            ' After the exception is reported the sub ends normally, so the paint that called it
            ' carries on with whatever was drawn.
            DisplayException(ex)

        Finally
            If p_imgSig IsNot Nothing Then p_imgSig.Dispose()
            If p_imgCompSig IsNot Nothing Then p_imgCompSig.Dispose()
            If p_memMemoryStream IsNot Nothing Then p_memMemoryStream.Dispose()
            If p_fontText IsNot Nothing Then p_fontText.Dispose()
            If p_sbrushText IsNot Nothing Then p_sbrushText.Dispose()
        End Try

    End Sub


#End Region

#End Region

End Class
