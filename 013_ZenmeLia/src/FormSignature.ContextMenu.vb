Imports System.Windows.Forms
Imports System.Collections.Generic
Imports DorrovelAppDLL
Imports HWVDBDatabase
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region " Member Variables "

    ''' <summary>
    ''' The ampersand makes R the access key of btnRemoveTS.
    ''' </summary>
    Private Const csRemoveText As String = "&Remove"

#End Region

#Region " Controls "

#End Region

#Region " Properties "


#End Region

#Region " Handlers "

    ''' <summary>
    ''' Builds the signature context menu from scratch on each popup. Which items appear depends on
    ''' the tab, the tester named in the signature row, tracker and prober presence, range mode,
    ''' software mode, multiple scan selection and whether the signature is tied to hardware.
    ''' </summary>
    Private Sub SigContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles SigContextMenu.Popup

        Dim nIndex As Int32
        Dim nSigIndex As Int32
        Dim drComp As DataRow = Nothing
        Dim psEvent As EventHandler
        Dim dtFamilyDisplay As DataTable = Nothing
        Dim strStimulusType As String
        Dim strTester As String
        Dim drComp2 As DataRow = Nothing

        Try

            ' Null handler for separator items; WinForms shows a "-" caption as a separator line.
            psEvent = Nothing

            'Clear the existing menu items for the signature context menu
            SigContextMenu.MenuItems.Clear()

            'Get information from the current signature dataset and set the
            '  appropriate tab's signature image
            strTester = "None"
            ' Only tabs 0 and 2 read the tester and stimulus, so on any other tab strTester stays
            ' "None" and the tester-specific block below adds nothing.
            strStimulusType = ""
            ' Tabs 0 and 2 use m_CurrentSig as picSignature_MouseDown left it, and quit with no
            ' menu items when that box has no signature data.
            Select Case TabControl.SelectedIndex
                Case 0
                    'Make sure the currently selected signature picturebox has data
                    If HaveSignatureData(m_CurrentSig) = False Then
                        Exit Sub
                    End If
                    'Find the selected signature data
                    If m_Signatures IsNot Nothing Then
                        nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                        If nSigIndex <> -1 Then
                            If m_Signatures(nSigIndex).dtSigData IsNot Nothing Then
                                If m_Signatures(nSigIndex).dtSigData.Rows IsNot Nothing Then
                                    ' Rows(0) needs at least one row. On an empty table the
                                    ' indexer throws, the Catch reports it, and the menu stays
                                    ' empty.
                                    If Not (m_Signatures(nSigIndex).dtSigData.Rows(0) Is Nothing) Then
                                        strTester = ConvertToString(m_Signatures(nSigIndex).dtSigData.Rows(0)("Tester")).Trim
                                        ' The stimulus type comes from the Resistance column; a
                                        ' value of "High" later removes the Real Time and Get
                                        ' Signature items.
                                        strStimulusType = ConvertToString(m_Signatures(nSigIndex).dtSigData.Rows(0)("Resistance"))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Case 2
                    'Make sure the currently selected signature picturebox has data
                    If HaveSignatureData(m_CurrentSig) = False Then
                        Exit Sub
                    End If
                    'Find the selected signature data
                    If m_SigsTS IsNot Nothing Then
                        nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                        If nSigIndex <> -1 Then
                            If m_SigsTS(nSigIndex).dtSigData IsNot Nothing Then
                                If m_SigsTS(nSigIndex).dtSigData.Rows IsNot Nothing Then
                                    If Not (m_SigsTS(nSigIndex).dtSigData.Rows(0) Is Nothing) Then
                                        strTester = ConvertToString(m_SigsTS(nSigIndex).dtSigData.Rows(0)("Tester")).Trim
                                        strStimulusType = ConvertToString(m_SigsTS(nSigIndex).dtSigData.Rows(0)("Resistance"))
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select

            'Begin adding menu items to the context menu

            nIndex = 0

            'Add a menu item for the ID strip
            If TabControl.SelectedIndex = peTabIndex.TabTracker Or TabControl.SelectedIndex = peTabIndex.TabScanner Or TabControl.SelectedIndex = peTabIndex.TabPreview Then
                'Show a restrict menu item options
                m_CurrentSig = CType(SigContextMenu.SourceControl, PictureBox)
                ' Tabs 3 to 5 get only Copy, Data and SigAssist for the box the menu opened on,
                ' then return before any edit or sync items are added.
                SigContextMenu.MenuItems.Add("Copy", New EventHandler(AddressOf SigCopy))
                nIndex += 1
                SigContextMenu.MenuItems.Add("Data", New EventHandler(AddressOf SigData))
                nIndex += 1
                SigContextMenu.MenuItems.Add("SigAssist", New EventHandler(AddressOf ShowSigAssist))
                nIndex += 1
                Exit Sub
            ElseIf TabControl.SelectedIndex = 6 Or TabControl.SelectedIndex = 7 Or TabControl.SelectedIndex = 8 Or TabControl.SelectedIndex = 9 Then
                'Show a restrict menu item options
                m_CurrentSig = CType(SigContextMenu.SourceControl, PictureBox)
                ' Tabs 6 to 9 get Copy alone.
                SigContextMenu.MenuItems.Add("Copy", New EventHandler(AddressOf SigCopy))
                nIndex += 1
                Exit Sub
            Else
                'Add menu items for a bitmap signature picturebox

                'Add signature control if needed
                If strTester = "Tracker" Or strTester = "" Then

                    ' Tracker items are added only when the tester is "Tracker" or blank and a
                    ' tracker object exists. nIndex always equals the item count, which the
                    ' offset-based disabling below relies on.
                    If g_Tracker IsNot Nothing Then
                        'Add a option to reprobe the pin signatures for the current
                        '  signature range if range mode
                        If m_RangeMode = True Then
                            SigContextMenu.MenuItems.Add("Reprobe Pin Signatures", New EventHandler(AddressOf SigReprobePin))
                            nIndex += 1
                            SigContextMenu.MenuItems.Add("Reprobe Opens", New EventHandler(AddressOf SigReprobeOpenPins))
                            nIndex += 1
                        End If

                        'Add a option to goto the tracker tab
                        SigContextMenu.MenuItems.Add("Tracker Tab", New EventHandler(AddressOf SigTrackerTab))
                        nIndex += 1

                        ' A High stimulus leaves out Real Time and Get Signature, so fewer items
                        ' exist and every nIndex offset below lands on a different item.
                        If strStimulusType <> "High" Then
                            SigContextMenu.MenuItems.Add("Real Time", New EventHandler(AddressOf SigRealTime))
                            ' nIndex is still the index of the item just added here, because it is
                            ' incremented only afterwards.
                            SigContextMenu.MenuItems(nIndex).Checked = m_SigRealtime
                            nIndex += 1
                            'Add a option to retrieve a signature
                            SigContextMenu.MenuItems.Add("Get Signature", New EventHandler(AddressOf SigGetSignature))
                            nIndex += 1
                        End If
                        If m_RangeMode = True Then
                            SigContextMenu.MenuItems.Add("Get Pin Signatures", New EventHandler(AddressOf SigGetPinSignatures))
                            nIndex += 1
                        End If

                        'Add a control option for replacing a signature
                        SigContextMenu.MenuItems.Add("Replace Signature", New EventHandler(AddressOf SigReplace))
                        nIndex += 1

                        If m_RangeMode = True Then
                            SigContextMenu.MenuItems.Add("Replace Pin Signatures", New EventHandler(AddressOf SigReplacePin))
                            nIndex += 1
                        End If

                        'Disable the control options if in tester or testonly mode
                        If g_SoftwareMode = SoftwareMode.Tester Or
                          g_SoftwareMode = SoftwareMode.TestOnly Or
                          g_SoftwareMode = SoftwareMode.Control Then
                            ' Range mode, non-High stimulus: there are eight items, nIndex is 8,
                            ' and this disables Replace Pin Signatures (7), Replace Signature (6)
                            ' and Tracker Tab (2). With a High stimulus nIndex is 6, so nIndex - 6
                            ' is Reprobe Pin Signatures. Pin mode disables only the last item,
                            ' Replace Signature.
                            If m_RangeMode = True Then
                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                SigContextMenu.MenuItems(nIndex - 6).Enabled = False
                            Else
                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                            End If
                        End If

                        'Check if multiple signature range are selected
                        If TabControl.SelectedIndex = peTabIndex.TabSignature And lstScans.SelectedItems.Count > 1 Then
                            ' Tab 0 with more than one selected scan disables the same offsets as
                            ' the software-mode check.
                            If m_RangeMode = True Then
                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                SigContextMenu.MenuItems(nIndex - 6).Enabled = False
                            Else
                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                            End If
                        End If

                        'Disable the pin/range signature options if the signature
                        '  has not been assigned to the hardware
                        Select Case TabControl.SelectedIndex
                            ' A signature whose HardwareSet is False loses its replace items:
                            ' Replace Pin Signatures and Replace Signature in range mode, or only
                            ' Replace Signature in pin mode.
                            Case 0
                                If m_Signatures IsNot Nothing Then
                                    nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                                    If nSigIndex <> -1 Then
                                        If m_Signatures(nSigIndex).HardwareSet = False Then
                                            If m_RangeMode = True Then
                                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                                SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                            Else
                                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                            End If
                                        End If

                                    End If
                                End If
                            Case 2
                                If m_SigsTS IsNot Nothing Then
                                    nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                                    If nSigIndex <> -1 Then
                                        If m_SigsTS(nSigIndex).HardwareSet = False Then
                                            If m_RangeMode = True Then
                                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                                SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                            Else
                                                SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                            End If
                                        End If

                                    End If
                                End If
                        End Select


                        'Add menu item seperator
                        SigContextMenu.MenuItems.Add("-", psEvent)
                        ' The separator is added only when the tracker block ran, so a missing
                        ' tracker leaves no empty group.
                        nIndex += 1

                    End If

                ElseIf strTester <> "None" Then

                    ' Any other named tester gets the external-tester handlers. No device object
                    ' is checked first, and Real Time and Get Signature are always included.
                    If m_RangeMode = True Then
                        SigContextMenu.MenuItems.Add("Reprobe Pin Signatures", New EventHandler(AddressOf SigExternalReprobePin))
                        nIndex += 1
                    End If
                    SigContextMenu.MenuItems.Add("Real Time", New EventHandler(AddressOf SigExternalRealTime))
                    SigContextMenu.MenuItems(nIndex).Checked = m_SigRealtime
                    nIndex += 1
                    SigContextMenu.MenuItems.Add("Get Signature", New EventHandler(AddressOf SigGetExternalSignature))
                    nIndex += 1
                    If m_RangeMode = True Then
                        SigContextMenu.MenuItems.Add("Get Pin Signatures", New EventHandler(AddressOf SigGetExternalPinSignatures))
                        nIndex += 1
                    End If
                    SigContextMenu.MenuItems.Add("Replace Signature", New EventHandler(AddressOf SigExternalReplace))
                    nIndex += 1
                    If m_RangeMode = True Then
                        SigContextMenu.MenuItems.Add("Replace Pin Signatures", New EventHandler(AddressOf SigExternalReplacePin))
                        nIndex += 1
                    End If
                    If g_SoftwareMode = SoftwareMode.Tester Or
                   g_SoftwareMode = SoftwareMode.TestOnly Or
                   g_SoftwareMode = SoftwareMode.Control Then
                        ' Range mode has six items, so nIndex is 6 and this disables Replace Pin
                        ' Signatures (5), Replace Signature (4) and Reprobe Pin Signatures (0).
                        ' Pin mode has three items, and nIndex - 1 is Replace Signature.
                        If m_RangeMode = True Then
                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                            SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                            SigContextMenu.MenuItems(nIndex - 6).Enabled = False
                        Else
                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                        End If
                    End If

                    'Check if multiple signature range are selected
                    If TabControl.SelectedIndex = peTabIndex.TabSignature And lstScans.SelectedItems.Count > 1 Then
                        ' In range mode this disables the same three items as above. In pin mode
                        ' nIndex is 3, so nIndex - 2 is index 1, Get Signature.
                        If m_RangeMode = True Then
                            SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                            SigContextMenu.MenuItems(nIndex - 6).Enabled = False
                        Else
                            SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                        End If
                    End If

                    ' Same HardwareSet rule as the tracker block: the last one or two items are
                    ' the replace items.
                    Select Case TabControl.SelectedIndex
                        Case 0
                            If m_Signatures IsNot Nothing Then
                                nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                                If nSigIndex <> -1 Then
                                    If m_Signatures(nSigIndex).HardwareSet = False Then
                                        If m_RangeMode = True Then
                                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                            SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                        Else
                                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                        End If
                                    End If

                                End If
                            End If
                        Case 2
                            If m_SigsTS IsNot Nothing Then
                                nSigIndex = GetSignatureBoxIndex(m_CurrentSig)
                                If nSigIndex <> -1 Then
                                    If m_SigsTS(nSigIndex).HardwareSet = False Then
                                        If m_RangeMode = True Then
                                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                            SigContextMenu.MenuItems(nIndex - 2).Enabled = False
                                        Else
                                            SigContextMenu.MenuItems(nIndex - 1).Enabled = False
                                        End If
                                    End If

                                End If
                            End If
                    End Select

                    'Add menu item seperator
                    SigContextMenu.MenuItems.Add("-", psEvent)
                    nIndex += 1

                End If

            End If

            ' Update Component is offered only on the troubleshooting tab.
            If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then

                'Add a option for updating the component
                SigContextMenu.MenuItems.Add("Update Component", New EventHandler(AddressOf TSUpdateComponent))
                nIndex += 1
            End If

            'Add a option for syncing the current sig either the
            '  pin range of the current sig
            SigContextMenu.MenuItems.Add("Sync Pin/Range", New EventHandler(AddressOf SigSyncPinRange))
            ' Every tab that reaches this point, meaning any tab other than 3 to 9, gets these
            ' sync and edit items.
            nIndex += 1
            'Add a option for editing the component/net range
            SigContextMenu.MenuItems.Add("Edit Range", New EventHandler(AddressOf SigEditRange))
            nIndex += 1
            'Add a option for disabling the component/net range
            SigContextMenu.MenuItems.Add("Disable Range", New EventHandler(AddressOf SigDisableRange))
            nIndex += 1
            'Add a option for editing the component/net pin and prober position
            SigContextMenu.MenuItems.Add("Edit Pin", New EventHandler(AddressOf SigEditPin))
            nIndex += 1
            'Add a option for editing the current component/net name
            SigContextMenu.MenuItems.Add("Edit Comp/Net", New EventHandler(AddressOf SigEditCompNet))
            nIndex += 1
            'Add a option for teaching the current pin
            If Not g_Prober Is Nothing Then
                ' Both teach items need a prober object.
                SigContextMenu.MenuItems.Add("Teach Pin", New EventHandler(AddressOf SigTeachPin))
                nIndex += 1

                SigContextMenu.MenuItems.Add("Teach Height Pin", New EventHandler(AddressOf SigTeachHeightPin))
                nIndex += 1
            End If

            'Add menu item seperator
            SigContextMenu.MenuItems.Add("-", psEvent)
            nIndex += 1

            'Get the current component tester
            g_Sequence.GetCurrentDataRow(drComp)
            'Add a menu option for editing all components of the
            '  same type and tester
            Select Case TabControl.SelectedIndex
                ' Group Edit and Net Edit use tab 0 handlers here and TS handlers on tab 2, and
                ' only when that tab's signature array exists. Net Edit also needs the current
                ' sequence row to have the type "Components"; drComp stays Nothing when no current
                ' row is returned.
                Case 0
                    If m_Signatures IsNot Nothing Then
                        'Add a option for group editing all the components
                        '  of the same device type
                        SigContextMenu.MenuItems.Add("Group Edit", New EventHandler(AddressOf SigGroupEdit))
                        nIndex += 1

                        'Display net edit if type is component
                        If drComp IsNot Nothing Then
                            If ConvertToString(drComp("Type")) = "Components" Then
                                'Add a option for group editing all the nets
                                SigContextMenu.MenuItems.Add("Net Edit", New EventHandler(AddressOf SigNetEdit))
                                nIndex += 1
                            End If
                        End If
                    End If
                Case 2
                    If m_SigsTS IsNot Nothing Then
                        'Add a option for group editing all the components
                        '  of the same device type and tester
                        SigContextMenu.MenuItems.Add("Group Edit", New EventHandler(AddressOf TSGroupEdit))
                        nIndex += 1

                        'Display net edit if type is component
                        If drComp IsNot Nothing Then
                            If ConvertToString(drComp("Type")) = "Components" Then
                                'Add a option for group editing all the nets
                                SigContextMenu.MenuItems.Add("Net Edit", New EventHandler(AddressOf TSNetEdit))
                                nIndex += 1
                            End If
                        End If
                    End If
            End Select


            'Add menu item seperator
            SigContextMenu.MenuItems.Add("-", psEvent)
            nIndex += 1

            ' As with the tracker block, SigAssist is offered only for a "Tracker" or blank
            ' tester. Tabs other than 0 and 2 keep "None" and never get it here.
            If (strTester = "Tracker" Or strTester = "") Then
                'Add a menu item for signature assistance
                SigContextMenu.MenuItems.Add("SigAssist", New EventHandler(AddressOf ShowSigAssist))
                nIndex += 1
            End If

            'Add a option syncing the CAD data
            SigContextMenu.MenuItems.Add("Sync CAD", New EventHandler(AddressOf SigSyncCAD))
            nIndex += 1

            ' On tab 2, Sync Image is always added once troubleshooting signatures exist, and Sync
            ' Grid is added as well when the component looked up by m_TSCompNetId has its Grid
            ' flag set.
            Select Case TabControl.SelectedIndex
                Case 2
                    If m_SigsTS IsNot Nothing Then
                        g_Component.GetDataTable(dtFamilyDisplay)
                        g_Component.GetDataRow(m_TSCompNetId.ToString, drComp2)
                        If drComp2 IsNot Nothing Then
                            ' A missing component row skips Sync Grid but still adds Sync Image.
                            If ConvertToBoolean(drComp2("Grid")) = True Then
                                SigContextMenu.MenuItems.Add("Sync Grid", New EventHandler(AddressOf TSSyncGrid))
                                nIndex += 1
                            End If
                        End If
                        SigContextMenu.MenuItems.Add("Sync Image", New EventHandler(AddressOf TSSyncImage))
                        nIndex += 1
                    End If
            End Select


            'Add menu item seperator
            SigContextMenu.MenuItems.Add("-", psEvent)
            nIndex += 1

            'Add a option for copying the current signature
            SigContextMenu.MenuItems.Add("Copy", New EventHandler(AddressOf SigCopy))
            nIndex += 1

            'Add a menu item for displaying signature data to the
            '  information window
            SigContextMenu.MenuItems.Add("Data", New EventHandler(AddressOf SigData))
            nIndex += 1

            'Add a option for changing the signature range/pin mode
            If m_RangeMode = True Then
                ' The menu offers the mode that is not active, so it toggles between range and pin
                ' mode.
                SigContextMenu.MenuItems.Add("Pin Mode", New EventHandler(AddressOf SigPinMode))
                nIndex += 1
            Else
                SigContextMenu.MenuItems.Add("Range Mode", New EventHandler(AddressOf SigRangeMode))
                nIndex += 1
            End If
            Select Case TabControl.SelectedIndex
                Case 2
                    ' Find is offered only on tab 2.
                    SigContextMenu.MenuItems.Add("Find", New EventHandler(AddressOf TSFind))
                    nIndex += 1
            End Select

        Catch ex As Exception

            'Display the error message(s)
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Three-way result for the selected signature: -1 when its row has ScanPin set, 0 when it does
    ''' not, and 2 when no row is found or an error occurs. For example, a null m_CurrentSig makes
    ''' GetSignatureDataRow report the error and return Nothing, and this returns 2.
    ''' </summary>
    Private Function GetScanPin() As Int32

        Dim drComp As DataRow

        Try

            drComp = GetSignatureDataRow()
            If drComp Is Nothing Then
                Return 2
            End If
            If ConvertToBoolean(drComp("ScanPin")) = True Then
                Return -1
            End If
            Return 0

        Catch ex As Exception

            'Display the error message
            DisplayException(ex)

        End Try
        Return 2
    End Function

    ''' <summary>
    ''' Returns the first data row of the selected signature on tab 0 or 2. Other tabs, and any
    ''' exception, return Nothing.
    ''' </summary>
    Private Function GetSignatureDataRow() As DataRow

        Dim nIndex As Int32
        Dim nIndexLen As Int32

        Try

            'Find the index to the currently selected signature data
            nIndexLen = 1
            ' The array index is read from the end of the box name: one digit for names of up to
            ' four characters, two digits for longer ones. A four-character name ending in 7 gives
            ' index 7, and a five-character name ending in 12 gives 12.
            If m_CurrentSig.Name.Length > 4 Then
                nIndexLen = 2
            End If
            nIndex = ConvertToInteger(Strings.Right(m_CurrentSig.Name, nIndexLen))

            ' The parsed number is used directly as the array position, so box names must match
            ' signature array order.
            Select Case TabControl.SelectedIndex
                Case 0
                    'Get the selected component information
                    Return m_Signatures(nIndex).dtSigData.Rows(0)

                Case 2
                    'Get the selected component information
                    Return m_SigsTS(nIndex).dtSigData.Rows(0)

                Case Else

                    Exit Function

            End Select

        Catch ex As Exception

            'Display the error message
            DisplayException(ex)

        End Try


    End Function

    ''' <summary>
    ''' Records the pressed box as the current signature before a context menu can open over it,
    ''' stops the signature real-time timer, and zooms on a left double click (Clicks above 1).
    ''' </summary>
    Private Sub picSignature_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            m_CurrentSig = CType(sender, PictureBox)

            'Disable the signature realtime timer and enable the
            '  background real time timer
            DisableSignatureRealtimer()

            'If this was a double click then zoom into the image
            If e.Button = Windows.Forms.MouseButtons.Left And e.Clicks > 1 Then
                Call SigZoom(sender, e)
            End If

        Catch ex As Exception

            'Display the error message(s)
            DisplayException(ex)

        End Try

    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnCopy.Click

        Try
            CopyCurrentSignatures()

        Catch ex As Exception

            'Display the error message(s)
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a grid of every signature in panelSig inside rtbCopyTemp, then puts the whole grid on
    ''' the clipboard. Each box is pasted in turn, with a line feed after each full row.
    ''' </summary>
    Private Sub CopyCurrentSignatures(Optional ByVal ForPrinter As Boolean = False)

        Dim e As EventArgs = Nothing
        Dim nRow As Int32
        Dim nColumns As Int32

        Try

            nRow = 1
            ' Each control is cast to PictureBox by the loop, so panelSig must hold only picture
            ' boxes.
            For Each pb As PictureBox In panelSig.Controls

                'Set the current signature picturebox
                m_CurrentSig = pb

                'Copy the picturebox contents to the clipboard
                '  and paste it into the temporary rich text box
                If ForPrinter Then
                    Call SigCopy()
                    nColumns = 5
                Else
                    ' SigCopy puts this box's image on the clipboard, so the Paste below inserts
                    ' that image. Rows wrap at m_SigColumns, or at five in printer mode.
                    Call SigCopy()
                    nColumns = m_SigColumns
                End If
                rtbCopyTemp.Paste()

                'Add a line feed, if at the end of the row by checking the
                '  remainder of the signature number / column
                If nRow Mod nColumns = 0 Then
                    rtbCopyTemp.AppendText(ControlChars.Lf)
                End If
                nRow += 1
            Next
            'Select All button controls just entered into the RichTextBox
            rtbCopyTemp.SelectAll()
            'Copy Selection to the clipboard
            rtbCopyTemp.Copy()
            ' Clearing the temporary box after the copy keeps images from piling up across calls;
            ' the clipboard keeps the copied grid.
            rtbCopyTemp.Clear()


        Catch ex As Exception

            'Display the error message(s)
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Sizes the horizontal scroll bar for the current scan selection first, then refreshes the
    ''' signatures shown.
    ''' </summary>
    Private Sub lstScans_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            'Set the horizontal scroll tool size by checking if
            '  the number of selected signatures *(mulitple selections)
            Call SetHBarMaximum()

            'Now update the controls currently selected signature
            Call SetSignatureData()

        Catch ex As Exception

            'Display the error message(s)
            DisplayException(ex)

        End Try

    End Sub

#End Region

#Region " TS Handlers "

    ''' <summary>
    ''' Troubleshooting controls stay disabled while the modal store dialog is open. The re-enable
    ''' steps sit after the Try block, so they run whether the dialog closes normally or throws.
    ''' </summary>
    Private Sub btnStoreTS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStoreTS.Click

        Dim frmQuestion As Form

        Try

            'Disable until store operation is complete
            TSTabEnable(False)
            'First set flag to avoid any additional tab enable issues
            m_bTSEnabled = False
            frmQuestion = New FormStoreTroublesheet
            'This will show the dialog and display the dialog until it is closed
            ShowModalDialog(frmQuestion, False)
        Catch ex As Exception
            'Display the error message
            DisplayException(ex)

        End Try
        m_bTSEnabled = True
        'Re-enable after window is closed
        TSTabEnable(True)
    End Sub

#End Region

#Region " Init "

    ''' <summary>
    ''' Sets up the troubleshooting tab from options and software mode. Option 19 holds "1" to "5"
    ''' to pick the initial radio button; any other value falls back to the first.
    ''' </summary>
    Private Sub InitTroublesheet()

        Try

            'Initialize troubleshooting radio buttons based on the
            '  sequence option setting
            Select Case g_OptGeneral(19)
                Case "1"
                    radio1TS.Checked = True
                Case "2"
                    radio2TS.Checked = True
                Case "3"
                    radio3TS.Checked = True
                Case "4"
                    radio4TS.Checked = True
                Case "5"
                    radio5TS.Checked = True
                Case Else
                    radio1TS.Checked = True
            End Select

            'Default the next signature button to be enabled
            btnPrevious.Enabled = True

            'Set the button captions accordingly
            btnRemoveTS.Text = csRemoveText

            'Initialize the listboxes display and value members
            lstFailedItems.DisplayMember = "ComponentNetName"
            ' These list boxes show the component/net name and use CompNetId as their value;
            ' TSBuildFailedItemList later rebinds the failed list with CompScanId as its value.
            lstFailedItems.ValueMember = "CompNetId"
            lstPassedItems.DisplayMember = "ComponentNetName"
            lstPassedItems.ValueMember = "CompNetId"
            lstRemovedItems.DisplayMember = "ComponentNetName"
            lstRemovedItems.ValueMember = "CompNetId"
            lstNoRefItems.DisplayMember = "ComponentNetName"
            lstNoRefItems.ValueMember = "CompNetId"


            'Finally hide the merge and setsetcompare and delete buttons if we 
            '  are in tester, testonly, no store mode.
            If g_SoftwareMode = SoftwareMode.Tester Or
               g_SoftwareMode = SoftwareMode.TestOnly Or
               g_SoftwareMode = SoftwareMode.Control Then
                ' Tester, TestOnly and Control modes hide merge, set-compare and delete.
                btnMergeTS.Visible = False
                btnSetCompareTS.Visible = False
                btnDeleteTS.Visible = False
            End If

            'Disable merge feature if we are in the workstation version
            If Activation.GetEMEFeature() Then
                ' A true activation feature hides merge even when the software mode allows it.
                btnMergeTS.Visible = False
            End If

        Catch ex As Exception

            'Display the error message
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the four troubleshooting lists for the chosen scan and selects the first item in
    ''' the first non-empty list, searching no-reference, failed, removed and passed in that order.
    ''' Returns True on success, and False when no scan time is set or an exception occurs.
    ''' </summary>
    Public Function TSBuildSequenceItemList() As Boolean

        Try

            'Exit if the no ts scan date time is selected
            If m_TSScanDateTime = Nothing Then
                ' Exit Function returns the default False for a Boolean function.
                Exit Function
            End If

            'Initialize control to current list
            panelSigTS.Visible = False
            ' Until a list is found with items, none counts as current and the signature panel
            ' stays hidden.
            m_CurrentList = -1

            'First disable buttons since we will be re-populating based on what
            'was found
            m_EnableButtons = False
            ' m_bBuildLists is True only while the four builders run; it is cleared before the
            ' first-item selection below.
            m_bBuildLists = True

            'Execute a search for each listbox group of failed, removed, 
            '  passed reference data
            Call TSBuildNoRefItemList()
            ' Each builder can set m_EnableButtons to True. The failed builder does so when its
            ' query returns rows.
            Call TSBuildFailedItemList()
            Call TSBuildRemovedItemList()
            Call TSBuildPassedItemList()
            m_bBuildLists = False

            'Select the first entry into the 1st available listbox
            If lstNoRefItems.Items.Count > 0 Then
                ' Setting SelectedIndex raises the list's SelectedIndexChanged event. The active
                ' list code goes with it: 3 no-ref, 0 failed, 1 removed, 2 passed.
                m_CurrentList = 3
                lstNoRefItems.SelectedIndex = 0
                panelSigTS.Visible = True
                HBarTS.Visible = True
                VBarTS.Visible = True
            ElseIf lstFailedItems.Items.Count > 0 Then
                m_CurrentList = 0
                lstFailedItems.SelectedIndex = 0
                panelSigTS.Visible = True
                HBarTS.Visible = True
                VBarTS.Visible = True
            ElseIf lstRemovedItems.Items.Count > 0 Then
                lstRemovedItems.SelectedIndex = 0
                m_CurrentList = 1
                panelSigTS.Visible = True
                HBarTS.Visible = True
                VBarTS.Visible = True
            ElseIf lstPassedItems.Items.Count > 0 Then
                lstPassedItems.SelectedIndex = 0
                m_CurrentList = 2
                panelSigTS.Visible = True
                HBarTS.Visible = True
                VBarTS.Visible = True
            Else
                ' With every list empty, the scroll bars are hidden and panelSigTS stays hidden.
                HBarTS.Visible = False
                VBarTS.Visible = False
            End If

            'Enable/Disable the controls
            Call SetTSTab()
            ' Button state is applied only after all lists are built, so it reflects every
            ' builder's result.
            TSEnableButtons(m_EnableButtons)
            Call EnableRemoveButton()
            Call EnableBrowseButtons()

            Return True

        Catch ex As Exception

            'Display the error message
            DisplayException(ex)

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Fills the failed list with scans that are not passed, not removed and not min/max, and whose
    ''' CompArea lies strictly between the limits. The status bar message is cleared after the Try
    ''' block, so it clears on errors too.
    ''' </summary>
    Private Sub TSBuildFailedItemList()

        Dim dUpper As Double
        Dim dLower As Double
        Dim drComp As DataRow
        Dim str As String
        ' Static keeps the table reference between calls, but each call replaces it with a new
        ' table before the query.
        Static dtFailed As DataTable

        Try

            g_Dorrovel.SetStatusMessage("Loading Troublesheet Failed List", False)

            'Get the current sequence information
            drComp = Nothing
            g_Sequence.GetCurrentDataRow(drComp)

            ' The current sequence row is required; with no row the indexer access throws, and the
            ' Catch empties and disables the list.
            If ConvertToBoolean(drComp("EnableTracker")) Then
                'Set the upper and lower passed signature analysis limits
                dUpper = 30000
                dLower = -30000
            Else
                dUpper = 999999000000.0
                dLower = -999999000000.0
            End If


            ' A positive sequence scan id selects every component scan of that sequence scan.
            ' Otherwise only the single component scan m_TSScanId is read, and that query has no
            ' ORDER BY.
            If m_TSSeqScanId > 0 Then
                'Build a query for retrieving the failed signature data
                str = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " &
                      "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea FROM Components, ComponentScans LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " &
                      "WHERE Components.SeqId = " & g_Sequence.GetId & " AND Components.CompNetId = ComponentScans.CompNetId AND " &
                      "(CompArea < " & dUpper.ToString & " AND CompArea > " & dLower.ToString & ") AND " &
                      "ComponentScans.SequenceScanId = " & m_TSSeqScanId.ToString &
                      " AND ComponentScans.MinMax = False AND ComponentScans.Passed = False AND ComponentScans.Removed = False "
                ' Scan option 11 set to "False" sorts by descending area, then by id; any other
                ' value uses the component order number.
                If g_OptScan(11) = "False" Then
                    str &= "ORDER BY ComponentScans.CompArea DESC, ComponentScans.CompNetId ASC, ComponentScans.CompScanId ASC"
                Else
                    str &= "ORDER BY Components.OrderNumber ASC"
                End If
                'Real the data table with the information
                dtFailed = New DataTable
                g_Scan.ExecuteQuery(str, dtFailed)
            Else
                'Build a query for retrieving the failed signature data
                str = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " &
                      "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea FROM Components, ComponentScans LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " &
                      "WHERE Components.SeqId = " & g_Sequence.GetId & " AND Components.CompNetId = ComponentScans.CompNetId AND " &
                      "(CompArea < " & dUpper.ToString & " AND CompArea > " & dLower.ToString & ") AND " &
                      "ComponentScans.CompScanId = " & m_TSScanId.ToString &
                      " AND ComponentScans.MinMax = False AND ComponentScans.Passed = False AND ComponentScans.Removed = False "
                'Real the data table with the information
                dtFailed = New DataTable
                g_Scan.ExecuteQuery(str, dtFailed)
            End If

            If dtFailed IsNot Nothing Then
                If dtFailed.Rows.Count > 0 Then
                    lstFailedItems.Enabled = False
                    lstFailedItems.BeginUpdate()
                    ' Setting DataSource to Nothing first forces a full rebind. Binding selects
                    ' the first row by default, so the selection is cleared and set to -1, leaving
                    ' the choice to TSBuildSequenceItemList.
                    lstFailedItems.DataSource = Nothing
                    lstFailedItems.DataSource = dtFailed
                    lstFailedItems.DisplayMember = "ComponentNetName"
                    ' The value member becomes CompScanId, replacing the CompNetId set in
                    ' InitTroublesheet.
                    lstFailedItems.ValueMember = "CompScanId"
                    lstFailedItems.ClearSelected()
                    lstFailedItems.EndUpdate()
                    lstFailedItems.SelectedIndex = -1
                    lstFailedItems.Refresh()
                    lstFailedItems.Enabled = True
                    ' A non-empty failed list is enough to enable the troubleshooting buttons.
                    m_EnableButtons = True
                Else
                    ' An empty result unbinds and disables the list, so no earlier scan's rows
                    ' remain shown.
                    lstFailedItems.DataSource = Nothing
                    lstFailedItems.Enabled = False
                End If
            Else
                lstFailedItems.DataSource = Nothing
                lstFailedItems.Enabled = False
            End If

        Catch ex As Exception
            lstFailedItems.DataSource = Nothing
            lstFailedItems.Enabled = False

            'Display the error message
            DisplayException(ex)

        End Try

        g_Dorrovel.SetStatusMessage("", False)

    End Sub

#End Region

End Class
