''' <summary>
''' Holds one table named Pins built from the sql query below; in the full form every section is
''' bound, otherwise the component, shorts and probe-position table is removed and the ranges
''' subreport is moved up to fill its space.
''' </summary>
Public Class ReportPin

    ''' <summary>
    ''' The iif calls turn the three flags into Yes or No text, and the aliases Auto_Range, Scan_Pin
    ''' and Unique_Pin are the column names BindData binds to, so renaming a column here means
    ''' changing its binding too.
    ''' </summary>
    Const sql As String = "SELECT PinId, CompNetId, NetName, PinNumber, Name, DutyCycle, iif(AutoRange, 'Yes', 'No') as [Auto_Range], " & _
                " iif(ScanPin, 'Yes', 'No') as [Scan_Pin], " & _
                " iif(UniquePin, 'Yes', 'No') as [Unique_Pin], PulseType, Pulse, PulseLevel, Channel, OrderNumber, RelayNumber, Z1X, Z1Y, Z1Z, Z2X, Z2Y, Z2Z, ShortsLong, CorrectionSteps, Z1Signal FROM Pins"
    ''' <summary>
    ''' Read by BindData to decide whether the tblFull cells get bindings or tblFull is removed; it
    ''' must be set before BindData runs.
    ''' </summary>
    Dim m_FullRpt As Boolean
    ''' <summary>
    ''' Chooses the filter in GetDataSet: True selects the single pin from g_Pin.GetId, False
    ''' selects every pin with the given CompNetId.
    ''' </summary>
    Dim m_TopLevel As Boolean
    Friend WithEvents clNetName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Dim m_RptName As String
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTestProbeX As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Created in InitPinReport and reused by each GetDataSet call; Dispose clears and disposes its
    ''' tables.
    ''' </summary>
    Dim m_DataSet As DataSet
    ''' <summary>
    ''' This and m_CompId are saved by GetDataSet so that the subreport's BeforePrint handler can
    ''' pass them on to the ranges report.
    ''' </summary>
    Dim m_SeqId As String
    Dim m_CompId As String


    ''' <summary>
    ''' Adds the report to the given container after the parameterless constructor has built the
    ''' controls.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' InitializeComponent has to run before InitPinReport, because BindData adds bindings to cells
    ''' that InitializeComponent creates.
    ''' </summary>
    Public Sub New(ByVal FullRpt As Boolean, Optional ByVal TopLevel As Boolean = False, Optional ByVal RptName As String = Nothing)
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        ' Setup the report
        InitPinReport(FullRpt, TopLevel, RptName)
    End Sub

    ''' <summary>
    ''' Order matters: the table and DataSource have to exist, and the flags have to be stored,
    ''' before BindData builds bindings against DataSource and reads m_FullRpt.
    ''' </summary>
    Private Sub InitPinReport(ByVal FullRpt As Boolean, ByVal TopLevel As Boolean, ByVal Rptname As String)
        Dim dt As String
        dt = "Pins"  ' Set the table name
        Try
            m_DataSet = New DataSet          ' Create a dataset
            m_DataSet.Tables.Add(dt)                ' Add a new table
            ' The filtered query gives the Pins table the selected columns, so the column names
            ' used by the bindings exist before any real data is loaded.
            g_Pin.GetDataSet(dt, sql & " WHERE PinId = 0 ORDER BY PinNumber", m_DataSet)  ' Get the table structure

            Me.DataSource = m_DataSet
            Me.DataMember = dt
            m_FullRpt = FullRpt
            m_TopLevel = TopLevel
            m_RptName = Rptname
            BindData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the Pins table for a print run and returns True only when at least one row came
    ''' back; it returns False when no rows match or when an exception is reported.
    ''' </summary>
    Public Function GetDataSet(ByVal SeqId As String, ByVal CompNetId As Integer) As Boolean
        Dim dt As String
        Dim sSql As String

        GetDataSet = False

        dt = "Pins"  ' Set the table name
        Try
            ' Setup the select statement
            m_SeqId = SeqId
            m_CompId = CompNetId.ToString
            m_DataSet.Tables(dt).Rows.Clear()
            ' With TopLevel the CompNetId argument plays no part in the filter, but it is still
            ' stored in m_CompId for the subreport.
            If m_TopLevel Then
                sSql = sql & " WHERE PinId = " & g_Pin.GetId & " ORDER BY PinNumber"
            Else
                sSql = sql & " WHERE CompNetId = " & ConvertToString(CompNetId) & " ORDER BY PinNumber"
            End If

            ' Get the table contents
            m_DataSet.Tables(dt).Rows.Clear()
            ' Rows are cleared first so that repeated calls replace the earlier pins rather than
            ' adding to them.
            g_Pin.GetDataSet(dt, sSql, m_DataSet)
            ' Make sure there are record to print
            If m_DataSet.Tables(dt).Rows.Count <= 0 Then Exit Function

            ' The same DataSet and table name are assigned again, so the bindings made in BindData
            ' stay valid.
            Me.DataSource = m_DataSet
            Me.DataMember = dt
            GetDataSet = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs before the subreport is printed for each detail row, so the current row's PinId picks
    ''' the ranges that are shown for that pin.
    ''' </summary>
    Private Sub Subreport1_BeforePrint1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Dim rpt As ReportRange
        Try
            ' CType returns Nothing when ReportSource is Nothing, which skips the call; a source
            ' of any other type throws, and the Catch reports that.
            rpt = CType(Subreport1.ReportSource, ReportRange)
            If Not rpt Is Nothing Then
                ' The subreport is shown only when the ranges report's GetDataSet returns True for
                ' this sequence, component and pin.
                Subreport1.Visible = rpt.GetDataSet(m_SeqId, m_CompId, ConvertToString(GetCurrentColumnValue("PinId")))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each value cell's Text to a column of the sql query; every field name here has to
    ''' match a name or alias in that SELECT.
    ''' </summary>
    Private Sub BindData()
        Dim h As Integer
        Dim b1 As DevExpress.XtraReports.UI.XRBinding
        Dim b2 As DevExpress.XtraReports.UI.XRBinding
        Dim b3 As DevExpress.XtraReports.UI.XRBinding
        Dim b4 As DevExpress.XtraReports.UI.XRBinding
        Dim b5 As DevExpress.XtraReports.UI.XRBinding
        Dim b6 As DevExpress.XtraReports.UI.XRBinding
        Dim b7 As DevExpress.XtraReports.UI.XRBinding
        Dim b8 As DevExpress.XtraReports.UI.XRBinding
        Dim b9 As DevExpress.XtraReports.UI.XRBinding
        Dim b10 As DevExpress.XtraReports.UI.XRBinding
        Dim b11 As DevExpress.XtraReports.UI.XRBinding
        Dim b12 As DevExpress.XtraReports.UI.XRBinding
        Dim b13 As DevExpress.XtraReports.UI.XRBinding
        Dim b14 As DevExpress.XtraReports.UI.XRBinding
        Dim b15 As DevExpress.XtraReports.UI.XRBinding

        Try
            ' The starting detail height, reduced below when tblFull is removed.
            h = Me.Detail.Height

            b1 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Name")
            b2 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PinId")
            b3 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "OrderNumber")
            b4 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "NetName")
            b5 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Auto_Range")
            b6 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Channel")
            b7 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CorrectionSteps")
            b8 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Scan_Pin")
            b9 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Unique_Pin")
            b10 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Pulse")
            b11 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PulseType")
            b12 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "DutyCycle")
            b13 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PulseLevel")
            b14 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PinNumber")
            b15 = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z1Signal")

            clPinName.DataBindings.Add(b1)
            clPinId.DataBindings.Add((b2))
            clOrderNumber.DataBindings.Add((b3))
            clNetName.DataBindings.Add((b4))
            clZ1Signal.DataBindings.Add((b15))
            clAutoRange.DataBindings.Add((b5))
            clChannel.DataBindings.Add((b6))
            clCorrectionSteps.DataBindings.Add((b7))
            clScanPin.DataBindings.Add((b8))
            clUniquePin.DataBindings.Add((b9))
            clPulse.DataBindings.Add((b10))
            clPulseType.DataBindings.Add((b11))
            clDutyCycle.DataBindings.Add((b12))
            clPulseLevel.DataBindings.Add((b13))
            clPinNumber.DataBindings.Add((b14))
            ' In the full form the component, relay, shorts and both probe-position rows are
            ' bound; otherwise tblFull is removed and the band is made shorter.
            If m_FullRpt Then
                Dim b16 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CompNetId")
                Dim b17 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RelayNumber")
                Dim b18 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ShortsLong")
                Dim b19 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z1X")
                Dim b20 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z1Y")
                Dim b21 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z1Z")
                Dim b22 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z2X")
                Dim b23 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z2Y")
                Dim b24 As DevExpress.XtraReports.UI.XRBinding = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Z2Z")
                clCompNetId.DataBindings.Add(b16)
                clRelayNumber.DataBindings.Add(b17)
                clShorts.DataBindings.Add(b18)
                clTestProbeX.DataBindings.Add(b19)
                clTestProbeY.DataBindings.Add(b20)
                clTestProbeZ.DataBindings.Add(b21)
                clCommonProbeX.DataBindings.Add(b22)
                clCommonProbeY.DataBindings.Add(b23)
                clCommonProbeZ.DataBindings.Add(b24)
            Else
                ' We are removing the top part of the form so adjust sizes
                h -= tblFull.Height

                ' Get rid of the table
                tblFull.Dispose()
                ' h is now the detail height less tblFull's height (about 166 − 41 = 125 with the
                ' designer sizes); the subreport moves up by the removed height and h becomes
                ' the new detail height.
                Subreport1.Location = New System.Drawing.Point(0, Subreport1.Top - (Me.Detail.Height - h))
                Me.Detail.Height = h
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


End Class
