' Fills a two-column list on load with the open board's name and one row per COUNT(*) query, each
' run through g_Board.ExecuteQuery by AddCount, which writes the label and the first cell of the
' result. With no board open, one message row is shown instead and no query runs, and any
' exception goes to DisplayException.
Option Strict Off
Option Explicit On

''' <summary>
''' Statistics of the open board: how many sequences, components and nets, pins, ranges and scans
''' it holds, and how many component scans passed and failed.
''' </summary>
Public Class FormStatisticsRpt
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvStatistics As System.Windows.Forms.ListView
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lvStatistics = New System.Windows.Forms.ListView
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lvStatistics.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvStatistics.Location = New System.Drawing.Point(8, 8)
        Me.lvStatistics.Size = New System.Drawing.Size(364, 220)
        Me.lvStatistics.View = System.Windows.Forms.View.Details
        Me.lvStatistics.Columns.Add("Item", 240)
        Me.lvStatistics.Columns.Add("Count", 100)
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(297, 236)
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.Text = "Close"
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(380, 270)
        Me.Controls.Add(Me.lvStatistics)
        Me.Controls.Add(Me.btnClose)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormStatisticsRpt"
        Me.Text = "Statistics"
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormStatisticsRpt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lvStatistics.Items.Clear()
            If g_Board Is Nothing Then
                lvStatistics.Items.Add("No board is open")
                Exit Sub
            End If
            lvStatistics.Items.Add("Board").SubItems.Add(g_Board.GetName())
            AddCount("Sequences", "SELECT COUNT(*) FROM Sequences")
            AddCount("Components/Nets", "SELECT COUNT(*) FROM Components")
            AddCount("Pins", "SELECT COUNT(*) FROM Pins")
            AddCount("Ranges", "SELECT COUNT(*) FROM Ranges")
            AddCount("Sequence Scans", "SELECT COUNT(*) FROM SequenceScans")
            AddCount("Component Scans", "SELECT COUNT(*) FROM ComponentScans")
            ' Rows whose Passed is Null match neither this query nor the next, so Passed plus
            ' Failed can be less than the Component Scans total.
            AddCount("Component Scans Passed", "SELECT COUNT(*) FROM ComponentScans WHERE Passed = True")
            AddCount("Component Scans Failed", "SELECT COUNT(*) FROM ComponentScans WHERE Passed = False")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub AddCount(ByVal sItem As String, ByVal sSql As String)
        Dim dtCount As New DataTable
        Dim sCount As String = ""
        ' A failed query or an empty result leaves the count cell blank rather than showing 0, and
        ' the row is still listed.
        If g_Board.ExecuteQuery(sSql, dtCount) AndAlso dtCount.Rows.Count > 0 Then
            sCount = ConvertToString(dtCount.Rows(0).Item(0))
        End If
        lvStatistics.Items.Add(sItem).SubItems.Add(sCount)
    End Sub

End Class
