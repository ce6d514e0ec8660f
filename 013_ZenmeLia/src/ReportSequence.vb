Imports System.Drawing.Printing
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

Public Class ReportSequence
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Constants"

    ' Report SQL Statement
    Const sql As String = "SELECT SeqId, BoardId, Name, Type, Side, Slot, iif(ZHomeComp, 'Yes', 'No') as [ZHomeBetweenComponents], ComparePriority, iif(StopOnFailedComp, 'Yes', 'No') as [StopOnFailedComponent], iif(AutoStoreASCII, 'Yes', 'No') as [Auto_Store_ASCII], AutoStoreLevel, AutoStoreFile, iif(AutoStorePassed, 'Yes', 'No') as [Auto_Store_Pass], iif(ShowInstructions, 'Yes', 'No') as [_ShowInstructions], OrderNumber, EnableTracker, EnableExternal1, EnableExternal2, EnableExternal3, EnableExternal4, EnableDH, TopZUp, TopZDown, BottomZUp, BottomZDown FROM Sequences"

#End Region

#Region "Private Definitions"

    ''' <summary>
    ''' Set once by InitSequenceReport and read by BindData: when True, the four probe-height cells
    ''' are bound; otherwise they stay empty.
    ''' </summary>
    Dim m_FullRpt As Boolean
    ''' <summary>
    ''' When True, the query is limited to the current sequence, so the Detail band prints one row
    ''' instead of one per sequence.
    ''' </summary>
    Dim m_TopLevel As Boolean
    ''' <summary>
    ''' Picks the subreport handling in Subreport1_BeforePrint and which rows BindData removes; the
    ''' values checked are "Tree", "BOM", "Scan", "Signature", "NetList" and "Statistics".
    ''' </summary>
    Dim m_RptName As String

    ' Report Data
    Dim m_DataSet As DataSet

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor for a separated report
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As IContainer)
        ' Runs the parameterless constructor first so InitializeComponent has built the layout
        ' before the report joins the container, which then disposes it with the container.
        MyClass.New()
        Container.Add(Me)
    End Sub
    ''' <summary>
    ''' Default constructor for the designer.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This path never calls InitSequenceReport, so the report has no data source and no
        ' bindings.
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Constructor for a subreport
    ''' </summary>
    ''' <param name="FullRpt">Full Report flag.</param>
    ''' <param name="TopLevel">Restrict report to the current sequence flag.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal FullRpt As Boolean, ByVal TopLevel As Boolean, Optional ByVal RptName As String = "Tree")
        ' Designer Support
        MyBase.New()
        InitializeComponent()
        ' Must follow InitializeComponent, because BindData attaches bindings to the cells and
        ' rows created there.
        InitSequenceReport(FullRpt, TopLevel, RptName)
    End Sub

#End Region

#Region "Private Methods"

    Private Sub InitSequenceReport(ByVal FullRpt As Boolean, ByVal TopLevel As Boolean, ByVal RptName As String)

        Const TABLE_NAME As String = "Sequences"

        Try
            Dim S As String
            ' The query's iif columns turn boolean fields into "Yes"/"No" text, while the tracker
            ' and external flags are selected raw.
            S = sql
            If TopLevel Then
                ' Example: with current Id 7, the query ends in " WHERE SeqId = 7", so the data
                ' set holds at most that one sequence.
                S = S & " WHERE SeqId = " & g_Sequence.GetId
            End If
            ' Create the data set
            m_DataSet = New DataSet
            ' The table is added by name before GetDataSet fills it, and DataMember below must use
            ' the same name for the bindings to resolve.
            m_DataSet.Tables.Add(TABLE_NAME)
            g_Sequence.GetDataSet(TABLE_NAME, S, m_DataSet)
            ' Set the report data source
            DataSource = m_DataSet
            DataMember = TABLE_NAME
            ' Initialize members
            m_FullRpt = FullRpt
            m_TopLevel = TopLevel
            m_RptName = RptName
            ' The fields are assigned before BindData because it reads m_FullRpt and m_RptName.
            BindData()
        Catch ex As Exception
            ' Any failure while building the data is shown to the user and not rethrown, so the
            ' report still constructs, possibly without data or bindings.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fires for each Detail row, so the nested report is refilled with the SeqId of the sequence
    ''' being printed.
    ''' </summary>
    Private Sub Subreport1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint

        Dim CompReport As ReportComponent, NetListRpt As ReportNetList, RepoportTotals As ReportTotals
        Try
            Select Case m_RptName
                Case "Tree", "BOM", "Scan", "Signature"
                    ' CType throws if ReportSource is not a ReportComponent; the Catch below
                    ' reports that instead of stopping the print.
                    CompReport = CType(Subreport1.ReportSource, ReportComponent)
                    If CompReport IsNot Nothing Then
                        ' The subreport is shown only when GetDataSet returns True for this
                        ' sequence.
                        Subreport1.Visible = CompReport.GetDataSet(ConvertToString(GetCurrentColumnValue("SeqId")))
                    End If
                Case "NetList"
                    NetListRpt = CType(Subreport1.ReportSource, ReportNetList)
                    If NetListRpt IsNot Nothing Then
                        Subreport1.Visible = NetListRpt.GetDataSet(ConvertToString(GetCurrentColumnValue("SeqId")))
                    End If
                ' The totals report has no visibility check and always stays visible; its three
                ' setters are given the same SeqId.
                Case "Statistics"
                    RepoportTotals = CType(Subreport1.ReportSource, ReportTotals)
                    If RepoportTotals IsNot Nothing Then
                        RepoportTotals.SetSequenceTotals(ConvertToString(GetCurrentColumnValue("SeqId")))
                        RepoportTotals.SetSequenceEstimatedScanTime(ConvertToString(GetCurrentColumnValue("SeqId")))
                        RepoportTotals.SetSequenceEstimatedTravel(ConvertToString(GetCurrentColumnValue("SeqId")))
                    End If
            End Select
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds each value cell's Text to a query column by name, then trims the layout to suit the
    ''' report type.
    ''' </summary>
    Private Sub BindData()
        Dim bindingName As XRBinding = New XRBinding("Text", DataSource, "Name")
        Dim bindingSeqId As XRBinding = New XRBinding("Text", DataSource, "SeqId")
        Dim bindingNumber As XRBinding = New XRBinding("Text", DataSource, "OrderNumber")
        Dim bindingSquence As XRBinding = New XRBinding("Text", DataSource, "Type")
        Dim bindingSide As XRBinding = New XRBinding("Text", DataSource, "Side")
        Dim bindingSlot As XRBinding = New XRBinding("Text", DataSource, "Slot")
        Dim bindingZHome As XRBinding = New XRBinding("Text", DataSource, "ZHomeBetweenComponents")
        Dim bindingComparePriority As XRBinding = New XRBinding("Text", DataSource, "ComparePriority")
        Dim bindingStopOnFailedComp As XRBinding = New XRBinding("Text", DataSource, "StopOnFailedComponent")
        Dim bindingAutoStoreASCII As XRBinding = New XRBinding("Text", DataSource, "Auto_Store_ASCII")
        Dim bindingAutoStoreLevel As XRBinding = New XRBinding("Text", DataSource, "AutoStoreLevel")
        Dim bindingAutoStoreFile As XRBinding = New XRBinding("Text", DataSource, "AutoStoreFile")
        Dim bindingAutoStorePass As XRBinding = New XRBinding("Text", DataSource, "Auto_Store_Pass")
        Dim bindingShowInstructions As XRBinding = New XRBinding("Text", DataSource, "_ShowInstructions")
        Dim bindingTrackerEnabled As XRBinding = New XRBinding("Text", DataSource, "EnableTracker")
        Dim bindingExternal1Enabled As XRBinding = New XRBinding("Text", DataSource, "EnableExternal1")
        Dim bindingExternal2Enabled As XRBinding = New XRBinding("Text", DataSource, "EnableExternal2")
        Dim bindingExternal3Enabled As XRBinding = New XRBinding("Text", DataSource, "EnableExternal3")
        Dim bindingExternal4Enabled As XRBinding = New XRBinding("Text", DataSource, "EnableExternal4")
        Dim bindingEnableTHP As XRBinding = New XRBinding("Text", DataSource, "EnableDH")

        clSequenceName.DataBindings.Add(bindingName)
        clSequenceId.DataBindings.Add(bindingSeqId)
        clOrderNumber.DataBindings.Add(bindingNumber)
        clComponentSequence.DataBindings.Add(bindingSquence)
        clTopSide.DataBindings.Add(bindingSide)
        clSlot.DataBindings.Add(bindingSlot)
        clZHomeComp.DataBindings.Add(bindingZHome)
        clComparePriority.DataBindings.Add(bindingComparePriority)
        clStopOnFailedComp.DataBindings.Add(bindingStopOnFailedComp)
        clAutoStoreASCII.DataBindings.Add(bindingAutoStoreASCII)
        clAutoStoreLevel.DataBindings.Add(bindingAutoStoreLevel)
        clAutoStoreFile.DataBindings.Add(bindingAutoStoreFile)
        clAutoStorePassed.DataBindings.Add(bindingAutoStorePass)
        clShowInstructions.DataBindings.Add(bindingShowInstructions)
        clTrackerEnabled.DataBindings.Add(bindingTrackerEnabled)
        clTHPEnabled.DataBindings.Add(bindingEnableTHP)
        clExt1Enabled.DataBindings.Add(bindingExternal1Enabled)
        clExt2Eanbled.DataBindings.Add(bindingExternal2Enabled)
        clExt3Enabled.DataBindings.Add(bindingExternal3Enabled)
        clExt4Enabled.DataBindings.Add(bindingExternal4Enabled)

        ' Saved first, because rows may be removed below and the band height is then set from this
        ' value.
        Dim SaveHeight As Integer = Detail.Height

        ' Only a full report gets the probe-height bindings; in other reports those cells print
        ' blank, while the external flags stay bound either way.
        If m_FullRpt Then
            Dim bindingTopZUp As XRBinding = New XRBinding("Text", DataSource, "TopZUp")
            Dim bindingTopZDown As XRBinding = New XRBinding("Text", DataSource, "TopZDown")
            Dim bindingBottomZUp As XRBinding = New XRBinding("Text", DataSource, "BottomZUp")
            Dim bindingBottomZDown As XRBinding = New XRBinding("Text", DataSource, "BottomZDown")

            clUpTopZ.DataBindings.Add(bindingTopZUp)
            clDownTopZ.DataBindings.Add(bindingTopZDown)
            clUpBottomZ.DataBindings.Add(bindingBottomZUp)
            clDownBottomZ.DataBindings.Add(bindingBottomZDown)

            ' Sets the band back to its original height, since no rows were removed in this
            ' branch.
            Detail.Height = SaveHeight

        Else

            ' For these four report types, the auto-store file and ASCII rows are dropped; "Tree"
            ' and "NetList" keep them.
            If m_RptName = "BOM" Or m_RptName = "Scan" Or m_RptName = "Statistics" Or m_RptName = "Signature" Then
                tblSequence.Rows.Remove(rowAutoStoreASCII)
                tblSequence.Rows.Remove(rowAutoStoreFile)
                ' tblSequence is 102 high with six equally weighted rows, so each row is 17 and
                ' two rows take 34; a Detail height of about 166 becomes about 132.
                SaveHeight -= 34
            End If

            Detail.Height = SaveHeight

        End If

    End Sub

#End Region

End Class
