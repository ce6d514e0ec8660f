Partial Public Class FormComponent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the two browse flags from where row p sits among g_Component's rows: with rows = 5, p =
    ''' 0 gives (False, True), p = 4 gives (True, False) and p = 2 gives (True, True).
    ''' </summary>
    Private Sub AllowBrowse(ByVal p As Long)
        Dim rows As Long
        Try
            g_Component.GetRowCount(rows)
            ' A single row (rows = 1, p = 0) is both first and last, so it is tested before the
            ' one-ended cases and clears both flags.
            If (p = rows - 1) And (p = 0) Then
                SetBrowseButtons(False, False)
            ElseIf (p = 0) Then
                SetBrowseButtons(False, True)
            ElseIf (p = rows - 1) Then
                SetBrowseButtons(True, False)
            Else
                SetBrowseButtons(True, True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub SetBrowseButtons(ByVal f1 As Boolean, ByVal f2 As Boolean)
    End Sub

    ''' <summary>
    ''' Enables the buttons only when the name box is non-empty; text of spaces alone still counts
    ''' as a name.
    ''' </summary>
    Private Sub EnableButtons()
        Dim bName As Boolean = False
        Try
            If txtName.Text <> "" Then bName = True
            btnOK.Enabled = bName
            btnToLibrary.Enabled = bName
            btnFromLibrary.Enabled = bName
            ' Deleting signatures and setting up buttons need a saved component, so both also
            ' require edit mode.
            btnDelSig.Enabled = (m_forEdit And bName)
            btnButtons.Enabled = (m_forEdit And bName)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged
        Call EnableButtons()
    End Sub

    Private Sub btnDelSig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelSig.Click
        g_Dorrovel.DeleteSignatures(True, -1)
    End Sub

    Private Sub btnRepeat_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim rows As Long
        Dim nId As Long
        Try
            Cursor = Cursors.WaitCursor

            ' Stops before anything is saved when the order-number check fails.
            If Not IsOrderNumber() Then Exit Sub
            nId = AddComponent()
            If nId <= 0 Then Exit Sub
            ' Not binds tighter than Or, so the event is raised for a newly added component or
            ' when a pin-count update is pending.
            If Not m_forEdit Or m_UpdatePkgNumPins Then
                RaiseEvent ComponentDataChanged(nId, True)
                m_UpdatePkgNumPins = False
            End If
            ' Runs only after AddComponent, so g_Dorrovel works on a component that is already
            ' stored.
            g_Dorrovel.RepeatData()

            g_Component.GetRowCount(rows)
            ' The new component is taken to be the last row, and the dialog moves there and
            ' switches to edit mode.
            m_Position = rows - 1
            m_forEdit = True
            Text = "Edit Component"
            AllowBrowse(m_Position)
            Call GetComponentData()
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same save, notify, reposition and reload sequence as btnRepeat_Click, but calls
    ''' BuildData instead of RepeatData.
    ''' </summary>
    Private Sub btnBuild_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim rows As Long
        Dim nId As Long
        Try
            Cursor = Cursors.WaitCursor

            If Not IsOrderNumber() Then Exit Sub
            nId = AddComponent()
            If nId <= 0 Then Exit Sub
            If Not m_forEdit Or m_UpdatePkgNumPins Then
                RaiseEvent ComponentDataChanged(nId, True)
                m_UpdatePkgNumPins = False
            End If
            g_Dorrovel.BuildData()

            g_Component.GetRowCount(rows)
            m_Position = rows - 1
            m_forEdit = True
            Text = "Edit Component"
            AllowBrowse(m_Position)
            Call GetComponentData()
        Catch ex As Exception
            DisplayException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnButtons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnButtons.Click
        Dim form As FormButtons
        ' The buttons dialog is keyed by the current g_Component id converted to an integer.
        form = New FormButtons("Component", ConvertToInteger(g_Component.GetId))
        form.ShowDialog()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Try
            ' The help file is looked up in the application's startup folder, and the topic id is
            ' passed as a string.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2114")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub cboNumberOfPins_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboNumberOfPins.TextChanged
        Try
            ' AndAlso skips IsNumeric on empty text, so the box can be cleared; otherwise every
            ' invalid keystroke shows the message and puts focus back on the box.
            If Not cboNumberOfPins.Text = "" AndAlso Not IsNumeric(cboNumberOfPins.Text) Then
                DisplayMessage("Please enter numeric characters only.", MsgBoxStyle.Information, "Invalid Number of Pins", True)
                cboNumberOfPins.Focus()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnFromLibrary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFromLibrary.Click
        Dim form As FormLibrary
        form = New FormLibrary(-1, False)
        form.ShowDialog()
    End Sub

    Private Sub btnToLibrary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnToLibrary.Click
        Dim form As FormLibrary
        ' Exporting passes the typed net id with true, whereas importing at btnFromLibrary_Click
        ' passes -1 with false.
        form = New FormLibrary(ConvertToInteger(txtCompNetId.Text), True)
        form.ShowDialog()
    End Sub
End Class
