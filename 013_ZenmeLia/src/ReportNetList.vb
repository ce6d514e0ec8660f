Option Explicit On
Option Strict On
Option Compare Binary

Imports System.Data
Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds a net-list report from a private DataSet holding one "NetList" table, which is filled
''' through g_Board.GetDataSet. The constructor creates the table, loads it, makes it the report's
''' data source and then binds the six value cells to its columns. GetDataSet later clears and
''' refills that same table, so the bindings made once at construction keep working. Dispose clears
''' and disposes each table before the DataSet itself.
''' </summary>
Public Class ReportNetList
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Component Designer generated code"

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    Public Sub New()
        MyBase.New()

        Const TableName As String = "NetList"

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_DataSet = New DataSet

        m_DataSet.Tables.Add(TableName)
        ' The appended condition extends the join's ON clause, so the first load holds only pins
        ' whose component has SeqId 0.
        g_Board.GetDataSet(TableName, sql & " AND Components.SeqId = 0", m_DataSet)

        Me.DataSource = m_DataSet
        Me.DataMember = TableName

        ' Must follow the DataSource assignment, because each XRBinding takes the current
        ' DataSource when it is created.
        BindData()
    End Sub

#End Region 'Component Designer generated code

#Region "Fields"

    ''' <summary>
    ''' Shared base query without a WHERE or ORDER BY clause, so callers can append join conditions
    ''' to it.
    ''' </summary>
    Private Const sql As String = "SELECT Pins.NetName, Pins.PinNumber, Pins.Name as [PinName], iif(Pins.ScanPin, 'Yes', 'No') " &
        "as [ScanPin], iif(Pins.UniquePin, 'Yes', 'No') as [UniquePin], Components.Name as [ComponentName] FROM Pins INNER JOIN " &
        "Components ON Pins.CompNetId = Components.CompNetId"

    Private m_DataSet As DataSet

#End Region 'Fields

#Region "Methods"

    ''' <summary>
    ''' Releases the unmanaged resources used by the DevExpress.XtraReports.UI.XtraReport and optionally releases the managed resources.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Dim t As DataTable

        If (disposing) Then
            If Not components Is Nothing Then
                components.Dispose()
            End If

            If Not m_DataSet Is Nothing Then

                If Not m_DataSet.Tables Is Nothing Then
                    ' Setting t to Nothing only clears the loop variable; the table is disposed
                    ' but stays in the collection.
                    For Each t In m_DataSet.Tables
                        If Not t Is Nothing Then
                            t.Clear()
                            t.Dispose()
                            t = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If

        End If

        MyBase.Dispose(disposing)
    End Sub

    Public Function GetDataSet(ByVal SeqId As String) As Boolean
        Const TableName As String = "NetList"

        Try
            ' Clearing first makes a reload replace the rows instead of adding to them; the table
            ' must already exist from the constructor.
            m_DataSet.Tables(TableName).Rows.Clear()
            ' Nothing loads every pin; otherwise SeqId is parsed as a Long, so "12" filters on
            ' SeqId = 12, and non-numeric text throws into the Catch, which returns False.
            If SeqId Is Nothing Then
                g_Board.GetDataSet(TableName, _
                             "SELECT Pins.NetName, Pins.PinNumber, Pins.Name as [PinName], iif(Pins.ScanPin, 'Yes', 'No') " & _
                             "as [ScanPin], iif(Pins.UniquePin, 'Yes', 'No') as [UniquePin], Components.Name as [ComponentName] FROM Pins INNER JOIN " & _
                             "Components ON Pins.CompNetId = Components.CompNetId ORDER BY Pins.NetName, Components.Name, Pins.PinNumber", m_DataSet)
            Else
                g_Board.GetDataSet(TableName, _
                             "SELECT Pins.NetName, Pins.PinNumber, Pins.Name as [PinName], iif(Pins.ScanPin, 'Yes', 'No') " & _
                             "as [ScanPin], iif(Pins.UniquePin, 'Yes', 'No') as [UniquePin], Components.Name as [ComponentName] FROM Pins INNER JOIN " & _
                             "Components ON Pins.CompNetId = Components.CompNetId AND SeqId = " & Long.Parse(SeqId).ToString() & " ORDER BY Pins.NetName, Components.Name, Pins.PinNumber", m_DataSet)

            End If
            ' An empty result returns False, but the old rows are already gone, so the report then
            ' shows nothing.
            If m_DataSet.Tables(TableName).Rows.Count <= 0 Then Return False

            Me.DataSource = m_DataSet
            Me.DataMember = TableName
            Return True
        Catch ex As Exception
            ' After the message the function ends without a Return, so it gives the Boolean
            ' default, False.
            DisplayException(ex)
        End Try


    End Function

    Private Sub BindData()
        Try
            Dim BindNetName As New XRBinding("Text", DataSource, "NetName")
            Dim BindComponentName As New XRBinding("Text", DataSource, "ComponentName")
            Dim BindPinName As New XRBinding("Text", DataSource, "PinName")
            Dim BindScanPin As New XRBinding("Text", DataSource, "ScanPin")
            Dim BindUniquePin As New XRBinding("Text", DataSource, "UniquePin")
            Dim BindPinNumber As New XRBinding("Text", DataSource, "PinNumber")

            'Bind fields to DataSource
            Me.clNetName.DataBindings.Add(BindNetName)
            Me.clComponentName.DataBindings.Add(BindComponentName)
            Me.clPinName.DataBindings.Add(BindPinName)
            Me.clScanPin.DataBindings.Add(BindScanPin)
            Me.clUniquePin.DataBindings.Add(BindUniquePin)
            Me.clPinNumber.DataBindings.Add(BindPinNumber)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region 'Methods


End Class
