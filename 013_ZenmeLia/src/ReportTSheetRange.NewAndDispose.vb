Partial Public Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Component Designer generated code "

    ''' <summary>
    ''' Chains to the parameterless constructor through MyClass.New, so the designer layout and
    ''' InitRangeReport have both run before the report is registered with the container it is
    ''' given.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        ' Nothing may touch the declared bands or cells before InitializeComponent has built them,
        ' so InitRangeReport must stay after that call.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Initialization of the report is done here rather than
        'in the Report_BeforePrint() event.  Reason:  This event
        'gets called for every page.  The report is a one
        'page report and all initialization needs to be done
        'only once.
        InitRangeReport()

    End Sub

    ''' <summary>
    ''' Cleans up in this order: the designer components, then every table of m_DataSet, then the
    ''' data set itself, and finally the two pens.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Loop variable for walking m_DataSet.Tables; the tables themselves are not held anywhere
        ' else in this class.
        Dim b As System.Data.DataTable
        If disposing Then
            ' components is only filled when the designer creates containers, so it can be
            ' Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Guards against a report that was disposed before any data set was assigned.
            If Not m_DataSet Is Nothing Then
                If Not m_DataSet.Tables Is Nothing Then
                    For Each b In m_DataSet.Tables
                        If Not b Is Nothing Then
                            ' Removes the rows first so the table holds no data while it is being
                            ' disposed.
                            b.Clear()
                            b.Dispose()
                            b = Nothing
                        End If
                    Next
                End If
                ' The data set is disposed only after every table it holds has been cleared and
                ' disposed.
                m_DataSet.Dispose()
            End If
        End If
        ' Lets XtraReport release its own bands and controls once this class's data has been
        ' dropped.
        MyBase.Dispose(disposing)
        ' The two pens are disposed outside the disposing check, so this also runs when disposing
        ' is False.
        If Not m_PenStoredSig Is Nothing Then m_PenStoredSig.Dispose()
        If Not m_PenCurrentSig Is Nothing Then m_PenCurrentSig.Dispose()
    End Sub

    ''' <summary>
    ''' Declared Private, unlike the other bands, so only this class can reach the footer.
    ''' </summary>
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
#End Region


End Class
