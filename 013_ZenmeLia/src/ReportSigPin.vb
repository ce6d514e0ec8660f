Option Strict Off
Option Explicit On 
Imports DevExpress.XtraReports.UI

Public Class ReportSigPin

  ''' <summary>
  ''' Holds the single "Pins" table. InitPinReport creates it, GetDataSet refills it, and Dispose
  ''' clears and disposes its tables.
  ''' </summary>
  Dim m_DataSet As DataSet
  Const sql As String = "SELECT * FROM Pins "
  Dim m_TopLevel As Boolean

    Private Sub InitPinReport(ByVal TopLevel As Boolean)
        Dim TableNamePin As String = "Pins"

        Try
            'Create Pin DataSet
            m_DataSet = New DataSet

            m_DataSet.Tables.Add(TableNamePin)

            ' The PinId = 0 query fills the table before BindData binds the cells to its columns.
            g_Pin.GetDataSet(TableNamePin, "SELECT * FROM Pins " & _
                                            " WHERE Pins.PinId = 0", m_DataSet)

            Me.DataSource = m_DataSet
            Me.DataMember = TableNamePin
            BindData()
            ' This is set only after binding succeeds, so after an exception it stays False and
            ' GetDataSet filters by CompNetId.
            m_TopLevel = TopLevel

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

  ''' <summary>
  ''' Returns True only when the query gives at least one row. It returns False on no rows or on a
  ''' shown exception. A top-level report ignores CompNetId and selects the pin from g_Pin.GetId().
  ''' </summary>
  Public Function GetDataSet(ByVal CompNetId As Integer) As Boolean
    Dim tblName As String = "Pins"
    Dim sSQL As String = sql

    Try
      m_DataSet.Tables(tblName).Rows.Clear()

      If m_TopLevel Then
        sSQL = sSQL & "WHERE Pins.PinId = " & g_Pin.GetId()
      Else
        sSQL = sSQL & "WHERE Pins.CompNetId = " & ConvertToString(CompNetId)
      End If
      g_Pin.GetDataSet(tblName, sSQL, m_DataSet)

      If m_DataSet.Tables(tblName).Rows.Count <= 0 Then
        GetDataSet = False
        Exit Function
      End If

      Me.DataSource = m_DataSet
      Me.DataMember = tblName

      GetDataSet = True

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Function

  Private Sub BindData()

    clPinId.DataBindings.Add(New XRBinding("Text", Me.DataSource, "PinId"))
    clPinNumber.DataBindings.Add(New XRBinding("Text", Me.DataSource, "PinNumber"))
    clPinName.DataBindings.Add(New XRBinding("Text", Me.DataSource, "Name"))
    clOrderNumber.DataBindings.Add(New XRBinding("Text", Me.DataSource, "OrderNumber"))
    clPinNetName.DataBindings.Add(New XRBinding("Text", Me.DataSource, "NetName"))

  End Sub

  Private Sub Subreport1_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
    Dim rep As ReportSigRange

    Try
      rep = CType(Subreport1.ReportSource, ReportSigRange)

      If rep Is Nothing Then Exit Sub

      ' Hides the range subreport unless ReportSigRange.GetDataSet returns True for the current
      ' row's PinId.
      Subreport1.Visible = rep.GetDataSet(ConvertToString(GetCurrentColumnValue("PinId")))

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

End Class
