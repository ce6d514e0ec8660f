Imports HWVDBConvert.ModConvert
Imports HWVDBDatabase
Imports DevExpress.XtraReports.UI

''' <summary>
''' Holds the ids of one scan and builds a nested troublesheet report from them: the main report can
''' hold a component/net subreport, that one a pin subreport, and the pin report a range subreport.
''' The two combo boxes decide how far down this chain the report goes.
''' </summary>
Public Class FormTroublesheetRpt

    ''' <summary>
    ''' Kept after a report is built so that btnCancel_Click can close its preview window.
    ''' </summary>
    Dim m_Rpt As ReportTSheet
    ''' <summary>
    ''' Filled by ReportComponentNet and then used by ReportPin, which places the pin report inside
    ''' it.
    ''' </summary>
    Dim m_RptComponent As ReportTSheetComponent
    ''' <summary>
    ''' Filled by ReportPin and then used by ReportRange, which places a range report in one of its
    ''' two subreport slots.
    ''' </summary>
    Dim m_RptPin As ReportTSheetPin
    Dim m_RptRange As ReportTSheetRange
    Dim m_RptRangeSimple As ReportTSheetRangeSimple
    ''' <summary>
    ''' Passed unchanged to the main and component/net reports.
    ''' </summary>
    Dim m_SequenceId As Long
    Dim m_CompNetId As Long
    Dim m_ScanId As Long
    ''' <summary>
    ''' Read from the scan's row in the constructor, and stays 0 if that row isn't found.
    ''' </summary>
    Dim m_SeqScanId As Long
    ''' <summary>
    ''' 0 shows the preview on screen. Any other value skips the preview, so 3 prints and also
    ''' writes the PDF.
    ''' </summary>
    Dim m_ReportOption As Integer = 0 'Bit pattern, 1 = print, 2 = pdf

    '**************************************************************************
    '* NAME: Public Sub New()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '*
    '* RTRN:
    '* CALL:
    '* DATE: 06/03/07 [Ver 2.8.2]
    '**************************************************************************
    Public Sub New(ByVal SequenceId As Long, ByVal CompNetId As Integer, ByVal ScanId As Long, Optional ByVal ReportOption As Integer = 0, Optional ByVal bTopLevelSequence As Boolean = False)
        ' Filled by the GetDataRow lookup below and read only when that lookup returns True.
        Dim drScans As DataRow = Nothing
        InitializeComponent()
        m_SequenceId = SequenceId
        m_CompNetId = CompNetId
        m_ScanId = ScanId
        m_ReportOption = ReportOption

        ' The scan id is passed as text to the lookup, and its row supplies the sequence scan id
        ' that the reports need.
        If g_Scan.GetDataRow(ScanId.ToString, drScans) Then
            m_SeqScanId = ConvertToLong(drScans("SequenceScanId"))
        End If

        ' Removing item 1 leaves only "Sequence", so the top level index can only be 0 and the
        ' detail level rules below never change anything.
        If bTopLevelSequence Then
            'Remove Component/Net Option
            cboTopLevel.Items.RemoveAt(1)
        End If

    End Sub

    '**************************************************************************
    '* NAME: Private Sub cboTopLevel_SelectedIndexChanged()
    '* DESC: Code that takes place when top level changed
    '**************************************************************************
    Private Sub cboTopLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTopLevel.SelectedIndexChanged

        ' Keeps the detail index at least one below the top index. For example, with top 1
        ' (Component/Net) and detail -1, the detail becomes 0. Top index 0 never forces a change.
        If cboTopLevel.SelectedIndex > 0 And (Not cboTopLevel.SelectedIndex - 1 <= cboDetailLevel.SelectedIndex) Then
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub

    '**************************************************************************
    '* NAME: Private Sub cboDetailLevel_SelectedIndexChanged()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '*
    '* RTRN:
    '* CALL:
    '* DATE: 06/03/07 [Ver 2.8.2]
    '**************************************************************************
    Private Sub cboDetailLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDetailLevel.SelectedIndexChanged
        ' Applies the same rule when the user lowers the detail level. Setting SelectedIndex
        ' raises this event again, but by then the condition is false, so it doesn't loop.
        If cboTopLevel.SelectedIndex - 1 > cboDetailLevel.SelectedIndex Then
            cboDetailLevel.SelectedIndex = cboTopLevel.SelectedIndex - 1
        End If
    End Sub

    ''' <summary>
    ''' Closes the preview of the last report built, if there is one, before closing the dialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not m_Rpt Is Nothing Then
            m_Rpt.ClosePreview()
            m_Rpt = Nothing
        End If

        Me.Close()
    End Sub

    '**************************************************************************
    '* NAME: Private Sub btnPreview_Click()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '*
    '* RTRN:
    '* CALL:
    '* DATE: 06/03/07 [Ver 2.8.2]
    '**************************************************************************
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' An empty string keeps whatever detail level the combo box already shows.
        ReportPreview("")

    End Sub

    '**********************************************************************************
    '* NAME: Public Sub ReportPreview(ByVal sDetailLevel As String = "")
    '* DESC: Called to create the report preview - sDetailLevel optional parameter
    '*       changes the drill level to that spec
    '**********************************************************************************
    Public Sub ReportPreview(Optional ByVal sDetailLevel As String = "")
        Dim sScanResults As String = ""
        Dim sDateTime As String = ""
        Dim sSerialNumber As String = ""
        Dim sOperator As String = ""
        Dim sFileName As String = ""
        Dim sFilePath As String = ""

        Try
            ' GetScanInfo fills these strings through ByRef. An empty date means no row was found
            ' for m_ScanId.
            Call GetScanInfo(sDateTime, sSerialNumber, sOperator, sScanResults)

            If sDateTime = "" Then
                DisplayMessage("Can not create Troublesheet, no scans available.", MsgBoxStyle.OkOnly, "Troublesheet", False)
                Return
            End If

            ' Other callers can force the depth by passing one of the cboDetailLevel item texts.
            ' That changes the combo box, which the sub-builders read later.
            If sDetailLevel <> "" Then
                cboDetailLevel.Text = sDetailLevel
            End If

            g_Dorrovel.SetStatusMessage("Processing Troublesheet Data...This may take a few minutes...", False)
            ' The problem and solution notes are read from the text boxes at this moment, so they
            ' must be entered before this is called.
            m_Rpt = New ReportTSheet(txtProblem.Text, txtSolution.Text, m_ScanId, m_SequenceId, m_SeqScanId)

            ' Subreports are attached only when the failed count is neither "0" nor empty. A scan
            ' with no failures gets only the main report.
            If m_Rpt.clTotalFailed.Text <> "0" And m_Rpt.clTotalFailed.Text <> "" Then
                Call ReportComponentNet()
            End If

            If m_ReportOption = 0 Then
                g_Dorrovel.SetStatusMessage("Creating Troublesheet Preview...This may take several minutes...", False)
                m_Rpt.ShowPreview()
                g_Dorrovel.SetStatusMessage("", False)
            Else
                ' Both bits are tested on their own, so one call can print and also export.
                If (m_ReportOption And 1) > 0 Then
                    m_Rpt.PrintDialog()
                End If

                If (m_ReportOption And 2) > 0 Then
                    ' The PDF goes to the Dorrovel\Troublesheets folder under My Documents. A
                    ' backslash is added first when the path doesn't already end in one. The
                    ' folder is created here if it doesn't exist yet.
                    sFilePath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                    If sFilePath <> "" Then
                        If sFilePath.Substring(sFilePath.Length - 1, 1) <> "\" Then
                            sFilePath = sFilePath & "\"
                        End If

                        sFilePath = sFilePath & "Dorrovel\Troublesheets"

                        If Not IO.Directory.Exists(sFilePath) Then IO.Directory.CreateDirectory(sFilePath)
                    End If

                    ' The name is the board, sequence, serial number and scan date/time joined by
                    ' dots, for example Board.Seq.123.<datetime>. It is then passed with ".pdf" to
                    ' g_ConvertNameToFileName.
                    sFileName = g_Board.GetName & "."
                    sFileName = sFileName & g_Sequence.GetName & "."
                    sFileName = sFileName & sSerialNumber & "."
                    sFileName = sFileName & sDateTime

                    sFilePath = sFilePath & "\" & g_ConvertNameToFileName(sFileName, ".pdf")
                    g_Dorrovel.SetStatusMessage("Creating Troublesheet PDF...This may take several minutes...", False)
                    m_Rpt.ExportToPdf(sFilePath)
                    g_Dorrovel.SetStatusMessage("", False)
                    DisplayMessage("Troublesheet " & sFilePath & " created.", MsgBoxStyle.OkOnly, "Troublesheet", False)
                End If
            End If

        Catch Ex As Exception
            ' Any failure while building or exporting is reported, and the status bar is cleared
            ' so the "Processing" text doesn't stay on screen.
            DisplayException(Ex)
            g_Dorrovel.SetStatusMessage("", False)
        End Try
    End Sub

    '**********************************************************************************
    '* NAME: Private Sub ReportComponentNet()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '* RTRN:
    '* CALL:
    '* DATE: 22-Jun-07 (Ver 2.7.1)
    '**********************************************************************************
    Private Sub ReportComponentNet()

        ' The first argument is True only when "Component/Net" is chosen as the top level.
        m_RptComponent = New ReportTSheetComponent(cboTopLevel.Text = "Component/Net", m_ScanId, m_SequenceId, m_CompNetId, m_SeqScanId)

        If Not m_RptComponent Is Nothing Then
            m_Rpt.Subreport1.ReportSource = m_RptComponent
        End If

        ' Pin detail is added when the detail index is 1 or more. For print or PDF output it is
        ' always added, so those outputs always go down to range level.
        If cboDetailLevel.SelectedIndex > 0 Or m_ReportOption > 0 Then
            Call ReportPin()
        End If
    End Sub

    '**********************************************************************************
    '* NAME: Private Sub ReportPin()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '* RTRN:
    '* CALL:
    '* DATE: 22-Jun-07 (Ver 2.7.1)
    '**********************************************************************************
    Private Sub ReportPin()

        ' A new pin report is built on every call, and the previous one is dropped.
        m_RptPin = New ReportTSheetPin

        If Not m_RptPin Is Nothing Then
            m_RptComponent.Subreport1.ReportSource = m_RptPin
        End If

        ' The same rule again: the range level is added for a detail index of 2 or more, or for
        ' any print or PDF option.
        If cboDetailLevel.SelectedIndex > 1 Or m_ReportOption > 0 Then
            Call ReportRange()
        End If
    End Sub

    '**********************************************************************************
    '* NAME: Private Sub ReportRange()
    '* DESC:
    '*
    '* INPS:
    '* OUTS:
    '* RTRN:
    '* CALL:
    '* DATE: 22-Jun-07 (Ver 2.7.1)
    '**********************************************************************************
    Private Sub ReportRange()
        ' Only index 3 ("Compact Signatures") uses the simple range report, in Subreport2. Index
        ' 2, or lower when reached through a print or PDF option, puts the full range report in
        ' Subreport1. Either way exactly one of the two slots is filled and the other is set to
        ' Nothing.
        If cboDetailLevel.SelectedIndex > 2 Then
            m_RptRangeSimple = New ReportTSheetRangeSimple

            If Not m_RptRangeSimple Is Nothing Then
                m_RptPin.Subreport1.ReportSource = Nothing
                m_RptPin.Subreport2.ReportSource = m_RptRangeSimple
            End If
        Else
            m_RptRange = New ReportTSheetRange

            If Not m_RptRange Is Nothing Then
                m_RptPin.Subreport1.ReportSource = m_RptRange
                m_RptPin.Subreport2.ReportSource = Nothing
            End If
        End If

    End Sub
    '**********************************************************************************
    '* NAME: Private Function GetScanInfo(ByRef sDateTime As String, ByRef sSerialNumber As String, ByRef sOperator As String, ByRef sScanResults As String) As Boolean
    '* DESC: Retrieve the scan results
    '* INPS: sDateTime := String - Date/Time of scan
    '*       sSerialNumber := String - Serial number if availabel else ""
    '*       sOperator := String - Name of operator
    '*       sScanResults := String - Whether the board passed or failed
    '* OUTS: Fillsd the above variables
    '* RTRN: True := on success else False
    '* CALL:
    '* DATE: 26-Jun-07 (Ver 2.7.1)
    '**********************************************************************************
    Private Function GetScanInfo(ByRef sDateTime As String, ByRef sSerialNumber As String, ByRef sOperator As String, ByRef sScanResults As String) As Boolean
        Dim drow As DataRow
        Dim dTable1 As DataTable
        Dim sSql As String

        ' Looks up the scan by its id. Only the first row returned is used.
        sSql = "SELECT * FROM ComponentScans WHERE CompScanId = " & m_ScanId

        dTable1 = New DataTable()
        g_Scan.ExecuteQuery(sSql, dTable1)

        If Not dTable1 Is Nothing Then
            If dTable1.Rows.Count > 0 Then
                drow = dTable1.Rows(0)

                If Not drow Is Nothing Then
                    sDateTime = ConvertToString(drow.Item("ScanDateTime"))
                    sSerialNumber = ConvertToString(drow.Item("SerialNumber"))
                    sOperator = ConvertToString(drow.Item("Operator"))

                    ' The pass or fail text comes from g_OptGeneral entry 2 when the scan passed
                    ' and entry 1 when it failed.
                    If ConvertToBoolean(drow.Item("Passed")) Then
                        sScanResults = g_OptGeneral(2)
                    Else
                        sScanResults = g_OptGeneral(1)
                    End If
                End If
            End If
        End If

        ' The table is disposed whether or not a row was found.
        If Not dTable1 Is Nothing Then
            dTable1.Dispose()
        End If

        ' The function always returns True. Callers can only tell that no row was found because
        ' sDateTime is still empty.
        Return True
    End Function

End Class
