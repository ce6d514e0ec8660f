Partial Public Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Object for the drawing pen of signatures...

    ''' <summary>
    ''' Builds the report's data set once, binds every cell to it and creates the two signature
    ''' pens. It must run before GetDataset, which refills the same table that the bindings made
    ''' here point at. The query matches the one in GetDataset but filters on scan id 0, so the
    ''' table gets the joined column layout and normally no rows.
    ''' </summary>
    Private Sub InitRangeReport()

        Dim SelectStr As String
        ' The table name is shared with GetDataset and BindData. The same name is used for the
        ' table, the data member and the fill.
        Dim TableName As String = "Signatures"

        Try

            'Get the select string toget all of the neccesary signatures.  We need to see if we have a reference
            'signature or not, so use a left outer join
            SelectStr = "SELECT *, Signatures.Reading AS RR, RefSig.Reading AS RRR, RefSig2.Reading AS RRR2, Signatures.Area AS RA, " & _
                                    "Signatures.Deviation AS RD " & _
                    "FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId INNER JOIN Ranges ON " & _
                                                                                  "Ranges.RangeId = Signatures.RangeId LEFT OUTER JOIN Signatures RefSig ON " & _
                                                                                  "Signatures.CompareMinSigId = RefSig.SigId LEFT OUTER JOIN Signatures RefSig2 ON " & _
                                                                                  "Signatures.CompareMaxSigId = RefSig2.SigId LEFT OUTER JOIN ComponentScans RefScan ON " & _
                                                                                  "RefScan.CompScanId = RefSig.ScanId LEFT OUTER JOIN ComponentScans RefScan2 ON " & _
                                                                                  "RefScan2.CompScanId = RefSig2.ScanId WHERE ComponentScans.CompScanId = 0"

            ' The data set is created only here. GetDataset clears and reloads its table in place,
            ' so the bindings made below stay attached.
            m_DataSet = New DataSet()
            m_DataSet.Tables.Add(TableName)
            'Get the data from the DB.  We need to set the sort member before refreshing
            g_Signature.GetDataSet(TableName, SelectStr, m_DataSet)

            ' DataSource has to be set before BindData, because each binding takes Me.DataSource
            ' at the moment it is created.
            Me.DataSource = m_DataSet
            Me.DataMember = TableName

            'Bind all of the control to the appropriate fields
            BindData()

            'let's create a new current and stored signature for testing
            m_PenStoredSig = New Pen(Color.FromArgb(ConvertToInteger(g_OptColor(0))))
            ' Index 0 of g_OptColor colours the stored signature and index 1 the current one. Each
            ' entry is converted to an integer and read as an ARGB value.
            m_PenCurrentSig = New Pen(Color.FromArgb(ConvertToInteger(g_OptColor(1))))

            'Set this ot zero so we don't have ovewritting of another's...  'Print only reference's...
            m_NumberOfSigs = 0

        Catch ex As Exception

            ' Errors are shown to the user rather than rethrown. If the failure comes before
            ' BindData, the cells stay unbound and the report prints empty.
            DisplayException(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Reloads the report's rows for one pin of one component scan. It relies on InitRangeReport
    ''' having created m_DataSet; without it, the Rows.Clear call throws and the error is only
    ''' displayed.
    ''' </summary>
    Public Sub GetDataset(ByVal PinId As Long, ByVal ScanId As Long)

        Dim SelectStr As String
        Dim TableName As String = "Signatures"
        Dim i As Integer

        'Get the select string toget all of the neccesary signatures.  We need to see if we have a reference
        'signature or not, so use a left outer join
        Try

            ' The inner joins drop any signature that has no Ranges row. The left joins keep
            ' signatures that have no reference signature, so their reference columns come back
            ' null and print empty. RR, RRR, RRR2, RA and RD give fixed names to columns that also
            ' appear in the reference signature tables.
            SelectStr = "SELECT *, Signatures.Reading AS RR, RefSig.Reading AS RRR, RefSig2.Reading AS RRR2, Signatures.Area AS RA, " & _
                                    "Signatures.Deviation AS RD " & _
                     "FROM ComponentScans INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId INNER JOIN Ranges ON " & _
                                                                                  "Ranges.RangeId = Signatures.RangeId LEFT OUTER JOIN Signatures RefSig ON " & _
                                                                                  "Signatures.CompareMinSigId = RefSig.SigId LEFT OUTER JOIN Signatures RefSig2 ON " & _
                                                                                  "Signatures.CompareMaxSigId = RefSig2.SigId LEFT OUTER JOIN ComponentScans RefScan ON " & _
                                                                                  "RefScan.CompScanId = RefSig.ScanId LEFT OUTER JOIN ComponentScans RefScan2 ON " & _
                                                                                  "RefScan2.CompScanId = RefSig2.ScanId WHERE "

            ' The pin is filtered through Ranges, so only signatures taken on that pin's ranges
            ' are returned. For example, PinId 7 and ScanId 42 add "ComponentScans.CompScanId = 42
            ' AND Ranges.PinId = 7".
            SelectStr &= "ComponentScans.CompScanId = " & ConvertToString(ScanId) & " AND Ranges.PinId = " & ConvertToString(PinId)

            SelectStr &= " AND ComponentScans.CompScanId = Signatures.ScanId "

            ' Rows with the largest area come first, then those with the largest deviation. Rows
            ' that tie on both are listed by range number: areas 5 and 3 print in that order, and
            ' two rows with area 5 and deviation 2 print by RangeNumber.
            SelectStr &= "ORDER BY Signatures.Area DESC, Signatures.Deviation DESC, Ranges.RangeNumber"

            ' The old rows are cleared first so the fill does not append this pin's signatures
            ' onto the previous pin's rows.
            m_DataSet.Tables(TableName).Rows.Clear()

            'Get the data from the DB.  We need to set the sort member before refreshing
            g_Signature.GetDataSet(TableName, SelectStr, m_DataSet)

            For i = 0 To m_DataSet.Tables(TableName).Rows.Count - 1

                ScanId = ConvertToLong(m_DataSet.Tables(TableName).Rows(i).Item("ScanId"))

            Next

            ' The report is pointed again at the same refilled table and member.
            Me.DataSource = m_DataSet

            Me.DataMember = TableName

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' bind the data to the forms
    Private Sub BindData()

        'binds the test pannel
        clRangeNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RangeNumber"))
        ' Every binding names a column of the Signatures table in m_DataSet. A name that the query
        ' does not produce leaves that cell empty.
        clRangeId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RangeId"))
        clVoltage.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Voltage"))
        ' The suffixed names expect repeated columns from SELECT * to be numbered in join order.
        ' Resistance appears in Signatures, Ranges and RefSig, giving Resistance, Resistance_1 and
        ' Resistance_2, so the range setting here is Resistance_1.
        clResistance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Resistance_1"))
        clFrequency.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Frequency"))
        clTolerance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Tolerance"))
        clComPin1.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CommonPin1"))
        clComPin2.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CommonPin2"))
        clProbComPin1.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ProberCommon1"))
        clProbComPin2.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ProberCommon2"))
        clCapacitance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Capacitance"))
        ' The unsuffixed Resistance is the measured signature's own value, which comes from the
        ' Signatures table first in the join.
        clSigResistance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Resistance"))
        clPower.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Power"))
        clFwdBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ForwardBreakdown"))
        clRevBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ReverseBreakdown"))

        ' Area and deviation are read through the RA and RD aliases, so they always come from the
        ' measured signature and not from a reference signature.
        clArea.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RA"))
        clDeviation.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RD"))

        ' The _1 columns come from RefSig, the signature joined on CompareMinSigId. Capacitance
        ' occurs only in Signatures before it, so RefSig's copy is Capacitance_1.
        clRefCapacitance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Capacitance_1"))
        ' Resistance_2 is RefSig's copy, because Ranges already took Resistance_1.
        clRefResistance.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Resistance_2"))
        clRefPower.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Power_1"))
        clRefFwdBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ForwardBreakdown_1"))
        clRefRevBrkDwn.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ReverseBreakdown_1"))

        ' SerialNumber_1 and ScanDateTime_1 come from RefScan, the scan of the reference
        ' signature, since ComponentScans supplies the unsuffixed names.
        clRefSerialNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "SerialNumber_1"))
        clRefScanDatetime.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ScanDateTime_1"))

        clTester.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Tester"))
        clDelay.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Delay"))
        ' RR is the measured signature's reading and RRR is the reading of the CompareMinSigId
        ' reference. RRR2 is selected but bound to no cell here.
        clReading.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RR"))
        clRefReading.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RRR"))
        clStimulus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "StimulusId"))
        clStatus.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CompStatus"))

    End Sub


End Class
