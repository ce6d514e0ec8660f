Option Strict Off
Option Explicit On
Public Class ReportTSheetPin


#Region "Member Variables"

    ''' <summary>
    ''' Saved by GetDataset so that both subreport handlers can pass the same scan to their range
    ''' reports for every pin row.
    ''' </summary>
    Private m_ScanId As Long
    ''' <summary>
    ''' Created anew by each GetDataset call, and emptied and disposed table by table in Dispose.
    ''' </summary>
    Private m_DataSet As System.Data.DataSet

#End Region

#Region "Public Member Functions"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs before any data source exists, so the bindings carry only column names. They are
        ' matched against the DataSource and DataMember that GetDataset sets later.
        BindData()
    End Sub

    ''' <summary>
    ''' Must be called before the report is printed. It records the scan, loads the pins of one
    ''' component net that have signatures in that scan, and trims repeated pins.
    ''' </summary>
    Public Sub GetDataset(ByVal CompNetId As Long, ByVal ScanId As Long)

        Const strSection As String = "Pins"
        Dim strSql As String
        Dim lngPinId As Long
        Dim dataRow As System.Data.DataRow

        Try
            m_ScanId = ScanId

            ' A pin with several ranges yields one row per signature. Rows come sorted by PinArea
            ' from largest down, then by OrderNumber. Only signatures with an area above zero are
            ' kept.
            strSql = "SELECT Pins.PinId, " & _
                                "Pins.Name, " & _
                                "Pins.PinNumber, " & _
                                "Pins.NetName, " & _
                                "Pins.CorrectionSteps, " & _
                                "IIF(Pins.UniquePin, 'Yes', 'No') AS [Unique_Pin], " & _
                                "Pins.ShortsLong, " & _
                                "Signatures.Area AS RA, " & _
                                "Signatures.PinArea AS MaxArea, " & _
                                "Signatures.Deviation AS RD, " & _
                                "Signatures.SigId " & _
                      "FROM Pins " & _
                             "INNER JOIN Ranges ON Ranges.PinId = Pins.PinId " & _
                             "INNER JOIN Signatures ON Signatures.RangeId = Ranges.RangeId " & _
                      "WHERE Pins.CompNetId = " & CompNetId & " " & _
                      "AND Signatures.ScanId = " & ConvertToString(ScanId) & " " & _
                      "AND Area > 0 " & _
                      "ORDER BY Signatures.PinArea DESC, OrderNumber ASC"

            ' Holds the PinId of the last kept row, so the loop below can spot a repeat.
            lngPinId = 0

            '... create new data set
            m_DataSet = New System.Data.DataSet

            '... add pins and empty range table to data set
            m_DataSet.Tables.Add(strSection)


            g_Pin.GetDataSet(strSection, strSql, m_DataSet)


            '... delete duplicate pins
            For Each dataRow In m_DataSet.Tables(strSection).Rows
                With dataRow
                    ' Only a row whose PinId matches the row just before it is deleted. For
                    ' example, PinIds 7, 7, 9, 7 keep 7, 9, 7.
                    If ConvertToLong(.Item("PinId")) = lngPinId Then
                        .Delete()
                    Else
                        lngPinId = ConvertToLong(.Item("PinId"))
                    End If
                End With
            Next

            ' Set after the trimming so that the detail band walks only the remaining rows, one
            ' per pin.
            Me.DataSource = m_DataSet
            Me.DataMember = strSection

        Catch ex As System.Exception

            ' The error is shown and not rethrown, so the report keeps whatever data source it had
            ' before.
            DisplayException(ex)

        End Try

    End Sub

#End Region


#Region "Private Member Functions"

    Private Sub BindData()

        '... bind report fields to table fields
        clPinName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Name"))
        clPinId.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PinId"))
        clPinNumber.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "PinNumber"))
        clNetName.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "NetName"))
        clShorts.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ShortsLong"))
        clArea.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RA"))
        clDeviation.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RD"))
    End Sub
#End Region

    ''' <summary>
    ''' Runs for each detail row. It hands the current row's PinId and the saved scan to the range
    ''' report.
    ''' </summary>
    Private Sub Subreport1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            Dim rep As ReportTSheetRange = CType(Subreport1.ReportSource, ReportTSheetRange)
            If rep IsNot Nothing Then
                rep.GetDataset(ConvertToLong(GetCurrentColumnValue("PinId")), m_ScanId)
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is wired to Subreport1's BeforePrint, so it loads Subreport2's source for the
    ''' same current pin.
    ''' </summary>
    Private Sub Subreport2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            ' If ReportSource is not a ReportTSheetRangeSimple, the cast throws and the catch
            ' below reports it.
            Dim rep As ReportTSheetRangeSimple = CType(Subreport2.ReportSource, ReportTSheetRangeSimple)
            If rep IsNot Nothing Then
                rep.GetDataset(ConvertToLong(GetCurrentColumnValue("PinId")), m_ScanId)
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
