Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

''' <summary>
''' Each report instance owns one DataSet and works in three steps. The TopLevel/ScanType
''' constructor binds the cells to an empty "Signatures" table. GetData then refills that table for
''' a range. DataSourceRowChanged draws one picture for every row as the report prints.
''' </summary>
Public Class ReportSignature

    ''' <summary>
    ''' Joins each signature to its scan on CompScanId = ScanId and turns the Merged, Compare and
    ''' MinMax flags into Yes/No text. It rounds Reading to two places as RR and repeats
    ''' Horizontal/Vertical as SigMaxH/SigMaxV, so each row has room for a second curve.
    ''' </summary>
    Private Const sql As String = "SELECT ComponentScans.SerialNumber, ComponentScans.Operator, ComponentScans.ScanDateTime, ComponentScans.StimulusId, ComponentScans.CompStatus, iif(ComponentScans.Merged, 'Yes', 'No') as [_Merged], iif(ComponentScans.Compare, 'Yes', 'No') as [_Compare], iif(ComponentScans.MinMax, 'Yes', 'No') as [_MinMax], Signatures.HWUsed, Signatures.ScanId, Signatures.SigId, Signatures.Capacitance, Signatures.Resistance, Signatures.Power, Signatures.ForwardBreakdown, Signatures.ReverseBreakdown, ROUND(Signatures.Reading,2) as RR, Signatures.Waveform, Signatures.Horizontal, Signatures.Vertical, Signatures.Horizontal AS [SigMaxH], Signatures.Vertical AS [SigMaxV] FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId "

    ''' <summary>
    ''' Set by InitSignatureReport; GetData uses it to decide how the "Current" scan type is
    ''' filtered.
    ''' </summary>
    Private m_TopLevel As String
    ''' <summary>
    ''' Chooses the extra WHERE clause in GetData; a value matching none of its cases adds no
    ''' filter.
    ''' </summary>
    Private m_ScanType As String
    Private m_PenStoredSig As System.Drawing.Pen
    Private m_PenCurrentSig As System.Drawing.Pen
    Private m_PenGraticule As System.Drawing.Pen
    Private m_SigBackColor As System.Drawing.Color
    Private m_GraticuleWidth As Integer
    Private m_GraticuleHeight As Integer
    Private m_HCenter As Integer
    Private m_VCenter As Integer
    ''' <summary>
    ''' Set by GetData and read for every row: empty or "Tracker" selects the stored-curve drawing,
    ''' any other value the external tester drawing.
    ''' </summary>
    Private m_Tester As String
    ''' <summary>
    ''' Kept as the caller's string. Only its Long conversion is passed to the external drawing
    ''' calls.
    ''' </summary>
    Private m_RangeId As String
    ''' <summary>
    ''' Owned by this report and disposed, table by table, in Dispose.
    ''' </summary>
    Private m_DataSet As DataSet

    ''' <summary>
    ''' Adding the report to the container lets the container dispose it along with its other
    ''' components.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Use this constructor when data will be loaded. GetData cannot work unless
    ''' InitSignatureReport has created m_DataSet.
    ''' </summary>
    Public Sub New(ByVal TopLevel As String, ByVal ScanType As String)
        ' Standard Call for constructor
        InitializeComponent()

        ' Initialize data source and data member
        InitSignatureReport(TopLevel, ScanType)
    End Sub

    ''' <summary>
    ''' The query filters on CompScanId = 0 so the "Signatures" table gets its columns before
    ''' BindData binds cells to them. GetData later clears the table and refills it with the real
    ''' rows.
    ''' </summary>
    Private Sub InitSignatureReport(ByVal TopLevel As String, ByVal ScanType As String)
        Dim sDataMember As String = "Signatures", sSql As String
        Try
            sSql = "SELECT ComponentScans.SerialNumber, ComponentScans.Operator, ComponentScans.ScanDateTime, ComponentScans.StimulusId, ComponentScans.CompStatus, iif(ComponentScans.Merged, 'Yes', 'No') as [_Merged], iif(ComponentScans.Compare, 'Yes', 'No') as [_Compare], iif(ComponentScans.MinMax, 'Yes', 'No') as [_MinMax], Signatures.HWUsed, Signatures.ScanId, Signatures.SigId, Signatures.Capacitance, Signatures.Resistance, Signatures.Power, Signatures.ForwardBreakdown, Signatures.ReverseBreakdown, ROUND(Signatures.Reading,2) as RR, Signatures.Waveform, Signatures.Horizontal, Signatures.Vertical, Signatures.Horizontal AS [SigMaxH], Signatures.Vertical AS [SigMaxV], Signatures.Reading, Signatures.Reading2, Signatures.Reading3, Signatures.Reading1Units, Signatures.Reading2Units, Signatures.Reading3Units, Signatures.WaveformXMax, Signatures.WaveformXMin, Signatures.WaveformYMax, Signatures.WaveformYMin, Signatures.WaveformSizeX, Signatures.WaveformSizeY, Signatures.WaveformOverTime FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId WHERE ComponentScans.CompScanId = 0"
            m_DataSet = New DataSet
            ' The table is created empty under the same name that is passed to GetDataSet and used
            ' as DataMember, so all three refer to one table.
            m_DataSet.Tables.Add(sDataMember)
            g_Signature.GetDataSet(sDataMember, sSql, m_DataSet)
            Me.DataSource = m_DataSet
            Me.DataMember = sDataMember
            BindData()
            m_TopLevel = TopLevel
            m_ScanType = ScanType

        Catch ex As Exception
            ' A failure is shown and swallowed. m_TopLevel and m_ScanType then stay unset, and
            ' GetData adds no scan-type filter.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False in three cases: there is no current scan row, no signature matches, or an
    ''' exception occurs. RangeId is parsed to Long and only that number goes into the SQL, so a
    ''' non-numeric RangeId such as "abc" queries RangeId = 0.
    ''' </summary>
    Public Function GetData(ByVal RangeId As String, ByVal sTester As String) As Boolean
        Dim lRangeId As Long = 0
        Long.TryParse(RangeId, lRangeId)
        Dim sSql As String = "SELECT ComponentScans.SerialNumber, ComponentScans.Operator, ComponentScans.ScanDateTime, ComponentScans.StimulusId, ComponentScans.CompStatus, iif(ComponentScans.Merged, 'Yes', 'No') as [_Merged], iif(ComponentScans.Compare, 'Yes', 'No') as [_Compare], iif(ComponentScans.MinMax, 'Yes', 'No') as [_MinMax], Signatures.HWUsed, Signatures.ScanId, Signatures.SigId, Signatures.Capacitance, Signatures.Resistance, Signatures.Power, Signatures.ForwardBreakdown, Signatures.ReverseBreakdown, ROUND(Signatures.Reading,2) as RR, Signatures.Waveform, Signatures.Horizontal, Signatures.Vertical, Signatures.Horizontal AS [SigMaxH], Signatures.Vertical AS [SigMaxV], Signatures.Reading, Signatures.Reading2, Signatures.Reading3, Signatures.Reading1Units, Signatures.Reading2Units, Signatures.Reading3Units, Signatures.WaveformXMax, Signatures.WaveformXMin, Signatures.WaveformYMax, Signatures.WaveformYMin, Signatures.WaveformSizeX, Signatures.WaveformSizeY, Signatures.WaveformOverTime FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId WHERE Signatures.RangeId = " & lRangeId.ToString
        Dim oDataRow As DataRow = Nothing, ScanDateTime As Date, SequenceScanId As Long
        Dim sTable As String = "Signatures", baH() As Byte = Nothing
        Try
            m_RangeId = RangeId : m_Tester = sTester
            ' The current scan row supplies SequenceScanId for the "Current" case. This runs
            ' before the filter is chosen, so every scan type, even "All", needs a current scan
            ' row.
            g_Scan.GetCurrentDataRow(oDataRow)
            If oDataRow Is Nothing Then Return False
            ScanDateTime = ConvertToDate(oDataRow.Item("ScanDateTime"))
            SequenceScanId = ConvertToLong(oDataRow.Item("SequenceScanId"))
            '*************************************************
            ' We want a query based on the ScanType
            '*************************************************
            Select Case m_ScanType
                ' "All" and any unlisted value keep the range-only query.
                Case "All"
                    ' Leave it alone
                Case "Reference"
                    sSql = sSql & " AND ComponentScans.Compare = True"
                Case "Merged"
                    sSql = sSql & " AND ComponentScans.Merged = True"
                Case "Non Reference/Merged"
                    sSql = sSql & " AND ComponentScans.Merged = False AND ComponentScans.Compare = False"
                ' For a "Sequence" top level with a positive SequenceScanId, this shows every scan
                ' of that sequence. A SequenceScanId of 0 or less, or any other top level, limits
                ' the report to the current scan id.
                Case "Current"
                    If g_Scan IsNot Nothing Then
                        If m_TopLevel = "Sequence" Then
                            If SequenceScanId > 0 Then
                                sSql = sSql & " AND ComponentScans.SequenceScanId = " & SequenceScanId.ToString
                            Else
                                sSql = sSql & " AND ComponentScans.CompScanId = " & g_Scan.GetId
                            End If
                        Else
                            sSql = sSql & " AND ComponentScans.CompScanId = " & g_Scan.GetId
                        End If
                    Else
                        sSql = sSql & " AND ComponentScans.CompScanId = 0"
                    End If
            End Select
            '************************************************************************
            ' Get the signatures for the new DataRowId
            '************************************************************************
            m_DataSet.Tables(sTable).Rows.Clear()
            ' The table was cleared on the line above, so rows from an earlier call do not remain
            ' next to the newly fetched ones.
            g_Signature.GetDataSet(sTable, sSql, m_DataSet)
            If m_DataSet Is Nothing Then Return False

            ' With no matching rows the method stops here, leaving DataSource and DataMember as
            ' they were.
            If m_DataSet.Tables(sTable).Rows.Count <= 0 Then Return False
            ' The loop merges consecutive rows that share a ScanId. The later row's
            ' Horizontal/Vertical curve is moved into the earlier row's SigMaxH/SigMaxV, and the
            ' later row is deleted. For ScanIds 7, 7, 9: row 1's curve goes into row 0's SigMax
            ' columns, row 1 is deleted, and row 2 starts a new scan.
            Dim oldScanId As Long = 0
            Dim iKeepRow As Integer = 0
            For iRow As Integer = 0 To m_DataSet.Tables(sTable).Rows.Count - 1
                ' SigMaxH/SigMaxV arrive as copies of the row's own curve, so they are cleared
                ' first. Otherwise every row would draw its own curve a second time.
                m_DataSet.Tables(sTable).Rows(iRow).Item("SigMaxH") = baH
                m_DataSet.Tables(sTable).Rows(iRow).Item("SigMaxV") = baH
                If ConvertToLong(m_DataSet.Tables(sTable).Rows(iRow).Item("ScanId")) = oldScanId Then
                    m_DataSet.Tables(sTable).Rows(iKeepRow).Item("SigMaxH") = m_DataSet.Tables(sTable).Rows(iRow).Item("Horizontal")
                    m_DataSet.Tables(sTable).Rows(iKeepRow).Item("SigMaxV") = m_DataSet.Tables(sTable).Rows(iRow).Item("Vertical")
                    m_DataSet.Tables(sTable).Rows(iRow).Delete()
                Else
                    iKeepRow = iRow
                    oldScanId = ConvertToLong(m_DataSet.Tables(sTable).Rows(iRow).Item("ScanId"))
                End If
            Next
            ' Assigned again so the report picks up the refilled table before it prints.
            Me.DataSource = m_DataSet
            Me.DataMember = sTable
            oDataRow = Nothing
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The column names given here must match the aliases in the query (for example "RR" and
    ''' "_Merged"). A renamed alias would leave its cell unbound.
    ''' </summary>
    Private Sub BindData()
        ' Binds controls to the appropriate columns
        ' in the report's dataSource at runtime.

        Dim bindScanDateTime As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ScanDateTime")

        ' Bind the cells to Data
        clSerialNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "SerialNumber"))
        clCapacitance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Capacitance"))
        ' These three columns hold the Yes/No text made by iif in the query, not the raw flags.
        clMerged.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Merged"))
        clReference.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Compare"))
        clMinMax.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_MinMax"))
        ' RR is Reading rounded to two decimals by the query.
        clReading.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RR"))
        clStimulus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "StimulusId"))
        clStatus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CompStatus"))
        clOperator.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Operator"))
        clResistance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Resistance"))
        clPower.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Power"))
        clFwdBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ForwardBreakdown"))
        clRvsBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ReverseBreakdown"))
        clScanId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ScanId"))
        clSigId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "SigId"))

        clScanDateTime.DataBindings.Add(bindScanDateTime)
    End Sub

    ''' <summary>
    ''' Runs each time the report moves to a data row and rebuilds the picture from that row's
    ''' columns. Both branches build a new bitmap of the picture control's size, clear it to white,
    ''' draw a graticule and then draw the data.
    ''' </summary>
    Private Sub ReportSignature_DataSourceRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.DataSourceRowEventArgs) Handles Me.DataSourceRowChanged
        Dim baH() As Byte, baV() As Byte, iElement(), dReading As Double, dReading2 As Double, dReading3 As Double
        Try
            If m_Tester = "" Or m_Tester = "Tracker" Then
                ' **************************************
                ' Tracker XrTable
                ' **************************************
                Me.XrTableRow3.Visible = False
                ' The rows an earlier external range hid are shown again.
                Me.XrTableRow2.Visible = True
                Me.XrTableRow14.Visible = True
                Me.XrTableRow6.Visible = True
                baH = Nothing : baV = Nothing
                ' The trace colour comes from g_OptColor(0), converted to an ARGB integer.
                Dim pTrackerPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(0))))
                ' Both curve columns must hold data. If either is missing, baH stays Nothing and
                ' DrawReportSignature draws nothing, so only the graticule appears.
                If GetCurrentColumnValue("Horizontal") IsNot Nothing And GetCurrentColumnValue("Horizontal") IsNot DBNull.Value _
                    And GetCurrentColumnValue("Vertical") IsNot Nothing And GetCurrentColumnValue("Vertical") IsNot DBNull.Value Then
                    baH = ConvertToByteArray(GetCurrentColumnValue("Horizontal"))
                    baV = ConvertToByteArray(GetCurrentColumnValue("Vertical"))
                End If

                Dim m_Bitmap = New System.Drawing.Bitmap(Me.xrPicture.Width, Me.xrPicture.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                If m_Bitmap Is Nothing Then Exit Sub
                Dim g As System.Drawing.Graphics = Nothing
                g = System.Drawing.Graphics.FromImage(m_Bitmap)
                If g Is Nothing Then Exit Sub

                ' The PictureBox only carries the target size into DrawGraticule and is disposed
                ' right after that call.
                Dim pb As New System.Windows.Forms.PictureBox
                If pb Is Nothing Then Exit Sub
                pb.Size = Me.xrPicture.Size

                Try
                    ' A failure while clearing is ignored, so drawing goes on over the uncleared
                    ' bitmap.
                    g.Clear(System.Drawing.Color.White)
                Catch
                End Try

                g_Dorrovel.DrawGraticule(pb, g)
                pb.Dispose()

                DrawReportSignature(baH, baV, pTrackerPen, g)

                ' The second curve is the one GetData moved in from the duplicate row. It is drawn
                ' with the same pen over the first.
                If GetCurrentColumnValue("SigMaxH") IsNot Nothing And GetCurrentColumnValue("SigMaxH") IsNot DBNull.Value _
                    And GetCurrentColumnValue("SigMaxV") IsNot Nothing And GetCurrentColumnValue("SigMaxV") IsNot DBNull.Value Then
                    baH = ConvertToByteArray(GetCurrentColumnValue("SigMaxH"))
                    baV = ConvertToByteArray(GetCurrentColumnValue("SigMaxV"))
                    DrawReportSignature(baH, baV, pTrackerPen, g)
                End If

                ' The bitmap goes to the picture control, and the Graphics object and pen are
                ' disposed.
                xrPicture.Image = m_Bitmap
                g.Dispose()
                pTrackerPen.Dispose()

            Else
                ' **************************************
                ' External Test System XrTable
                ' **************************************
                Me.XrTableRow2.Visible = False
                Me.XrTableRow14.Visible = False
                Me.XrTableRow6.Visible = False
                ' The reading row that an earlier Tracker range hid is shown again.
                Me.XrTableRow3.Visible = True
                Dim iTester As Integer
                ' Turns the tester name into a 1-based index among the four external system names;
                ' for example, a match with g_ExternalSystemNames(2) gives 3. An empty configured
                ' name never produces an index, and an unmatched name gives 0, so nothing is
                ' drawn.
                Select Case m_Tester
                    Case g_ExternalSystemNames(0)
                        If g_ExternalSystemNames(0) <> "" Then iTester = 1
                    Case g_ExternalSystemNames(1)
                        If g_ExternalSystemNames(1) <> "" Then iTester = 2
                    Case g_ExternalSystemNames(2)
                        If g_ExternalSystemNames(2) <> "" Then iTester = 3
                    Case g_ExternalSystemNames(3)
                        If g_ExternalSystemNames(3) <> "" Then iTester = 4
                    Case Else
                        iTester = 0
                End Select

                If iTester > 0 Then
                    Dim m_Bitmap = New System.Drawing.Bitmap(Me.xrPicture.Width, Me.xrPicture.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    If m_Bitmap Is Nothing Then Exit Sub
                    Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(m_Bitmap)
                    If g Is Nothing Then Exit Sub

                    Dim pb As New System.Windows.Forms.PictureBox
                    Dim pRslt1Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(0))))
                    If pb Is Nothing Then Exit Sub
                    pb.Size = Me.xrPicture.Size

                    Try
                        g.Clear(System.Drawing.Color.White)
                    Catch
                    End Try

                    ' The graticule depends on the tester index and on the numeric range id.
                    g_Dorrovel.DrawExternalGraticule(pb, g, Nothing, Nothing, Nothing, Nothing, iTester, ConvertToLong(m_RangeId))
                    pb.Dispose()

                    dReading = ConvertToDouble(GetCurrentColumnValue("Reading"))
                    dReading2 = ConvertToDouble(GetCurrentColumnValue("Reading2"))
                    dReading3 = ConvertToDouble(GetCurrentColumnValue("Reading3"))

                    Dim reading1Units As String = ConvertToString(GetCurrentColumnValue("Reading1Units"))
                    Dim reading2Units As String = ConvertToString(GetCurrentColumnValue("Reading2Units"))
                    Dim reading3Units As String = ConvertToString(GetCurrentColumnValue("Reading3Units"))

                    ' The waveform is drawn only when the blob is present; otherwise
                    ' xrPicture.Image is not set for this row.
                    If Not GetCurrentColumnValue("Waveform") Is DBNull.Value And Not GetCurrentColumnValue("Waveform") Is Nothing Then
                        Dim byteRslt1 As Byte() = ConvertToByteArray(GetCurrentColumnValue("Waveform"))
                        ' iElement is a Double array, so each element takes 8 bytes. An 800-byte
                        ' blob gives ReDim iElement(99), which is 100 elements, all filled by
                        ' BlockCopy.
                        ReDim iElement((System.Buffer.ByteLength(byteRslt1) + 7) \ 8 - 1)
                        System.Buffer.BlockCopy(byteRslt1, 0, iElement, 0, System.Buffer.ByteLength(byteRslt1))
                        ' The axis limits, the sizes and the over-time flag are all read from the
                        ' current row, together with the three readings and their units.
                        g_Dorrovel.DrawExternalSignatureData(dReading, dReading2, dReading3, iElement, ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMax")),
                        ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMin")), ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMax")), ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMin")),
                        ConvertToInteger(Me.GetCurrentColumnValue("WaveformSizeX")), ConvertToInteger(Me.GetCurrentColumnValue("WaveformSizeY")), ConvertToBoolean(Me.GetCurrentColumnValue("WaveformOverTime")),
                        m_Bitmap, pRslt1Pen, g, pb, m_Tester, ConvertToLong(m_RangeId), reading1Units, reading2Units, reading3Units, False)

                        xrPicture.Image = m_Bitmap
                    Else
                        m_Bitmap.Dispose()
                    End If

                    g.Dispose()
                    pRslt1Pen.Dispose()
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing if either array is missing, so a row without a stored curve still shows its
    ''' graticule.
    ''' </summary>
    Private Sub DrawReportSignature(ByVal baH() As Byte, ByVal baV() As Byte, ByVal pPen As System.Drawing.Pen, ByVal g As System.Drawing.Graphics)

        If baH Is Nothing Or baV Is Nothing Then Exit Sub

        g_Dorrovel.DrawSignatureData(baH, baV, pPen, g)

    End Sub
End Class
