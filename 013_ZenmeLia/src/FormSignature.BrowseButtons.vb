Option Strict Off
Option Explicit On

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    'Toubleshooting Trace Constants


    Private Const csUnRemoveText As String = "Un&remove"
#Region "Form Events"

    ''' <summary>
    ''' Moves to the next component in the order Failed, Removed, Passed, NoRef. At the end of a
    ''' list it jumps to the first item of the next non-empty list and switches to that tab.
    ''' Example: with 3 failed items and index 2 selected, 3 &gt; 3 is false, so the move goes to
    ''' Removed index 0, or Passed or NoRef if Removed is empty. If the last list is reached and
    ''' nothing follows, the selection stays where it is.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try


            ' Tab switching is turned off while the selections change.
            TSTabEnable(False)
            m_bTSEnabled = False

            Dim lNewList As Integer = m_CurrentList

            Select Case m_CurrentList
                Case TroubleShootingList.None
                    'No action
                Case TroubleShootingList.Failed
                    ' With nothing selected, SelectedIndex is -1, so a non-empty list moves to
                    ' index 0 rather than being skipped.
                    If lstFailedItems.Items.Count > (lstFailedItems.SelectedIndex + 1) Then
                        lstFailedItems.SelectedIndex += 1
                    Else
                        If lstRemovedItems.Items.Count > 0 Then
                            ' Leaves the list it is moving away from with no highlighted row, so
                            ' only the new list shows a selection.
                            lstFailedItems.SelectedIndex = 0
                            lstFailedItems.ClearSelected()

                            lNewList = TroubleShootingList.Removed

                            lstRemovedItems.SelectedIndex = 0
                            tcTroublesheet.SelectTab(tabRemoved)

                        Else
                            If lstPassedItems.Items.Count > 0 Then
                                lstFailedItems.SelectedIndex = 0
                                lstFailedItems.ClearSelected()

                                lNewList = TroubleShootingList.Passed

                                lstPassedItems.SelectedIndex = 0
                                tcTroublesheet.SelectTab(tabPassed)
                            Else
                                If lstNoRefItems.Items.Count > 0 Then
                                    lstFailedItems.SelectedIndex = 0
                                    lstFailedItems.ClearSelected()

                                    lNewList = TroubleShootingList.NoRef
                                    lstNoRefItems.SelectedIndex = 0
                                    tcTroublesheet.SelectTab(tabNoRef)
                                End If
                            End If
                        End If
                    End If
                Case TroubleShootingList.Removed
                    If lstRemovedItems.Items.Count > (lstRemovedItems.SelectedIndex + 1) Then
                        lstRemovedItems.SelectedIndex += 1
                    Else
                        If lstPassedItems.Items.Count > 0 Then
                            lstRemovedItems.SelectedIndex = 0
                            lstRemovedItems.ClearSelected()

                            lNewList = TroubleShootingList.Passed

                            lstPassedItems.SelectedIndex = 0
                            tcTroublesheet.SelectTab(tabPassed)
                        Else
                            If lstNoRefItems.Items.Count > 0 Then
                                lstRemovedItems.SelectedIndex = 0
                                lstRemovedItems.ClearSelected()

                                lNewList = TroubleShootingList.NoRef
                                lstNoRefItems.SelectedIndex = 0
                                tcTroublesheet.SelectTab(tabNoRef)
                            End If
                        End If
                    End If
                Case TroubleShootingList.Passed
                    If lstPassedItems.Items.Count > (lstPassedItems.SelectedIndex + 1) Then
                        lstPassedItems.SelectedIndex += 1
                    Else
                        If lstNoRefItems.Items.Count > 0 Then
                            lstPassedItems.SelectedIndex = 0
                            lstPassedItems.ClearSelected()

                            lNewList = TroubleShootingList.NoRef

                            lstNoRefItems.SelectedIndex = 0
                            tcTroublesheet.SelectTab(tabNoRef)
                        End If
                    End If
                Case TroubleShootingList.NoRef
                    ' NoRef is the last list, so Next only moves within it and never wraps around.
                    If lstNoRefItems.Items.Count > (lstNoRefItems.SelectedIndex + 1) Then
                        lstNoRefItems.SelectedIndex += 1
                    End If
            End Select

            ' The list is committed before EnableBrowseButtons runs, so the buttons are judged
            ' against the new position.
            m_CurrentList = lNewList
            EnableBrowseButtons()

        Catch ex As System.Exception
            DisplayException(ex)
        End Try
        m_bTSEnabled = True
        TSTabEnable(True)
    End Sub

    ''' <summary>
    ''' Moves back through the lists in the reverse order NoRef, Passed, Removed, Failed. At the top
    ''' of a list it jumps to the last item of the nearest non-empty earlier list. Example: Removed
    ''' at index 0 with 4 failed items selects Failed index 3 and shows the Failed tab. Afterwards
    ''' it looks up the component's net and hands it to TSChangeComponent.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            TSTabEnable(False)
            m_bTSEnabled = False

            Dim lNewList As Integer = m_CurrentList

            Select Case m_CurrentList
                Case TroubleShootingList.None
                'No action
                Case TroubleShootingList.Failed
                    ' Failed is the first list, so Previous never leaves it.
                    If lstFailedItems.SelectedIndex > 0 Then
                        lstFailedItems.SelectedIndex -= 1
                    End If
                Case TroubleShootingList.Removed
                    If lstRemovedItems.SelectedIndex > 0 Then
                        lstRemovedItems.SelectedIndex -= 1
                    Else
                        If lstFailedItems.Items.Count > 0 Then
                            lstRemovedItems.ClearSelected()

                            lNewList = TroubleShootingList.Failed

                            lstFailedItems.SelectedIndex = lstFailedItems.Items.Count - 1
                            tcTroublesheet.SelectTab(tabFailed)
                        End If
                    End If


                Case TroubleShootingList.Passed
                    If lstPassedItems.SelectedIndex > 0 Then
                        lstPassedItems.SelectedIndex -= 1
                    Else
                        If lstRemovedItems.Items.Count > 0 Then
                            lstPassedItems.ClearSelected()

                            lNewList = TroubleShootingList.Removed

                            lstRemovedItems.SelectedIndex = lstRemovedItems.Items.Count - 1
                            tcTroublesheet.SelectTab(tabRemoved)

                        Else
                            If lstFailedItems.Items.Count > 0 Then
                                lstPassedItems.ClearSelected()

                                lNewList = TroubleShootingList.Failed

                                lstFailedItems.SelectedIndex = lstFailedItems.Items.Count - 1
                                tcTroublesheet.SelectTab(tabFailed)
                            End If
                        End If
                    End If
                Case TroubleShootingList.NoRef
                    If lstNoRefItems.SelectedIndex > 0 Then
                        lstNoRefItems.SelectedIndex -= 1
                    Else
                        If lstPassedItems.Items.Count > 0 Then
                            lstNoRefItems.ClearSelected()

                            lNewList = TroubleShootingList.Passed
                            lstPassedItems.SelectedIndex = lstPassedItems.Items.Count - 1
                            tcTroublesheet.SelectTab(tabPassed)

                        ElseIf lstRemovedItems.Items.Count > 0 Then
                            lstNoRefItems.ClearSelected()

                            lNewList = TroubleShootingList.Removed
                            lstRemovedItems.SelectedIndex = lstRemovedItems.Items.Count - 1
                            tcTroublesheet.SelectTab(tabRemoved)

                        ElseIf lstFailedItems.Items.Count > 0 Then
                            lstNoRefItems.ClearSelected()

                            lNewList = TroubleShootingList.Failed

                            lstFailedItems.SelectedIndex = lstFailedItems.Items.Count - 1
                            tcTroublesheet.SelectTab(tabFailed)
                        End If
                    End If

            End Select

            m_CurrentList = lNewList

            'Getcomponent netlist id
            Dim strSql As String
            Dim dt As DataTable
            Dim lCompScanId As Long
            Dim lCompNetId As Long
            ' Reads the selected item's value from the list that is now current. If the list is
            ' None, lCompScanId stays 0 and the query is still run with 0.
            Select Case m_CurrentList
                Case TroubleShootingList.Failed
                    lCompScanId = ModGlobal.ConvertToLong(lstFailedItems.SelectedValue)
                Case TroubleShootingList.Removed
                    lCompScanId = ConvertToLong(lstRemovedItems.SelectedValue)
                Case TroubleShootingList.Passed
                    lCompScanId = ConvertToLong(lstPassedItems.SelectedValue)
                Case TroubleShootingList.NoRef
                    lCompScanId = ConvertToLong(lstNoRefItems.SelectedValue)
            End Select

            ' The scan id is a Long built into the SQL text as digits.
            strSql = "SELECT CompNetId FROM ComponentScans WHERE CompScanId = " & lCompScanId
            dt = New DataTable
            g_Scan.ExecuteQuery(strSql, dt)

            ' Only exactly one matching row changes the component. With zero or several rows,
            ' TSChangeComponent is not called, and the browse buttons are not re-evaluated here.
            If dt.Rows.Count = 1 Then

                lCompNetId = ConvertToLong(dt.Rows(0).Item("CompNetId"))
                TSChangeComponent(lCompNetId, lCompScanId)
                EnableBrowseButtons()
            End If


            ' The table is cleared and disposed on the success path. If an exception occurs first,
            ' this step is skipped.
            dt.Clear()
            dt.Dispose()
            dt = Nothing

        Catch ex As System.Exception
            DisplayException(ex)
        End Try
        m_bTSEnabled = True
        TSTabEnable(True)
    End Sub

    ''' <summary>
    ''' Remove applies only to a failed item and Unremove only to a removed one. For Passed, NoRef
    ''' or None the button shows Remove but is disabled.
    ''' </summary>
    Private Sub EnableRemoveButton()
        Try
            If m_CurrentList = TroubleShootingList.Failed Then
                btnRemoveTS.Text = csRemoveText
                btnRemoveTS.Enabled = True
            Else
                If m_CurrentList = TroubleShootingList.Removed Then
                    btnRemoveTS.Text = csUnRemoveText
                    btnRemoveTS.Enabled = True
                Else
                    btnRemoveTS.Text = csRemoveText
                    btnRemoveTS.Enabled = False
                End If
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons start disabled, and each is enabled only under the same conditions that Next
    ''' and Previous use to move, so a button is clickable exactly when a move is possible. Ends by
    ''' updating the Remove button for the current list.
    ''' </summary>
    Private Sub EnableBrowseButtons()
        Try
            btnNext.Enabled = False
            btnPrevious.Enabled = False

            Select Case m_CurrentList
                Case TroubleShootingList.Failed
                    ' Next stays enabled at the end of Failed if any later list has items.
                    If lstFailedItems.Items.Count > (lstFailedItems.SelectedIndex + 1) Then
                        btnNext.Enabled = True
                    Else

                        If lstRemovedItems.Items.Count > 0 Or lstPassedItems.Items.Count > 0 Or lstNoRefItems.Items.Count > 0 Then
                            btnNext.Enabled = True
                        Else
                            If lstPassedItems.Items.Count > 0 Then
                                btnNext.Enabled = True
                            End If
                        End If
                    End If

                    If lstFailedItems.SelectedIndex > 0 Then
                        btnPrevious.Enabled = True
                    End If

                Case TroubleShootingList.Removed
                    If lstRemovedItems.Items.Count > (lstRemovedItems.SelectedIndex + 1) Then
                        btnNext.Enabled = True
                    Else
                        If lstPassedItems.Items.Count > 0 Or lstNoRefItems.Items.Count > 0 Then
                            btnNext.Enabled = True
                        Else
                            'Otherwise disable next
                        End If
                    End If
                    If lstRemovedItems.SelectedIndex > 0 Then
                        btnPrevious.Enabled = True
                    Else
                        If lstFailedItems.Items.Count > 0 Then
                            btnPrevious.Enabled = True
                        End If
                    End If

                Case TroubleShootingList.Passed
                    If lstPassedItems.Items.Count > (lstPassedItems.SelectedIndex + 1) Then
                        btnNext.Enabled = True
                    Else
                        If lstNoRefItems.Items.Count > 0 Then
                            btnNext.Enabled = True
                        Else
                            'Otherwise disable next
                        End If
                    End If
                    If lstPassedItems.SelectedIndex > 0 Then
                        btnPrevious.Enabled = True
                    Else
                        If lstRemovedItems.Items.Count > 0 Or lstFailedItems.Items.Count > 0 Then
                            btnPrevious.Enabled = True
                        End If
                    End If
                Case TroubleShootingList.NoRef
                    ' NoRef has no later list, so Next is enabled only while items remain below
                    ' the selection.
                    If lstNoRefItems.Items.Count > (lstNoRefItems.SelectedIndex + 1) Then
                        btnNext.Enabled = True
                    End If
                    If lstNoRefItems.SelectedIndex > 0 Then
                        btnPrevious.Enabled = True
                    Else
                        ' At the top of NoRef, Previous is enabled if any earlier list is
                        ' non-empty, matching the fallback order in btnPrevious_Click.
                        If lstPassedItems.Items.Count > 0 Or lstRemovedItems.Items.Count > 0 Or lstFailedItems.Items.Count > 0 Then
                            btnPrevious.Enabled = True
                        End If
                    End If
            End Select
            EnableRemoveButton()

        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Called with the scan picked in the scan tree. It selects the matching row in lstScans,
    ''' stores the scan details in the m_TS fields, loads that scan's data and rebuilds the sequence
    ''' item list. Merge is enabled once data has been requested.
    ''' </summary>
    Public Sub TreeScanUpdated(ByVal dtScanDateTime As DateTime, ByVal SerialNumber As String, ByVal CompScanId As Long, _
                               ByVal sStimulus As String, ByVal SeqScanId As Long)
        Try
            If m_TSUpdate Then

                Dim iIndex As Integer
                ' A row reads as the right-trimmed serial, the stimulus and the date text joined
                ' by " | ", led by a space or an asterisk. Example: serial "AB12  " gives " AB12 |
                ' " plus the stimulus, then " | " plus the date text. The space form is tried
                ' first and the asterisk form only if that fails.
                iIndex = lstScans.FindStringExact(" " & RTrim(SerialNumber) & " | " & sStimulus & " | " & ConvertToString(dtScanDateTime))
                If iIndex = -1 Then
                    iIndex = lstScans.FindStringExact("*" & RTrim(SerialNumber) & " | " & sStimulus & " | " & ConvertToString(dtScanDateTime))

                End If
                ' If neither form matches, the selection in lstScans is left unchanged, but the
                ' scan is still stored and loaded.
                If iIndex <> -1 Then
                    lstScans.ClearSelected()
                    lstScans.SetSelected(iIndex, True)
                    ' Makes sure the first row is not left selected next to the matched one.
                    If iIndex > 0 Then
                        lstScans.SetSelected(0, False)
                    End If
                End If

                m_TSSerialNumber = SerialNumber
                m_TSScanDateTime = dtScanDateTime
                m_TSScanId = CompScanId
                m_TSSeqScanId = SeqScanId
                m_TSStimulus = sStimulus

                GetTSData(g_Sequence.GetId, SeqScanId, CompScanId)

                btnMergeTS.Enabled = True

                If Not TSBuildSequenceItemList() Then
                    Exit Sub
                End If

            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected page index of TabControl. If reading it throws, the error is shown and
    ''' the function returns 0, the default for Integer.
    ''' </summary>
    Public Function SignatureCurrentSelectedTabpage() As Integer
        Try
            SignatureCurrentSelectedTabpage = TabControl.SelectedIndex()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets the page of TabControl by index. Any exception is shown rather than passed to the
    ''' caller.
    ''' </summary>
    Public Function SetTabpage(ByVal iTabPage As Integer) As Integer
        Try
            TabControl.SelectedIndex = iTabPage
        Catch ex As System.Exception
            DisplayException(ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Sets every troubleshooting button and radio button to the same state at once. Turning them
    ''' on also enables Next, Previous and Remove regardless of position, so EnableBrowseButtons
    ''' must run afterwards to make those three match the current selection again.
    ''' </summary>
    Private Sub TSEnableButtons(ByVal flag As Boolean)
        Try
            btnPrevious.Enabled = flag
            btnMergeTS.Enabled = flag
            btnCopyTS.Enabled = flag
            btnNext.Enabled = flag
            btnPrintTS.Enabled = flag
            btnRemoveTS.Enabled = flag
            btnSetCompareTS.Enabled = flag
            btnStoreTS.Enabled = flag
            btnSummaryTS.Enabled = flag
            btnUpdateTS.Enabled = flag
            btnDeleteTS.Enabled = flag
            btnTSScanList.Enabled = flag
            radio1TS.Enabled = flag
            radio2TS.Enabled = flag
            radio3TS.Enabled = flag
            radio4TS.Enabled = flag
            radio5TS.Enabled = flag


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
