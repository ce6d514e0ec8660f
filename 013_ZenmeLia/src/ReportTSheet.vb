Partial Public Class ReportTSheet
    ''' <summary>
    ''' Fills a printable troubleshooting sheet for one scan from the scan, board and sequence data.
    ''' The five-argument constructor hands the problem, solution and three ids to InitBoardReport,
    ''' which stores the ids in fields before anything else runs, because GetScanInfo and the
    ''' GetTotal functions read those fields rather than taking parameters. GetScanInfo must succeed
    ''' first. Only then are the problem table, the board table (GetBoardInfo, from g_Board's
    ''' current row) and the sequence table (GetSequenceInfo) filled. Every step catches its own
    ''' exceptions and passes them to DisplayException, so a failure leaves later cells blank
    ''' instead of stopping the report.
    ''' </summary>
    Private m_SequenceId As Long
    Private m_ScanId As Long
    Private m_SeqScanId As Long
    Private m_DateTime As DateTime
    Private m_SerialNumber As String
    Private m_Operator As String
    Private m_Results As String

#Region "Construtor/Destructors"
    ''' <summary>
    ''' Adds the report to the given container after the normal setup, so the report is disposed
    ''' when the container is disposed.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()

        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The ids arrive here as ScanId, SequenceId, SeqScanId but are passed on as SequenceId,
    ''' ScanId, SeqScanId to match InitBoardReport's parameter order, so callers must follow this
    ''' constructor's order. InitializeComponent has to run first, because InitBoardReport writes
    ''' into the cells it creates.
    ''' </summary>
    Public Sub New(ByVal sProblem As String, ByVal sSolution As String, ByVal ScanId As Long, ByVal SequenceId As Long, ByVal SeqScanId As Long)
        MyBase.New()
        InitializeComponent()
        InitBoardReport(sProblem, sSolution, SequenceId, ScanId, SeqScanId)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private components As System.ComponentModel.IContainer

#Region "Report Initialization"
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand


    Friend WithEvents lblRptTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents tblBoard As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clNameLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRevision As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Cell0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clGoldDisk As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clManufacturer As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBottomName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSystem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowUnitOfMeasure As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents lblRptDateTime As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tblProblem As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clProblem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSolution As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblSequence As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZHomeComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStopOnFailedComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopSide As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentSequence As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComparePriority As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clShowInstructions As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTotalScanned As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTotalComponentNets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTotalFailed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTotalRemoved As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTotalPassed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clResults As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOperator As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSerialNumber As DevExpress.XtraReports.UI.XRTableCell


#End Region

    ''' <summary>
    ''' The ids are copied into fields before any query, since GetScanInfo and the GetTotal
    ''' functions read them from there. If GetScanInfo returns False (it only does so when its query
    ''' throws), none of the board, sequence or problem cells are filled, and the serial-number cell
    ''' carries the error text instead.
    ''' </summary>
    Private Sub InitBoardReport(ByVal sProblem As String, ByVal sSolution As String, ByVal SequenceId As Long, ByVal ScanId As Long, ByVal SeqScanId As Long)
        Try
            m_SequenceId = SequenceId
            m_ScanId = ScanId
            m_SeqScanId = SeqScanId

            If GetScanInfo(m_DateTime, m_SerialNumber, m_Operator, m_Results) Then
                clSerialNumber.Text = m_SerialNumber
                clOperator.Text = m_Operator
                clResults.Text = m_Results
                clProblem.Text = sProblem
                clSolution.Text = sSolution
                ' Joins the long date and long time of the scan with one space, both in the
                ' current culture's format. The report date label below shows the time the sheet
                ' was built, not the scan time.
                clScanDateTime.Text = m_DateTime.ToLongDateString + " " + m_DateTime.ToLongTimeString
                lblRptDateTime.Text = ConvertToString(Now)

                ' Board details come first and sequence details last. A failure in either is
                ' caught inside that method, so the other still runs.
                GetBoardInfo()
                GetSequenceInfo(SequenceId)
            Else
                clSerialNumber.Text = "Troublesheet Creation Error"
            End If



        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads whatever row g_Board currently points at, so the sheet shows the board the caller has
    ''' selected. Each column goes through ConvertToString before it reaches its cell. The Test
    ''' Routine cell shows the GoldDisk column, and the System cell shows BoardSystem.
    ''' </summary>
    Private Sub GetBoardInfo()
        Dim dr As DataRow = Nothing
        Try
            g_Board.GetCurrentDataRow(dr)
            clName.Text = ConvertToString(dr("Name"))
            clRevision.Text = ConvertToString(dr("Revision"))
            clUnit.Text = ConvertToString(dr("Unit"))
            clTopName.Text = ConvertToString(dr("TopName"))
            clBottomName.Text = ConvertToString(dr("BottomName"))
            clGoldDisk.Text = ConvertToString(dr("GoldDisk"))
            clManufacturer.Text = ConvertToString(dr("Manufacturer"))
            clSystem.Text = ConvertToString(dr("BoardSystem"))
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the sequence row in one of two ways. A nonzero SequenceId queries Sequences for that
    ''' SeqId and takes the first row. Zero falls back to g_Sequence's current row, but only when
    ''' its row count is positive. With no sequence at all, the sequence table is disposed and
    ''' nothing else is filled.
    ''' </summary>
    Private Sub GetSequenceInfo(ByVal SequenceId As Long)

        Dim dr As DataRow = Nothing
        Dim dt As DataTable
        Dim lSeqCount As Long
        Dim sSQL As String

        Try
            dt = New DataTable

            If SequenceId <> 0 Then
                sSQL = "SELECT * FROM Sequences WHERE SeqId = " + ConvertToString(SequenceId)
                g_Sequence.ExecuteQuery(sSQL, dt)

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    dr = dt.Rows(0)
                Else
                    tblSequence.Dispose()
                    Exit Sub
                End If
            Else
                If g_Sequence IsNot Nothing Then
                    g_Sequence.GetRowCount(lSeqCount)
                End If
                If g_Sequence IsNot Nothing AndAlso lSeqCount > 0 Then
                    g_Sequence.GetCurrentDataRow(dr)
                Else
                    tblSequence.Dispose()
                    Exit Sub
                End If
            End If

            clSequenceName.Text = ConvertToString(dr("Name"))
            clSequenceId.Text = ConvertToString(dr("SeqId"))
            clOrderNumber.Text = ConvertToString(dr("OrderNumber"))
            ' Only an exact "Components" type shows True. Any other type, including an empty one,
            ' shows False. The Side check below follows the same rule, with "Top".
            If ConvertToString(dr("Type")) = "Components" Then
                clComponentSequence.Text = True.ToString
            Else
                clComponentSequence.Text = False.ToString
            End If

            If ConvertToString(dr("Side")) = "Top" Then
                clTopSide.Text = True.ToString
            Else
                clTopSide.Text = False.ToString
            End If

            clZHomeComp.Text = ConvertToString(dr("ZHomeComp"))
            clComparePriority.Text = ConvertToString(dr("ComparePriority"))
            clStopOnFailedComp.Text = ConvertToString(dr("StopOnFailedComp"))
            clShowInstructions.Text = ConvertToString(dr("ShowInstructions"))
            ' The totals form a chain. A component/net count of "0" stops before any scan totals,
            ' and a scanned count of "0" stops before the passed, failed and removed totals, so
            ' those cells stay blank rather than showing zeros.
            clTotalComponentNets.Text = ConvertToString(GetTotalComponentNets)

            If clTotalComponentNets.Text = "0" Then
                dt.Dispose()
                Exit Sub
            End If

            clTotalScanned.Text = ConvertToString(GetTotalScanned)

            If clTotalScanned.Text = "0" Then
                dt.Dispose()
                Exit Sub
            End If

            clTotalPassed.Text = ConvertToString(GetTotalPassed)
            ' Failed is not queried but derived: scanned minus passed. For example, 12 scanned and
            ' 9 passed shows "3". When there is no SeqScanId, scanned is fixed at 1, so a single
            ' passed scan shows 0 failed.
            clTotalFailed.Text = ConvertToString(ConvertToInteger(clTotalScanned.Text) - ConvertToInteger(clTotalPassed.Text))
            clTotalRemoved.Text = ConvertToString(GetTotalRemoved)

            dr = Nothing

            dt.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A nonzero m_SequenceId counts that sequence's rows in Components. Otherwise the count comes
    ''' from g_Component's loaded rows, provided GetRowCount reports success, and in every other
    ''' case the result is 0. An exception also yields 0, because the function ends without a
    ''' Return, and that makes GetSequenceInfo stop before the scan totals.
    ''' </summary>
    Private Function GetTotalComponentNets() As Integer
        Dim lTotal As Double
        Dim sSql As String
        Dim lRowCount As Long

        Try
            If m_SequenceId <> 0 Then
                sSql = "SELECT COUNT(*) FROM Components WHERE SeqId = " + ConvertToString(m_SequenceId)
                g_Component.GetScalar(sSql, lTotal)
                Return CInt(lTotal)
            ElseIf g_Component IsNot Nothing AndAlso g_Component.GetRowCount(lRowCount) Then
                Return CInt(lRowCount)
            Else
                Return 0
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' With a SeqScanId, counts every ComponentScans row in that sequence scan. Without one, the
    ''' sheet covers a single scan, so the total is fixed at 1. When g_Scan is Nothing or the query
    ''' throws, the result is 0.
    ''' </summary>
    Private Function GetTotalScanned() As Integer
        Dim lTotal As Double = 0
        Dim sSql As String

        Try
            If g_Scan IsNot Nothing Then
                If m_SeqScanId > 0 Then
                    sSql = "SELECT COUNT(*) FROM ComponentScans WHERE SequenceScanId = " & m_SeqScanId
                    g_Scan.GetScalar(sSql, lTotal)
                Else
                    lTotal = 1
                End If

            End If
            Return CInt(lTotal)

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Counts rows whose Passed is True. With a SeqScanId the count covers the whole sequence scan;
    ''' otherwise it covers just the one scan row, so the result is then 0 or 1. GetTotalRemoved
    ''' below follows the same pattern for Removed.
    ''' </summary>
    Private Function GetTotalPassed() As Integer
        Dim lTotal As Double = 0
        Dim sSql As String

        Try
            If g_Scan IsNot Nothing Then
                If m_SeqScanId > 0 Then
                    sSql = "SELECT COUNT(*) FROM ComponentScans WHERE Passed = True AND SequenceScanId = " & m_SeqScanId
                    g_Scan.GetScalar(sSql, lTotal)
                Else
                    sSql = "SELECT COUNT(*) FROM ComponentScans WHERE Passed = True AND CompScanId = " & m_ScanId
                    g_Scan.GetScalar(sSql, lTotal)
                End If
            End If

            Return CInt(lTotal)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    Private Function GetTotalRemoved() As Integer
        Dim lTotal As Double
        Dim sSql As String

        Try
            If g_Scan IsNot Nothing Then
                If m_SeqScanId > 0 Then
                    sSql = "SELECT COUNT(*) FROM ComponentScans WHERE Removed = True AND SequenceScanId = " & m_SeqScanId
                    g_Scan.GetScalar(sSql, lTotal)
                Else
                    sSql = "SELECT COUNT(*) FROM ComponentScans WHERE Removed = True AND CompScanId = " & m_ScanId
                    g_Scan.GetScalar(sSql, lTotal)
                End If

            End If
            Return CInt(lTotal)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever no exception occurs, even if no ComponentScans row matches m_ScanId;
    ''' in that case the by-ref outputs keep the values they came in with. An exception skips the
    ''' Return, so the function yields False, which InitBoardReport treats as a creation error.
    ''' </summary>
    Private Function GetScanInfo(ByRef ScanDateTime As DateTime, ByRef sSerialNumber As String, ByRef sOperator As String, ByRef sScanResults As String) As Boolean

        Dim dr As DataRow
        Dim dt As DataTable
        Dim sSql As String

        Try
            sSql = "SELECT * FROM ComponentScans WHERE CompScanId = " & m_ScanId
            dt = New DataTable
            g_Scan.ExecuteQuery(sSql, dt)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' Date, serial number and operator come from the single row for this scan. The
                ' result, by contrast, is judged over every row that shares its SequenceScanId,
                ' or over this scan alone when there is no SequenceScanId.
                dr = dt.Rows(0)
                If dr IsNot Nothing Then
                    ScanDateTime = ConvertToDate(dr("ScanDateTime"))
                    sSerialNumber = ConvertToString(dr("SerialNumber"))
                    sOperator = ConvertToString(dr("Operator"))
                End If
                dt.Dispose()

                ' Without a SequenceScanId, sSql still holds the query for this scan alone.
                If m_SeqScanId > 0 Then sSql = "SELECT * FROM  ComponentScans WHERE SequenceScanId = " + m_SeqScanId.ToString
                dt = New DataTable
                g_Scan.ExecuteQuery(sSql, dt)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim bTestFailed As Boolean = False
                    ' One row with Passed false is enough to mark the whole sequence scan failed,
                    ' so the loop stops at the first one. The result text is g_OptGeneral(1) for a
                    ' failure and g_OptGeneral(2) otherwise. When no row matches the
                    ' SequenceScanId, sScanResults is left unchanged.
                    For Each dr In dt.Rows
                        If Not ConvertToBoolean(dr("Passed")) Then
                            bTestFailed = True
                            Exit For
                        End If
                    Next
                    If Not bTestFailed Then
                        sScanResults = g_OptGeneral(2)
                    Else
                        sScanResults = g_OptGeneral(1)
                    End If
                End If
                dt.Dispose()
            End If


            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

End Class
