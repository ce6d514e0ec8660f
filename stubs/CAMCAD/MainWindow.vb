' Stand-in for the CAD program's main window: lists the board's items so that one can be picked (a pin line is the drill-down into its component), and shows the last command.

Namespace CAMCAD

    Friend Class MainWindow
        Inherits Form

        Private ReadOnly m_App As Application
        Friend ReadOnly lstItems As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
        Friend ReadOnly lblStatus As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
        Private ReadOnly m_Paths As New List(Of List(Of KeyValuePair(Of Integer, Integer)))
        ''' <summary>The CAD program is a program of its own, usable while GardeRix shows a modal
        ''' dialog; in this process a modal loop disables every other window, so the window enables
        ''' itself again.</summary>
        Private WithEvents m_KeepEnabled As New Timer With {.Interval = 250, .Enabled = True}

        Public Sub New(ByVal app As Application)
            m_App = app
            Text = "CAMCAD - Untitled"
            Size = New Drawing.Size(600, 500)
            StartPosition = FormStartPosition.Manual
            Controls.Add(lstItems)
            Controls.Add(lblStatus)
            AddHandler lstItems.SelectedIndexChanged, AddressOf Picked
        End Sub

        Friend Sub ShowStatus(ByVal sText As String)
            lblStatus.Text = sText
        End Sub

        ''' <summary>Lists every item of the board, each component followed by its pins.</summary>
        Friend Sub Refill()
            Dim doc = m_App.Document
            Text = "CAMCAD - " & If(doc.Path = "", "Untitled", IO.Path.GetFileName(doc.Path)) & If(m_App.Surface = 0, " (Top)", " (Bottom)")
            Dim iPicked = lstItems.SelectedIndex
            Dim iCount = lstItems.Items.Count
            lstItems.BeginUpdate()
            lstItems.Items.Clear()
            m_Paths.Clear()
            Dim board = doc.BoardFile()
            If board IsNot Nothing Then
                Dim items = doc.Blocks(board.Block).Data
                For i = 0 To items.Count - 1
                    Dim e = items(i)
                    Dim top As New KeyValuePair(Of Integer, Integer)(board.Block, i)
                    Add(Describe(e), New List(Of KeyValuePair(Of Integer, Integer)) From {top})
                    If e.Block <> 0 AndAlso e.InsertType = Document.GC_PCB_COMP Then
                        Dim pins = doc.Blocks(e.Block).Data
                        For j = 0 To pins.Count - 1
                            Add("    " & e.Name & "." & Describe(pins(j)), New List(Of KeyValuePair(Of Integer, Integer)) From {top, New KeyValuePair(Of Integer, Integer)(e.Block, j)})
                        Next
                    End If
                Next
            End If
            lstItems.EndUpdate()
            ' The pick stays while the list keeps its items, as after an attribute change.
            m_App.Selection.Clear()
            If iPicked >= 0 AndAlso lstItems.Items.Count = iCount Then lstItems.SelectedIndex = iPicked
        End Sub

        Private Sub Add(ByVal sText As String, ByVal path As List(Of KeyValuePair(Of Integer, Integer)))
            lstItems.Items.Add(sText)
            m_Paths.Add(path)
        End Sub

        Private Shared Function Describe(ByVal e As Entity) As String
            Dim s = If(e.Name = "", "(unnamed)", e.Name) & "  type " & e.InsertType & "  x " & e.X & " y " & e.Y & If(e.Surface = 0, "  top", "  bottom")
            If e.Net <> "" Then s &= "  net " & e.Net
            For Each a In e.Attribs
                s &= "  " & a.Key & "=" & a.Value
            Next
            Return s
        End Function

        Private Sub MainWindow_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
            If Not Enabled Then Enabled = True
        End Sub

        Private Sub m_KeepEnabled_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_KeepEnabled.Tick
            If Visible Then OnEnabledChanged(EventArgs.Empty)
        End Sub

        Private Sub Picked(ByVal sender As Object, ByVal e As EventArgs)
            m_App.Selection.Clear()
            If lstItems.SelectedIndex >= 0 Then m_App.Selection.AddRange(m_Paths(lstItems.SelectedIndex))
        End Sub

    End Class

End Namespace
