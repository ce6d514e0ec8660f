''' <summary>
''' Every option on this form is copied into the shared EvreniaFileClass object, and that object
''' does the scanning. The form only gates which controls can be used. The expected order is: browse
''' for the XML (and optionally the F2B) file, then PreProcess to fill the net and component lists,
''' then pick options, then Process. Each button is enabled only when the step before it has run.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Picks the board's XML file. PreProcess is disabled first, so a cancelled or failed browse
    ''' cannot leave it enabled for a file that was never chosen.
    ''' </summary>
    Private Sub btnBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseXML.Click
        Dim sFile As String
        Try
            Me.btnPreProcess.Enabled = False
            ' The suggested name drops the last five characters of the name from GetFileName and
            ' adds ".XML". For example, "Board1.abcd" (11 characters) becomes "Board1" and then
            ' "Board1.XML". A name shorter than five characters makes Substring throw, and the
            ' Catch below reports it.
            sFile = GetFileName(EvreniaFileClass.ExportBoardPath)
            sFile = sFile.Substring(0, sFile.Length - 5) + ".XML"
            OpenFileDialog1.FileName = sFile
            OpenFileDialog1.AutoUpgradeEnabled = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "XML Files (*.xml)|*.xml"
            OpenFileDialog1.InitialDirectory = EvreniaFileClass.ExportCADPath
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.SupportMultiDottedExtensions = True
            OpenFileDialog1.Title = "Select Evrenia XML File"
            OpenFileDialog1.ValidateNames = True
            ' FilePath is set, and PreProcess is enabled, only when the user confirms with OK.
            ' Cancel just blanks the text box.
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.txtXMLFile.Text = OpenFileDialog1.FileName
                If OpenFileDialog1.FileName <> "" Then
                    EvreniaFileClass.FilePath = OpenFileDialog1.FileName
                    Me.btnPreProcess.Enabled = True
                End If
            Else
                Me.txtXMLFile.Text = ""
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Picks the F2B file and stores it in CCFile. Unlike the XML browse, this never gates
    ''' PreProcess or Process, so the F2B file is optional as far as this form is concerned.
    ''' </summary>
    Private Sub btnBrowseF2B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseF2B.Click
        Dim sFile As String
        Try

            sFile = GetFileName(EvreniaFileClass.ExportBoardPath)
            sFile = sFile.Substring(0, sFile.Length - 5) + ".F2B"
            OpenFileDialog1.FileName = sFile
            OpenFileDialog1.AutoUpgradeEnabled = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "F2B Files (*.F2B)|*.f2b"
            OpenFileDialog1.InitialDirectory = EvreniaFileClass.ExportCADPath
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.SupportMultiDottedExtensions = True
            OpenFileDialog1.Title = "Select Evrenia F2B File"
            OpenFileDialog1.ValidateNames = True
            ' On Cancel only the text box is blanked. CCFile keeps any file chosen earlier.
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.txtF2BFile.Text = OpenFileDialog1.FileName
                If OpenFileDialog1.FileName <> "" Then
                    EvreniaFileClass.CCFile = OpenFileDialog1.FileName
                End If
            Else
                Me.txtF2BFile.Text = ""
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Scans the chosen XML file ahead of time so that the net and component lists exist before any
    ''' option depends on them.
    ''' </summary>
    Private Sub btnPreProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreProcess.Click
        Try
            Dim i As Integer
            ' The results list box is handed over before PreScanFile runs, so the scan has
            ' somewhere to report its progress.
            EvreniaFileClass.ResultsObject = Me.lbResults
            EvreniaFileClass.PreScanFile()
            cbCommonNet.Items.Clear()
            ' scNets is read from index 1 to Count, so it is treated as a 1-based collection. The
            ' same pattern is used for scComponents and scNodes elsewhere on this form.
            For i = 1 To EvreniaFileClass.scNets.Count
                cbCommonNet.Items.Add(EvreniaFileClass.scNets(i).ToString)
            Next
            ' Setting Sorted after the items are added sorts them alphabetically. The order of the
            ' net list therefore never depends on the file order.
            cbCommonNet.Sorted = True
            cbCommonNet.Refresh()
            ' Import options and Process become available only here. If PreScanFile throws, they
            ' stay disabled and the lists the later handlers read are never filled.
            Me.gbImportOptions.Enabled = True
            Me.btnProcess.Enabled = True
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Net Options are enabled while either net sequence is checked. The same rule is repeated in
    ''' the bottom-side handler so that it holds whichever box changes.
    ''' </summary>
    Private Sub chkNetTopSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNetTopSequence.CheckedChanged
        Try
            If chkNetTopSequence.CheckState = CheckState.Checked Or Me.chkNetBottomSequence.CheckState = CheckState.Checked Then
                Me.gbNetOptions.Enabled = True
            Else
                Me.gbNetOptions.Enabled = False
            End If

            ' With only the top net sequence checked there is nothing to choose between, so
            ' Preferred Side is locked. Every time top is checked it is reset to index 0 ("Top"),
            ' even when the bottom sequence is also checked.
            If Me.chkNetTopSequence.CheckState = CheckState.Checked Then
                If Me.chkNetBottomSequence.CheckState = CheckState.Checked Then
                    Me.cbPreferredSide.Enabled = True
                Else
                    Me.cbPreferredSide.Enabled = False
                End If
                Me.cbPreferredSide.SelectedIndex = 0
            End If

            ' The top slot matters only when some top-side sequence, either net or component, will
            ' be built.
            If Me.chkNetTopSequence.CheckState = CheckState.Checked Or Me.chkComponentTopSequence.CheckState = CheckState.Checked Then
                Me.cbTopSideSlot.Enabled = True
            Else
                Me.cbTopSideSlot.Enabled = False
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the top-side handler, but when both net sequences are checked it sets Preferred
    ''' Side to index 1 ("Bottom"), and with only the top one checked it sets index 0 ("Top").
    ''' With only the bottom sequence checked, the side selection is
    ''' left as it was.
    ''' </summary>
    Private Sub chkNetBottomSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNetBottomSequence.CheckedChanged
        Try
            If chkNetTopSequence.CheckState = CheckState.Checked Or chkNetBottomSequence.CheckState = CheckState.Checked Then
                Me.gbNetOptions.Enabled = True
            Else
                Me.gbNetOptions.Enabled = False
            End If

            If Me.chkNetTopSequence.CheckState = CheckState.Checked Then
                If Me.chkNetBottomSequence.CheckState = CheckState.Checked Then
                    Me.cbPreferredSide.Enabled = True
                    Me.cbPreferredSide.SelectedIndex = 1
                Else
                    Me.cbPreferredSide.Enabled = False
                    Me.cbPreferredSide.SelectedIndex = 0
                End If
            End If


            ' The bottom slot is enabled while either bottom-side sequence, net or component, is
            ' checked.
            If Me.chkNetBottomSequence.CheckState = CheckState.Checked Or Me.chkComponentBottomSequence.CheckState = CheckState.Checked Then
                Me.cbBottomSideSlot.Enabled = True
            Else
                Me.cbBottomSideSlot.Enabled = False
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Component Options are enabled while either component sequence is checked.
    ''' </summary>
    Private Sub chkComponentTopSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkComponentTopSequence.CheckedChanged
        Try
            If Me.chkComponentTopSequence.CheckState = CheckState.Checked Or _
                Me.chkComponentBottomSequence.CheckState = CheckState.Checked Then
                Me.gbComponentOptions.Enabled = True
            Else
                Me.gbComponentOptions.Enabled = False
            End If

            ' This handler and the component-bottom handler enable Preferred Side when any
            ' component sequence and any net sequence are checked together. The net handlers use a
            ' different rule, so the enabled state reflects whichever of the four handlers ran
            ' last.
            If (Me.chkComponentTopSequence.CheckState = CheckState.Checked Or _
                Me.chkComponentBottomSequence.CheckState = CheckState.Checked ) And _
                (Me.chkNetTopSequence.CheckState = CheckState.Checked Or _
                Me.chkNetBottomSequence.CheckState = CheckState.Checked) Then
                Me.cbPreferredSide.Enabled = True
            Else
                Me.cbPreferredSide.Enabled = False
            End If

            If Me.chkNetTopSequence.CheckState = CheckState.Checked Or Me.chkComponentTopSequence.CheckState = CheckState.Checked Then
                Me.cbTopSideSlot.Enabled = True
            Else
                Me.cbTopSideSlot.Enabled = False
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as the component-top handler, applied from the bottom-side checkbox. The last
    ''' block gates the bottom slot instead of the top one.
    ''' </summary>
    Private Sub chkComponentBottomSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkComponentBottomSequence.CheckedChanged
        Try
            If Me.chkComponentTopSequence.CheckState = CheckState.Checked Or _
                Me.chkComponentBottomSequence.CheckState = CheckState.Checked Then
                Me.gbComponentOptions.Enabled = True
            Else
                Me.gbComponentOptions.Enabled = False
            End If

            If (Me.chkComponentTopSequence.CheckState = CheckState.Checked Or _
                Me.chkComponentBottomSequence.CheckState = CheckState.Checked) And _
                (Me.chkNetTopSequence.CheckState = CheckState.Checked Or _
                Me.chkNetBottomSequence.CheckState = CheckState.Checked) Then
                Me.cbPreferredSide.Enabled = True
            Else
                Me.cbPreferredSide.Enabled = False
            End If


            If Me.chkNetBottomSequence.CheckState = CheckState.Checked Or Me.chkComponentBottomSequence.CheckState = CheckState.Checked Then
                Me.cbBottomSideSlot.Enabled = True
            Else
                Me.cbBottomSideSlot.Enabled = False
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub


    ''' <summary>
    ''' Turns the dual-head options on or off together. chkTwoPinProber's handler toggles the same
    ''' 2-and-3-pin boxes and the common net, so unchecking either prober box disables them even if
    ''' the other box is still checked. Common Lead is controlled only from here.
    ''' </summary>
    Private Sub chkTwoHeadedProber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTwoHeadedProber.CheckedChanged
        Try
            If Me.chkTwoHeadedProber.CheckState = CheckState.Checked Then
                Me.chk2And3PinToPin.Enabled = True
                Me.chk2And3ToCommon.Enabled = True
                Me.chkCommonLead.Enabled = True
                Me.cbCommonNet.Enabled = True

            Else
                Me.chk2And3PinToPin.Enabled = False
                Me.chk2And3ToCommon.Enabled = False
                Me.chkCommonLead.Enabled = False
                Me.cbCommonNet.Enabled = False

            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub


    ''' <summary>
    ''' Unchecking does more than disable the Select button. It clears every component's Exclude
    ''' flag through ExcludeComponents, so earlier choices cannot linger into Process.
    ''' </summary>
    Private Sub chkExcludeComponents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeComponents.CheckedChanged
        Try
            If chkExcludeComponents.CheckState = CheckState.Checked Then
                Me.btnSelectExcludeComponents.Enabled = True
            Else
                Me.btnSelectExcludeComponents.Enabled = False
                ExcludeComponents(Nothing, True)
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Unchecking drops the include list entirely (Nothing), rather than keeping the last selection
    ''' for later.
    ''' </summary>
    Private Sub chkIncludeNetsOfComponents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeNetsOfComponents.CheckedChanged
        Try
            If chkIncludeNetsOfComponents.CheckState = CheckState.Checked Then
                Me.btnSelectIncludeNetsOfComponents.Enabled = True
            Else
                Me.btnSelectIncludeNetsOfComponents.Enabled = False
                EvreniaFileClass.IncludeOnlyNets = Nothing
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' As with the include list, unchecking sets ExcludeNets to Nothing, so a later Process sees no
    ''' exclusions.
    ''' </summary>
    Private Sub chkExcludeNets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeNets.CheckedChanged
        Try
            If chkExcludeNets.CheckState = CheckState.Checked Then
                Me.btnSelectExcludeNets.Enabled = True
            Else
                Me.btnSelectExcludeNets.Enabled = False
                EvreniaFileClass.ExcludeNets = Nothing
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Copies every option into EvreniaFileClass, then runs ScanFile up to twice: the component
    ''' pass first, then the net pass. Each pass sets FileOutputType and the side flags just before
    ''' its scan, because both passes share the same properties.
    ''' </summary>
    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        Try
            'Handle PinToGround and PintoPin
            EvreniaFileClass.TwoHeadedProber = chkTwoHeadedProber.Checked
            EvreniaFileClass.TwoPinProber = chkTwoPinProber.Checked
            EvreniaFileClass.CommonLead = chkCommonLead.Checked
            ' An empty string stands for "no selection" for the common net and both common nodes,
            ' so these properties are never left holding Nothing.
            If cbCommonNet.SelectedItem Is Nothing Then
                EvreniaFileClass.CommonNet = ""
            Else
                EvreniaFileClass.CommonNet = cbCommonNet.SelectedItem.ToString()
            End If
            If cbCommonNodeTop.SelectedItem Is Nothing Then
                EvreniaFileClass.CommonNodeTop = ""
            Else
                EvreniaFileClass.CommonNodeTop = cbCommonNodeTop.SelectedItem.ToString()
            End If

            If cbCommonNodeBottom.SelectedItem Is Nothing Then
                EvreniaFileClass.CommonNodeBottom = ""
            Else
                EvreniaFileClass.CommonNodeBottom = cbCommonNodeBottom.SelectedItem.ToString()
            End If
            EvreniaFileClass.PinToPin = chk2And3PinToPin.Checked
            EvreniaFileClass.PinToGround = chk2And3ToCommon.Checked
            'handle Net Priority
            EvreniaFileClass.ExportNetPriority = cbOrder.SelectedIndex
            'Handle All Nodes
            If chkAllNodes.CheckState = CheckState.Checked Then
                ' Checking All Nodes stores 1 and leaving it clear stores 0. Here 1 is what
                ' corresponds to probing all nodes.
                EvreniaFileClass.ExportOneNode = 1
            Else
                EvreniaFileClass.ExportOneNode = 0
            End If
            'Handle Limit of Nodes
            EvreniaFileClass.NetNodeLimit = nudNodeLimit.Value
            'Handle the Component Options
            EvreniaFileClass.ExportViasAsComponents = chkViasAsComponents.Checked
            EvreniaFileClass.ExportTestpointsAsComponents = chkTestpointsAsComponents.Checked
            EvreniaFileClass.ExportExcludedComponents = chkExcludeComponents.Checked
            EvreniaFileClass.ExportIncludedComponentNets = chkIncludeNetsOfComponents.Checked
            'HAndle Net Options
            EvreniaFileClass.ExportExcludedNets = chkExcludeNets.Checked
            ' The node types go across as plain Booleans. Probes, board spacers and optimisation
            ' method are always sent as False, 0 and 0, whatever the form shows.
            EvreniaFileClass.ExportPins = chkPins.Checked
            EvreniaFileClass.ExportVias = chkVias.Checked
            EvreniaFileClass.ExportTestPoints = chkTestpoints.Checked
            EvreniaFileClass.ExportProbes = False

            'Handle the Side
            EvreniaFileClass.ExportSide = cbPreferredSide.SelectedIndex
            'Handle Side Slots
            EvreniaFileClass.ExportSlotTop = cbTopSideSlot.SelectedIndex
            ' The indices follow the designer's item order. Preferred side is 0 Top, 1 Bottom.
            ' Each slot is 0 Top, 1 Middle, 2 Bottom, 3 Base. Order is 0 Testpoints->Pins->Vias
            ' through 3 Pins->Vias->Testpoints. Any of them is -1 if no item is selected.
            EvreniaFileClass.ExportSlotBottom = cbBottomSideSlot.SelectedIndex
            'Handle the Spacers
            EvreniaFileClass.ExportBoardSpacers = 0
            'Handle the Optimization Type
            EvreniaFileClass.ExportOptomizeMethod = 0
            EvreniaFileClass.OrderRefDesPrefix = Me.chkOrderRefDesPrefix.Checked
            ' Old results are cleared and the form repainted before the scans start, so the empty
            ' list shows while ScanFile runs.
            Me.lbResults.Items.Clear()
            EvreniaFileClass.ResultsObject = Me.lbResults
            Me.Refresh()
            If Me.chkComponentTopSequence.CheckState = CheckState.Checked Or Me.chkComponentBottomSequence.CheckState = CheckState.Checked Then
                EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent
                ' The side flags are passed as the strings "True" or "False", produced by
                ' Boolean.ToString.
                EvreniaFileClass.ExportTopSide = chkComponentTopSequence.Checked.ToString()
                EvreniaFileClass.ExportBottomSide = chkComponentBottomSequence.Checked.ToString()

                EvreniaFileClass.ScanFile()
            End If
            If Me.chkNetTopSequence.CheckState = CheckState.Checked Or Me.chkNetBottomSequence.CheckState = CheckState.Checked Then
                EvreniaFileClass.ExportTopSide = chkNetTopSequence.Checked.ToString()
                EvreniaFileClass.ExportBottomSide = chkNetBottomSequence.Checked.ToString()
                EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet
                EvreniaFileClass.ScanFile()
            End If
            ' Processed is set only if both scans finish. An exception in either one jumps to the
            ' Catch and leaves it unchanged.
            EvreniaFileClass.Processed = True
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form. Any failure during Close is shown through DisplayError like every other
    ''' handler.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try

            Me.Close()
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub


    ''' <summary>
    ''' The Order combo is usable only when pins and vias are both included. The testpoint checkbox
    ''' plays no part in this rule.
    ''' </summary>
    Private Sub chkPins_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPins.CheckedChanged
        Try

            If chkPins.CheckState = CheckState.Checked And chkVias.CheckState = CheckState.Checked Then
                Me.cbOrder.Enabled = True
            Else
                Me.cbOrder.Enabled = False
            End If

        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    Private Sub chkVias_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVias.CheckedChanged

        Try
            If chkPins.CheckState = CheckState.Checked And chkVias.CheckState = CheckState.Checked Then
                Me.cbOrder.Enabled = True
            Else
                Me.cbOrder.Enabled = False
            End If

        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub


    ''' <summary>
    ''' Shows the selection dialog with every component from the pre-scan. The chosen list is read
    ''' after the dialog closes, whatever button closed it.
    ''' </summary>
    Private Sub btnSelectExcludeComponents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectExcludeComponents.Click
        Dim frmSelect As frmSelect
        Dim i As Integer

        Try

            frmSelect = New frmSelect()
            frmSelect.lblInstructions.Text = "Select the Components to exclude from the test."
            frmSelect.lblCADItems.Text = "Components:"
            frmSelect.lbSelectItems.Sorted = True
            frmSelect.lbCADItems.Items.Clear()
            For i = 1 To EvreniaFileClass.scComponents.Count
                frmSelect.lbCADItems.Items.Add(EvreniaFileClass.scComponents(i).ToString)
            Next
            frmSelect.lbCADItems.Refresh()
            frmSelect.ShowDialog(Me)

            ' An empty selection clears all exclusions. A non-empty one marks exactly the chosen
            ' reference designators, and all others are set back to not excluded.
            If frmSelect.lbSelectItems.Items.Count > 0 Then
                ExcludeComponents(frmSelect.lbSelectItems, False)
            Else

                ExcludeComponents(frmSelect.lbSelectItems, True)
            End If

            frmSelect.Dispose()


        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Sets or clears the Exclude flag on the components of the board type or types being exported.
    ''' bClear=True resets every flag to False. Otherwise a component is excluded exactly when its
    ''' RefDes is in lbSelected, and a Nothing list leaves the flags unchanged.
    ''' </summary>
    Private Sub ExcludeComponents(ByRef lbSelected As System.Windows.Forms.ListBox, ByVal bClear As Boolean)
        Dim k As Integer
        Dim i As Integer
        Dim j As Integer
        ' ExportBoardNumber -1 means every board is visited. A board type shared by several boards
        ' is processed once per board, with the same outcome each time.
        If EvreniaFileClass.ExportBoardNumber = -1 Then
            ' Boards and BoardTypes are indexed from 1 to Count, so they are treated as 1-based
            ' collections.
            For i = 1 To EvreniaFileClass.Boards.Count
                For k = 1 To EvreniaFileClass.BoardTypes.Count
                    If EvreniaFileClass.Boards(i).BoardType = EvreniaFileClass.BoardTypes(k).BoardID Then
                        Exit For
                    End If

                Next
                ' When no board type matches, the For loop leaves k at Count+1. For example, with
                ' 3 types and no match, k is 4, and this test skips the board.
                If k <= EvreniaFileClass.BoardTypes.Count Then
                    For j = 1 To EvreniaFileClass.BoardTypes(k).Components.Count
                        If bClear = True Then
                            EvreniaFileClass.BoardTypes(k).Components(j).Exclude = False
                        Else
                            If Not lbSelected Is Nothing Then
                                If lbSelected.Items.Contains(EvreniaFileClass.BoardTypes(k).Components(j).RefDes) Then
                                    EvreniaFileClass.BoardTypes(k).Components(j).Exclude = True
                                Else
                                    EvreniaFileClass.BoardTypes(k).Components(j).Exclude = False
                                End If
                            End If
                        End If

                    Next
                Else
                    'not found skip it
                End If
            Next
        Else
            ' A single board is handled here. ExportBoardNumber is 0-based while Boards is
            ' 1-based, hence the +1: the value 0 set in frmMain_Load selects Boards(1).
            For k = 1 To EvreniaFileClass.BoardTypes.Count
                If EvreniaFileClass.Boards(EvreniaFileClass.ExportBoardNumber + 1).BoardType = EvreniaFileClass.BoardTypes(k).BoardID Then
                    Exit For
                End If

            Next
            If k <= EvreniaFileClass.BoardTypes.Count Then
                For j = 1 To EvreniaFileClass.BoardTypes(k).Components.Count
                    If bClear = True Then
                        EvreniaFileClass.BoardTypes(k).Components(j).Exclude = False
                    Else
                        If Not lbSelected Is Nothing Then
                            If lbSelected.Items.Contains(EvreniaFileClass.BoardTypes(k).Components(j).RefDes) Then
                                EvreniaFileClass.BoardTypes(k).Components(j).Exclude = True
                            Else
                                EvreniaFileClass.BoardTypes(k).Components(j).Exclude = False
                            End If
                        End If
                    End If
                Next
            Else
                'not found skip it
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds IncludeOnlyNets from the net of every pin of each selected component. It uses the
    ''' same board and board-type lookup as ExcludeComponents, including the Count+1 "not found"
    ''' test.
    ''' </summary>
    Private Sub btnSelectIncludeNetsOfComponents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectIncludeNetsOfComponents.Click
        Dim frmSelect As frmSelect
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim n As Integer
        Dim l As Integer
        Try

            frmSelect = New frmSelect()
            frmSelect.lblInstructions.Text = "Select the Nets of Components to include in the test."
            frmSelect.lblCADItems.Text = "Components:"
            frmSelect.lbSelectItems.Sorted = True
            frmSelect.lbCADItems.Items.Clear()
            For i = 1 To EvreniaFileClass.scComponents.Count
                frmSelect.lbCADItems.Items.Add(EvreniaFileClass.scComponents(i).ToString)
            Next
            frmSelect.lbCADItems.Refresh()
            frmSelect.ShowDialog()
            ' n restarts at 0 and the array is grown by one with each pin, so an earlier list is
            ' overwritten from the start. A net reached through several pins is stored once per
            ' pin. For example, selecting R1 and C1, each with pins on GND and VCC, stores four
            ' names, and each of the two nets appears twice.
            n = 0
            If frmSelect.lbSelectItems.Items.Count > 0 Then
                If EvreniaFileClass.ExportBoardNumber = -1 Then
                    For k = 1 To EvreniaFileClass.Boards.Count
                        For j = 1 To EvreniaFileClass.BoardTypes.Count
                            If EvreniaFileClass.Boards(k).BoardType = EvreniaFileClass.BoardTypes(j).BoardID Then
                                Exit For
                            End If

                        Next
                        If j <= EvreniaFileClass.BoardTypes.Count Then
                            For i = 1 To EvreniaFileClass.BoardTypes(j).Components.Count
                                If frmSelect.lbSelectItems.Items.Contains(EvreniaFileClass.BoardTypes(j).Components(i).RefDes) Then
                                    For l = 1 To EvreniaFileClass.BoardTypes(j).Components(i).Pins.Count

                                        ReDim Preserve EvreniaFileClass.IncludeOnlyNets(n)

                                        EvreniaFileClass.IncludeOnlyNets(n) = EvreniaFileClass.BoardTypes(j).Components(i).Pins(l).NetName
                                        n = n + 1
                                    Next
                                End If

                            Next
                        Else
                            'not found skip it
                        End If
                    Next
                Else
                    ' Single-board case: Boards(ExportBoardNumber + 1) converts the 0-based board
                    ' number to the 1-based collection index.
                    For j = 1 To EvreniaFileClass.BoardTypes.Count
                        If EvreniaFileClass.Boards(EvreniaFileClass.ExportBoardNumber + 1).BoardType = EvreniaFileClass.BoardTypes(j).BoardID Then
                            Exit For
                        End If

                    Next
                    If j <= EvreniaFileClass.BoardTypes.Count Then
                        For i = 1 To EvreniaFileClass.BoardTypes(j).Components.Count
                            If frmSelect.lbSelectItems.Items.Contains(EvreniaFileClass.BoardTypes(j).Components(i).RefDes) Then
                                For l = 1 To EvreniaFileClass.BoardTypes(j).Components(i).Pins.Count
                                    ReDim Preserve EvreniaFileClass.IncludeOnlyNets(n)
                                    EvreniaFileClass.IncludeOnlyNets(n) = EvreniaFileClass.BoardTypes(j).Components(i).Pins(l).NetName
                                    n = n + 1
                                Next
                            End If

                        Next
                    Else
                        'not found skip it
                    End If
                End If
            Else
                ' Choosing nothing removes the include list, the same as unchecking the option.
                EvreniaFileClass.IncludeOnlyNets = Nothing
            End If

            frmSelect.Dispose()


        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub


    ''' <summary>
    ''' Replaces ExcludeNets with the nets chosen from the pre-scanned list. Because lbSelectItems
    ''' is sorted, the array holds the names in alphabetical order.
    ''' </summary>
    Private Sub btnSelectExcludeNets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectExcludeNets.Click
        Dim frmSelect As frmSelect
        Dim i As Integer
        Try

            frmSelect = New frmSelect()
            frmSelect.lblInstructions.Text = "Select the Nets to exclude from the test."
            frmSelect.lblCADItems.Text = "Nets:"
            frmSelect.lbSelectItems.Sorted = True
            frmSelect.lbCADItems.Items.Clear()
            For i = 1 To EvreniaFileClass.scNets.Count
                frmSelect.lbCADItems.Items.Add(EvreniaFileClass.scNets(i).ToString)
            Next
            frmSelect.lbCADItems.Refresh()
            frmSelect.ShowDialog(Me)

            If frmSelect.lbSelectItems.Items.Count > 0 Then
                ' The array is resized to exactly the number selected, and every slot is then
                ' overwritten, so no earlier entry survives.
                ReDim Preserve EvreniaFileClass.ExcludeNets(frmSelect.lbSelectItems.Items.Count - 1)
                For i = 0 To frmSelect.lbSelectItems.Items.Count - 1
                    EvreniaFileClass.ExcludeNets(i) = frmSelect.lbSelectItems.Items(i).ToString()
                Next
            Else
                EvreniaFileClass.ExcludeNets = Nothing
            End If

            frmSelect.Dispose()


        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Hands the title label to the shared glblTitle before anything else runs. It also sets the
    ''' defaults that later handlers rely on: component output, and board number 0, which picks the
    ''' first board.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        glblTitle = Me.lblTitle

        Me.Text = "Dorrovel XML Import " + System.Windows.Forms.Application.ProductVersion
        EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent
        EvreniaFileClass.ExportBoardNumber = 0

    End Sub

    ''' <summary>
    ''' The Select button for the ref des order is usable only while its checkbox is checked.
    ''' Unchecking does not clear RefDesPrefixOrder.
    ''' </summary>
    Private Sub chkOrderRefDesPrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOrderRefDesPrefix.CheckedChanged
        If chkOrderRefDesPrefix.CheckState = CheckState.Checked Then
            Me.btnSelectOrderRefDesPrefix.Enabled = True
        Else
            Me.btnSelectOrderRefDesPrefix.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose an ordered subset of ref des prefixes. Sorting is turned off so that
    ''' the array keeps the order in which the items were picked, and that order is the meaning of
    ''' the result.
    ''' </summary>
    Private Sub btnSelectOrderRefDesPrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOrderRefDesPrefix.Click
        Dim frmSelect As frmSelect
        Dim i As Integer
        Try
            frmSelect = New frmSelect()
            frmSelect.lblInstructions.Text = "Select the Ref Des sort order. Ref Des not selected will not be used for Common Node selection for nets."
            frmSelect.lblCADItems.Text = "Ref Des Prefix:"
            frmSelect.lbSelectItems.Sorted = False
            frmSelect.lbCADItems.Items.Clear()
            ' RefDesPrefixes is a 0-based array and is walked through its Length, unlike the
            ' 1-based collections used elsewhere on this form.
            For i = 0 To EvreniaFileClass.RefDesPrefixes.Length - 1

                'Get The First Prefixes
                frmSelect.lbCADItems.Items.Add(EvreniaFileClass.RefDesPrefixes(i))
            Next
            ' "VIA" is offered as a prefix only while vias are included in the net sequences.
            If chkVias.CheckState = CheckState.Checked Then

                frmSelect.lbCADItems.Items.Add("VIA")
            End If
            frmSelect.lbCADItems.Refresh()
            frmSelect.ShowDialog(Me)
            If frmSelect.lbSelectItems.Items.Count > 0 Then
                ReDim EvreniaFileClass.RefDesPrefixOrder(frmSelect.lbSelectItems.Items.Count - 1)
                For i = 0 To frmSelect.lbSelectItems.Items.Count - 1
                    EvreniaFileClass.RefDesPrefixOrder(i) = frmSelect.lbSelectItems.Items(i).ToString()
                Next
            Else
                ' ReDim with an upper bound of -1 produces a zero-length array rather than
                ' Nothing, so code reading RefDesPrefixOrder sees an empty order.
                ReDim EvreniaFileClass.RefDesPrefixOrder(-1)


            End If

            frmSelect.Dispose()
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the top and bottom common-node lists with the nodes of the chosen common net. Only a
    ''' side whose net or component sequence is checked at this moment gets filled, and checking a
    ''' sequence later does not refill it.
    ''' </summary>
    Private Sub cbCommonNet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCommonNet.SelectedIndexChanged
        Dim i As Integer
        Dim arrTokens As String()
        Dim sToken As String
        Try
            If cbCommonNet.SelectedItem IsNot Nothing AndAlso cbCommonNet.SelectedItem.ToString() <> "" Then
                If chkNetTopSequence.Checked Or chkComponentTopSequence.Checked Then
                    Me.cbCommonNodeTop.Enabled = True
                    Me.cbCommonNodeTop.Items.Clear()
                    For i = 1 To EvreniaFileClass.scNodes.Count
                        'Form the selected net name fromthe scNodes Net|Node
                        sToken = EvreniaFileClass.scNodes(i).ToString()
                        ' scNodes entries have the form "Net|Node". "GND|R1-2" splits into net
                        ' "GND" and node "R1-2". An entry that splits into any other number of
                        ' parts, such as "A|B|C", is skipped.
                        arrTokens = sToken.Split("|")
                        If (arrTokens.GetLength(0) = 2) Then
                            'Its the right format
                            If arrTokens(0) = cbCommonNet.SelectedItem.ToString() Then
                                Me.cbCommonNodeTop.Items.Add(arrTokens(1))
                            End If
                        End If
                    Next
                    Me.cbCommonNodeTop.Sorted = True
                    Me.cbCommonNodeTop.Refresh()
                End If
                If chkNetBottomSequence.Checked Or chkComponentBottomSequence.Checked Then
                    Me.cbCommonNodeBottom.Enabled = True
                    Me.cbCommonNodeBottom.Items.Clear()
                    For i = 1 To EvreniaFileClass.scNodes.Count
                        'Form the selected net name fromthe scNodes Net|Node
                        sToken = EvreniaFileClass.scNodes(i).ToString()
                        arrTokens = sToken.Split("|")
                        If (arrTokens.GetLength(0) = 2) Then
                            'Its the right format
                            If arrTokens(0) = cbCommonNet.SelectedItem.ToString() Then
                                Me.cbCommonNodeBottom.Items.Add(arrTokens(1))
                            End If
                        End If
                    Next
                    Me.cbCommonNodeBottom.Sorted = True
                    Me.cbCommonNodeBottom.Refresh()
                End If
            Else

                ' Clearing the net selection disables both node combos but keeps their old items
                ' and selections. btnProcess_Click still reads those selections.
                Me.cbCommonNodeTop.Enabled = False
                Me.cbCommonNodeBottom.Enabled = False
            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try
    End Sub

    ''' <summary>
    ''' Handles chkTwoPinProber. It toggles the same 2-and-3-pin boxes and the common net as the
    ''' two-headed handler, but leaves Common Lead alone.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTwoPinProber.CheckedChanged
        Try
            If Me.chkTwoPinProber.CheckState = CheckState.Checked Then
                Me.chk2And3PinToPin.Enabled = True
                Me.chk2And3ToCommon.Enabled = True
                Me.cbCommonNet.Enabled = True

            Else
                Me.chk2And3PinToPin.Enabled = False
                Me.chk2And3ToCommon.Enabled = False
                Me.cbCommonNet.Enabled = False

            End If
        Catch ex As Exception
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub
End Class
