Option Strict Off

Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting

Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds all its content in the constructor: the header cells get text once from the current board
''' row, and the detail band is bound to a one-table DataSet holding the current sequence.
''' </summary>
Public Class ReportSigSequence
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "*********************** ATTRIBUTES **********************"
    ''' <summary>
    ''' Holds the sequence data the detail band is bound to; Dispose clears and disposes each of its
    ''' tables and then the set.
    ''' </summary>
    Private m_DataSet As DataSet = Nothing
#End Region

#Region "*********************** INITIALIZATION ******************"
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the layout and data are loaded before the
        ' report is added to the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()
        '
        ' new constructor
        '
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        '
        ' Add any initialization after the InitializeComponent() call.
        '
        InitSequenceReport()
    End Sub
#End Region

#Region "**************** INITIALIZE REPORT ******************"
    ''' <summary>
    ''' InitializeComponent must run first because the cells must exist before their text is set;
    ''' DataSource and DataMember must be set before BindData, which reads DataSource. On any
    ''' exception the error is shown, and cells not yet filled keep their designer placeholder text.
    ''' </summary>
    Private Sub InitSequenceReport()
        Dim curRow As DataRow = Nothing

        Dim sTable As String = "Sequences"
        Dim sQuery As String

        Try
            ' Get current Board Data
            clFileName.Text = g_Dorrovel.GetDBName
            ' The call must set curRow; if it stays Nothing, the first Item read throws and
            ' control goes to the Catch.
            g_Board.GetCurrentDataRow(curRow)
            clName.Text = ConvertToString(curRow.Item("Name"))
            clRevision.Text = ConvertToString(curRow.Item("Revision"))
            clUnit.Text = ConvertToString(curRow.Item("Unit"))
            clTopName.Text = ConvertToString(curRow.Item("TopName"))
            clGoldDisk.Text = ConvertToString(curRow.Item("GoldDisk"))
            clManufacturer.Text = ConvertToString(curRow.Item("Manufacturer"))
            clTopName.Text = ConvertToString(curRow.Item("TopName"))
            clBottomName.Text = ConvertToString(curRow.Item("BottomName"))
            clSystem.Text = ConvertToString(curRow.Item("BoardSystem"))
            clUOM.Text = ConvertToString(curRow.Item("UnitOfMeasure"))
            curRow = Nothing

            ' Get current Sequences Data
            sQuery = "SELECT SeqId, Name, OrderNumber, ComparePriority, IIF(StopOnFailedComp,  'Yes', 'No') AS [StopOnFailedComponent], [Type], Side, IIF( ZHomeComp,   'Yes', 'No') As [ZHomeBetweenComponents],  iif(ShowInstructions,  'Yes', 'No') AS [Show_Instructions] FROM Sequences WHERE SeqId = " & g_Sequence.GetId
            m_DataSet = New DataSet()
            ' The table is added under sTable first so that the fill and DataMember refer to the
            ' same table.
            m_DataSet.Tables.Add(sTable)
            g_Sequence.GetDataSet(sTable, sQuery, m_DataSet)
            Me.DataSource = m_DataSet
            Me.DataMember = sTable

            BindData()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
#End Region

#Region "**************** DATA BIND REPORT FIELDS ************"
    ''' <summary>
    ''' Type is bound to clComponentSequence and Side to clTopSide, so the cell names do not match
    ''' the columns.
    ''' </summary>
    Private Sub BindData()
        Dim b1 As New XRBinding("Text", DataSource, DataMember & ".Name")
        Dim b2 As New XRBinding("Text", DataSource, DataMember & ".SeqId")
        Dim b3 As New XRBinding("Text", DataSource, DataMember & ".OrderNumber")
        Dim b4 As New XRBinding("Text", DataSource, DataMember & ".Type")
        Dim b5 As New XRBinding("Text", DataSource, DataMember & ".Side")
        Dim b6 As New XRBinding("Text", DataSource, DataMember & ".ZHomeBetweenComponents")
        Dim b7 As New XRBinding("Text", DataSource, DataMember & ".ComparePriority")
        Dim b8 As New XRBinding("Text", DataSource, DataMember & ".StopOnFailedComponent")
        Dim b9 As New XRBinding("Text", DataSource, DataMember & ".Show_Instructions")

        clSequenceName.DataBindings.Add(b1)
        clSequenceId.DataBindings.Add(b2)
        clOrderNumber.DataBindings.Add(b3)
        clComponentSequence.DataBindings.Add(b4)
        clTopSide.DataBindings.Add(b5)
        clZHomeComp.DataBindings.Add(b6)
        clComparePriority.DataBindings.Add(b7)
        clStopOnFailedComp.DataBindings.Add(b8)
        clShowInstructions.DataBindings.Add(b9)
    End Sub
#End Region

End Class
