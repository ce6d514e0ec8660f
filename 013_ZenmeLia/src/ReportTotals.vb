Option Explicit On

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters

''' <summary>
''' Fills one coloured totals table, either for every sequence in the database or for the sequence
''' g_Sequence currently points at. The level is chosen at construction, and every cell's text is
''' set once, there. The board path also fills two Shared caches that a later sequence report can
''' read.
''' </summary>
Public Class ReportTotals
    ''' <summary>
    ''' Per-sequence estimated scan time, keyed by the SeqId converted to Long. Only
    ''' the board path fills it. Because it is Shared, it outlives this report, so a sequence report
    ''' built afterwards in the same process reads from it instead of querying again.
    ''' </summary>
    Private Shared m_htEstimatedTime As System.Collections.Hashtable
    ''' <summary>
    ''' For each SeqId (as Long), the running travel sum up to and including that sequence. Only the
    ''' board path fills it, and it is Shared like the time cache.
    ''' </summary>
    Private Shared m_htEstimatedTravel As System.Collections.Hashtable

    ''' <summary>
    ''' MyClass.New runs this class's own parameterless constructor, so the layout exists before the
    ''' report is added to the container. A Nothing container makes the Add call throw.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Builds only the layout. No data is loaded, so every value cell stays empty and the table
    ''' keeps its designer colour.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Report Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    '<summary>
    '    Report Totals
    '</summary>
    '<param name="clr">
    '    To initialize the report color(s).
    '</param>
    '<param name="level">"Board" for board level.
    '    Else "Sequence" for sequence level.
    '</param>
    '<remarks>
    '    Initialized with a color scheme and informs user
    '    if accessing a sequence vs. board totals.
    '</remarks>
    Public Sub New(clr As System.Drawing.Color, ByVal level As String)
        ' InitializeComponent must run first because InitReportTotals writes into the cells it
        ' creates.
        MyBase.New()

        'This call is required by the Report Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitReportTotals(clr, level)
    End Sub

    '<summary>
    '    Initializes Report Totals.
    '</summary>
    '<param name="clr">
    '    To initialize the report color(s).
    '</param>
    '<param name="level">"Board" for board level.
    '    Else "Sequence" for sequence level.
    '</param>
    '<remarks>
    '    Initialized with a color scheme and informs user
    '    if accessing a sequence vs. board totals.
    '</remarks>
    Private Sub InitReportTotals(ByVal clr As System.Drawing.Color, ByVal level As String)
        ' Any exception is shown through DisplayException and the remaining steps are skipped, so
        ' the report keeps whatever cells were filled before the failure.
        Try
            Me.tblTotals.BackColor = clr

            ' A level other than these two leaves every value cell empty; only the colour changes.
            Select Case level
                Case "Board"
                    ' The board path fills components, nets, pins and signatures only. The four
                    ' scan-count cells stay empty at this level.
                    SetBoardTotals()
                    SetBoardEstimatedScanTime()
                    SetBoardEstimatedTravel()
                Case "Sequence"
                    ' All three steps use the current g_Sequence id, and each reads the database
                    ' separately.
                    SetSequenceTotals(g_Sequence.GetId())
                    SetSequenceEstimatedScanTime(g_Sequence.GetId())
                    SetSequenceEstimatedTravel(g_Sequence.GetId())
            End Select
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    Private Sub SetBoardTotals()
        ' No SeqId is passed, so each count covers the whole database.
        Me.clTotalComponents.Text = GetTotalComponents()
        Me.clTotalNets.Text = GetTotalNets()
        Me.clTotalPins.Text = GetTotalPins()
        Me.clTotalSignatures.Text = GetTotalSignatures()
    End Sub

    ''' <summary>
    ''' Estimates every sequence, caches each result, and adds up each whole TimeSpan, days and
    ''' milliseconds included, e.g. 50 s + 20 s gives 00:01:10.
    ''' </summary>
    Private Sub SetBoardEstimatedScanTime()
        Dim ts As TimeSpan
        Dim tsTotal As TimeSpan = TimeSpan.Zero

        ' If there are no sequences, the cache is left as it was and the cell shows a zero
        ' TimeSpan.
        Dim strSQL As String = "SELECT SeqId FROM Sequences"
        Dim dt As New DataTable
        g_Sequence.ExecuteQuery(strSQL, dt)
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                ' A new table replaces any earlier cache. A duplicate SeqId would make Add throw,
                ' which InitReportTotals catches.
                m_htEstimatedTime = New System.Collections.Hashtable
                For Each row As DataRow In dt.Rows
                    ts = SequenceEstimatedScanTime(ConvertToString(row("SeqId")))
                    m_htEstimatedTime.Add(ConvertToLong(row("SeqId")), ts)
                    tsTotal = tsTotal.Add(ts)
                Next
            End If
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        ' The summed TimeSpan is shown as it is.
        ts = tsTotal
        clEstimatedScanTime.Text = ConvertToString(ts)
    End Sub

    ''' <summary>
    ''' Adds the travel of every sequence and shows the total, or N/A when it is zero.
    ''' </summary>
    Private Sub SetBoardEstimatedTravel()
        Dim strSQL As String
        Dim dt As DataTable
        Dim dblEstimatedTravel As Double = 0.0

        strSQL = "SELECT SeqId FROM Sequences"

        dt = New DataTable
        g_Sequence.ExecuteQuery(strSQL, dt)
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                m_htEstimatedTravel = New System.Collections.Hashtable
                For Each row As DataRow In dt.Rows
                    ' The sum is kept before each Add, so each entry holds the running total. For
                    ' example, sequences of 5 and 10 microns are stored as 5 and 15.
                    dblEstimatedTravel += SequenceEstimatedTravel(ConvertToString(row("SeqId")))
                    m_htEstimatedTravel.Add(ConvertToLong(row("SeqId")), dblEstimatedTravel)
                Next
            End If
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If

        ' No sequences, or no pins in any of them, gives 0, which is shown as N/A rather than a
        ' number.
        If dblEstimatedTravel <= 0.0 Then
            Me.clTotalProberTravel.Text = "N/A"
        Else
            Me.clTotalProberTravel.Text = ConvertToString(dblEstimatedTravel)
        End If
    End Sub

    '<summary>
    '    Sets the Totals for the Sequence.
    '</summary>
    '<param name="SeqId">
    '    Set the totals for this sequence Id.
    '</param>
    Public Sub SetSequenceTotals(ByVal SeqId As String)
        ' Each cell runs its own query. Here the scan counts are filtered to this sequence.
        Me.clTotalComponents.Text = GetTotalComponents(SeqId)
        Me.clTotalNets.Text = GetTotalNets(SeqId)
        Me.clTotalPins.Text = GetTotalPins(SeqId)
        Me.clTotalSignatures.Text = GetTotalSignatures(SeqId)
        Me.clTotalScans.Text = GetTotalScans(SeqId)
        Me.clTotalReferenceScans.Text = GetTotalReferenceScans(SeqId)
        Me.clTotalMergedScans.Text = GetTotalMergedScans(SeqId)
        Me.clTotalMinMaxScans.Text = GetTotalMinMaxScans(SeqId)
    End Sub

    '<summary>
    '    Sets the Estimated Scan Time for the Sequence.
    '</summary>
    '<param name="SeqId">
    '    Sets the Estimated Scan Time for this sequence Id.
    '</param>
    Public Sub SetSequenceEstimatedScanTime(ByVal SeqId As String)
        Dim ts As TimeSpan

        ' The cache exists only after a board report has run in this process; in that case no
        ' query is made for a cached sequence. A sequence missing from the cache is queried.
        If m_htEstimatedTime Is Nothing OrElse Not m_htEstimatedTime.ContainsKey(ConvertToLong(SeqId)) Then
            clEstimatedScanTime.Text = ConvertToString(SequenceEstimatedScanTime(SeqId))
        Else
            ts = CType(m_htEstimatedTime(ConvertToLong(SeqId)), TimeSpan)
            clEstimatedScanTime.Text = ConvertToString(ts)
        End If
    End Sub

    '<summary>
    '    Sets the Estimated Scan Time for the Sequence.
    '</summary>
    '<param name="SeqId">
    '    Sets the Estimated Scan Time for this sequence Id.
    '</param>
    '<returns>
    '    The total Estimated Scan Time.
    '</returns>
    Private Function SequenceEstimatedScanTime(ByVal SeqId As String) As TimeSpan
        ' ToSqlId keeps the id numeric before it is joined into the SQL text.
        Dim strSQL As String = "SELECT CompNetId, Name FROM Components WHERE SeqId = " & ToSqlId(SeqId)
        Dim dt As DataTable
        Dim ts As TimeSpan = TimeSpan.Zero
        Dim tsTotalSeqEstScanTime As TimeSpan = ts
        ' A fixed 8 s is added once per sequence, even when the sequence has no components. For
        ' example, three components estimated at 2 s each give 8 + 6 = 14 s.
        Dim tsConstantOverhead As TimeSpan = TimeSpan.FromMilliseconds(8000.0)

        'Adding in Constant Overhead time (for setting triggers, movement of spindle and prober, scan alignment time, 
        'overhead while program is running between retrieving,creating, manipulating scan times)
        tsTotalSeqEstScanTime = tsTotalSeqEstScanTime.Add(tsConstantOverhead)

        dt = New DataTable
        g_Component.ExecuteQuery(strSQL, dt)
        For Each row As DataRow In dt.Rows
            ' Each component's estimate comes from g_Dorrovel by id and name, and is added in the
            ' order the rows arrive.
            tsTotalSeqEstScanTime = tsTotalSeqEstScanTime.Add(g_Dorrovel.EstimatedComponentScanTime(ConvertToString(row("CompNetId")), ConvertToString(row("Name"))))
        Next
        dt.Clear()
        dt.Dispose()
        dt = Nothing
        Return tsTotalSeqEstScanTime
    End Function

    '<summary>
    '    Sets the Estimated Travel for the Sequence.
    '</summary>
    '<param name="SeqId">
    '    Sets the Estimated Travel for this sequence Id.
    '</param>
    Public Sub SetSequenceEstimatedTravel(ByVal SeqId As String)
        Dim dblEstimatedTravel As Double

        ' Travel is recomputed from Pins for this sequence every time; the cache is not read here.
        If m_htEstimatedTravel Is Nothing Then
            dblEstimatedTravel = SequenceEstimatedTravel(SeqId)
        Else
            dblEstimatedTravel = SequenceEstimatedTravel(SeqId)
        End If

        ' Same N/A rule as the board total: zero means no pins were found.
        If dblEstimatedTravel <= 0.0 Then
            Me.clTotalProberTravel.Text = "N/A"
        Else
            Me.clTotalProberTravel.Text = ConvertToString(dblEstimatedTravel)
        End If
    End Sub

    '<summary>
    '    Sets the Estimated Travel for the Sequence.
    '</summary>
    '<param name="SeqId">
    '    Sets the Estimated Travel for this sequence Id.
    '</param>
    '<returns>
    '    The total Estimated Travel Distance.
    '</returns>
    Private Function SequenceEstimatedTravel(ByVal SeqId As String) As Double
        ' Estimates probe path length as a straight line from the origin to the first pin, then
        ' from each pin to the next, in the order the rows come back.
        Dim dblPrevX As Double
        Dim dblPrevY As Double
        Dim dblEstimatedTravel As Double

        Dim strSQL As String = "SELECT Pins.Z1X, Pins.Z1Y FROM Pins INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.SeqId = " & ToSqlId(SeqId) & " ORDER BY Components.OrderNumber"

        Dim dt As DataTable = New DataTable

        g_Pin.ExecuteQuery(strSQL, dt)
        ' A sequence with no pins returns 0, which callers show as N/A.
        If dt Is Nothing OrElse dt.Rows.Count <= 0 Then
            Return 0.0
        End If

        dblPrevX = ConvertToDouble(dt.Rows(0)("Z1X"))
        dblPrevY = ConvertToDouble(dt.Rows(0)("Z1Y"))
        ' The first leg is measured from (0,0). For example, a first pin at (3,4) gives 5.
        dblEstimatedTravel = Math.Sqrt((dblPrevX * dblPrevX) + (dblPrevY * dblPrevY))
        ' Each later leg uses the difference of the coordinates of two consecutive rows.
        ' For example, going from (3,4) to (6,8) gives dx 3 and dy 4, so 5, for a total of 10.
        ' With a single row the loop does not run.
        For i As Integer = 1 To dt.Rows.Count - 1
            dblPrevX = Math.Abs(ConvertToDouble(dt.Rows(i - 1)("Z1X")) - ConvertToDouble(dt.Rows(i)("Z1X")))
            dblPrevY = Math.Abs(ConvertToDouble(dt.Rows(i - 1)("Z1Y")) - ConvertToDouble(dt.Rows(i)("Z1Y")))
            dblEstimatedTravel += Math.Sqrt(Math.Abs((dblPrevX * dblPrevX) + (dblPrevY * dblPrevY)))
        Next

        dt.Clear()
        dt.Dispose()
        dt = Nothing

        Return dblEstimatedTravel
    End Function

    '<summary>
    '    Gets the Total Components.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalComponents(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalComponents(Optional ByVal SeqId As String = Nothing) As String
        ' The count comes back through GetScalar into a Double and is returned as text. Leaving
        ' SeqId as Nothing counts the whole board.
        Dim dblValue As Double
        ' The trailing space keeps the appended AND clause from running into the closing quote.
        Dim strSQL As String = "SELECT COUNT(*) FROM Components WHERE [Component] = 'Component' "

        If SeqId IsNot Nothing Then
            strSQL &= "AND SeqId = " & ToSqlId(SeqId)
        End If

        g_Component.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function

    '<summary>
    '    Gets the Total Nets.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalNets(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalNets(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        ' Same pattern as the component count, but for rows marked 'Net'.
        Dim strSQL As String = "SElECT COUNT(*) FROM Components WHERE [Component] = 'Net' "

        If SeqId IsNot Nothing Then
            strSQL &= "AND SeqId = " & ToSqlId(SeqId)
        End If

        g_Component.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function

    '<summary>
    '    Gets the Total Pins.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalPins(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalPins(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        Dim strSQL As String = "SELECT COUNT(*) FROM Pins"

        ' A pin belongs to a sequence through its component or net.
        If SeqId IsNot Nothing Then
            strSQL &= " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & ")"
        End If

        g_Pin.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function

    '<summary>
    '    Gets the Total Signatures.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalSignatures(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalSignatures(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        Dim strSQL As String = "SELECT COUNT(*) FROM Signatures"

        If SeqId IsNot Nothing Then
            ' Two nested subqueries: the signatures of the scans that belong to the components in
            ' this sequence.
            strSQL &= " WHERE ScanId IN (SELECT CompScanId FROM ComponentScans WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & "))"
        End If

        g_Signature.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function

    '<summary>
    '    Gets the Total Scans.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalScans(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalScans(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        ' Counts every scan of the sequence's components. The scalar is read through g_Signature.
        Dim strSQL As String = "SELECT COUNT(*) FROM ComponentScans"

        If SeqId IsNot Nothing Then
            strSQL &= " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & ")"
        End If

        g_Signature.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function
    '<summary>
    '    Gets the Total Reference Scans.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalReferenceScans(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalReferenceScans(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        Dim strSQL As String = "SELECT COUNT(*) FROM ComponentScans"

        If SeqId IsNot Nothing Then
            ' Counts only scans with the Compare flag set. The flag is appended together with the
            ' sequence filter.
            strSQL &= " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & ") AND Compare = True"
        End If

        g_Signature.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function
    '<summary>
    '    Gets the Total Merged Scans.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalMergedScans(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalMergedScans(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        Dim strSQL As String = "SELECT COUNT(*) FROM ComponentScans"

        If SeqId IsNot Nothing Then
            ' Counts only scans with the Merged flag set, within the sequence.
            strSQL &= " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & ") AND Merged = True"
        End If

        g_Signature.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function
    '<summary>
    '    Gets the Total MinMax Scans.
    '</summary>
    '<remarks>
    '    The default is for the board. To set this from the sequence level,
    '    call the GetTotalMinMaxScans(SeqId) where SeqId would be the sequence Id.
    '</remarks>
    Private Function GetTotalMinMaxScans(Optional ByVal SeqId As String = Nothing) As String
        Dim dblValue As Double
        Dim strSQL As String = "SELECT COUNT(*) FROM ComponentScans"

        If SeqId IsNot Nothing Then
            ' Counts only scans with the MinMax flag set, within the sequence.
            strSQL &= " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & ToSqlId(SeqId) & ") AND MinMax = True"
        End If

        g_Signature.GetScalar(strSQL, dblValue)

        Return ConvertToString(dblValue)
    End Function

    '<summary>
    '    Returns the sequence Id as a plain number for use in SQL text.
    '</summary>
    Private Shared Function ToSqlId(ByVal SeqId As String) As String
        ' Parses the id as a Long and writes it back with invariant digits. For example, " 42 "
        ' becomes "42", since TryParse accepts surrounding spaces.
        Dim nId As Long
        If Long.TryParse(SeqId, nId) Then
            Return nId.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' A non-numeric id becomes NULL. SQL's "= NULL" matches no rows, so the counts come out 0.
        Return "NULL"
    End Function
End Class
