Imports System.Xml

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only records the drag source; nothing moves here. gtpSourceTab is the state the three mouse
    ''' handlers share. It is set here, read by tcInstruments_MouseMove for cursor feedback and by
    ''' tcInstruments_MouseUp to perform the move, and cleared at the end of MouseUp. A press with
    ''' another button, or with no selected tab, leaves gtpSourceTab as it was.
    ''' </summary>
    Private Sub tcInstruments_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tcInstruments.MouseDown
        '----------------------------------------------------------------------------------------------------
        ' PURPOSE: This routine performs actions when the mouse down event is enacted. We are determining if
        '           the left mouse button is clicked and a tab has been selected from the tab control. Only then is 
        '           the tab to be moved assigned to a global variable.
        ' CREATED: 12-10-09
        ' HISTORY:
        '----------------------------------------------------------------------------------------------------
        Try
            'Check to see if we have clicked the left mouse button and have selected a tab
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso tcInstruments.SelectedTab IsNot Nothing Then
                'Ensure the tab selected is not a blank area of the tab control but a tab
                If tcInstruments.GetTabRect(tcInstruments.SelectedIndex).IsEmpty = False Then
                    'Assign the selected tab as the tab to be moved - the source
                    gtpSourceTab = tcInstruments.SelectedTab
                End If
            End If
            'Call the base class's method so that the saved object is used
            MyBase.OnMouseDown(e)
        Catch ex As Exception
            ' Any exception is shown to the user and swallowed, so the handler returns normally;
            ' every method here closes with the same pattern.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every mouse move over the control, whether or not a button is held. A drag is
    ''' recognised only by gtpSourceTab being set, which holds between a left press on a tab and the
    ''' next release. It changes only the cursor, pointing toward the side the source tab will land
    ''' on, and never reorders tabs. Example: with the source at index 3, the pointer over header 1
    ''' gives PanWest. The pointer over header 3 itself, or outside any header, gives the default
    ''' cursor.
    ''' </summary>
    Private Sub tcInstruments_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tcInstruments.MouseMove
        '----------------------------------------------------------------------------------------------------
        ' PURPOSE: This routine performs actions when the mouse is moved. We are determining when we have 
        '           the source tab is identified, and the target tab is identified based on the mouse's location
        '           at the time of movement. Only then is the tab moved. The cursor is also set to the correct image.
        ' CREATED: 12-10-09
        ' HISTORY:
        '----------------------------------------------------------------------------------------------------
        Try
            'Assign the target tab by determining the location the mouse is on
            Dim gtpTargetTab As TabPage = GetTabPageFromXY(e.X, e.Y)
            'Ensure the mouse is over the tab control and the mouse is down
            If gtpSourceTab IsNot Nothing And gtpTargetTab IsNot Nothing Then
                'Get the tab rectangle area
                Dim rect As Rectangle = tcInstruments.GetTabRect(tcInstruments.TabPages.IndexOf(gtpTargetTab))
                'Confirm the source and target tabs are unique
                'First, determine which way the tabs are moving - right or left
                If tcInstruments.TabPages.IndexOf(gtpTargetTab) < tcInstruments.TabPages.IndexOf(gtpSourceTab) Then
                    'Set the cursor as the pan left image
                    tcInstruments.Cursor = Cursors.PanWest
                ElseIf tcInstruments.TabPages.IndexOf(gtpTargetTab) > tcInstruments.TabPages.IndexOf(gtpSourceTab) Then
                    'Set the cursor as the pan right image
                    tcInstruments.Cursor = Cursors.PanEast
                Else
                    'Same TabPage, use the default cursor
                    tcInstruments.Cursor = Cursors.Default
                End If
            Else
                'Mouse is not over the tab control, use the default cursor
                tcInstruments.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' An error here leaves the cursor as it was and does not end the drag, since
            ' gtpSourceTab is cleared only in MouseUp.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try

    End Sub

    ''' <summary>
    ''' Scans the header rectangles in index order and returns the first one that holds the point. x
    ''' and y are in tcInstruments client coordinates, as MouseEventArgs gives them to its handlers.
    ''' A point in the page body, or in the empty strip beside the headers, matches no rectangle and
    ''' yields Nothing, which both callers treat as "no target".
    ''' </summary>
    Private Function GetTabPageFromXY(ByVal x As Integer, ByVal y As Integer) As TabPage
        '----------------------------------------------------------------------------------------------------
        ' PURPOSE: This function determines if there is a tab at a specific x and y coordinate. If there is, 
        '           we return the TabPage object, if not, then a null or empty value is returned.
        ' CREATED: 12-10-09
        ' HISTORY:
        '----------------------------------------------------------------------------------------------------
        Try
            'We are looping through all the TabRects to determine if the passed in coordinates
            'are located in a specific rectangle.
            For Loop_index As Integer = 0 To tcInstruments.TabPages.Count() - 1
                ' GetTabRect covers only the tab's header, not the page area below it.
                If tcInstruments.GetTabRect(Loop_index).Contains(x, y) = True Then
                    Return tcInstruments.TabPages(Loop_index)
                End If
            Next
        Catch ex As Exception
            ' After an error the loop is abandoned and execution falls through to Return Nothing,
            ' so a failed lookup looks the same as the pointer being off the headers.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        'Did not determine the location of the cursor, return a null value
        Return Nothing
    End Function

    ''' <summary>
    ''' Example, tabs A, B, C, D at indexes 0 to 3. Dragging A onto C: target 2 is right of source
    ''' 0, so removing A leaves B, C, D with C at 1, and inserting at 1 + 1 gives B, C, A, D. A
    ''' lands just after C. Dragging D onto B: target 1 is left of source 3, so removing D leaves A,
    ''' B, C with B still at 1, and inserting at 1 gives A, D, B, C. D lands just before B.
    ''' Releasing on the source tab itself or off the headers moves nothing, but the source is still
    ''' cleared.
    ''' </summary>
    Private Sub tcInstruments_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tcInstruments.MouseUp
        '----------------------------------------------------------------------------------------------------
        ' PURPOSE: This routine moves the tab source to the target when the mouse is released. Determines if
        '           the source and target precede or proceeds each other. Source is then inserted before or after
        '           the target. Source is also selected so the tab is in focus.
        ' CREATED: 12-10-09
        ' HISTORY: 17-Dec-09 Rewrote routine to be more robust and self-maintainable.
        '----------------------------------------------------------------------------------------------------
        Try
            'Assign the target tab by determining the location the mouse is on
            Dim gtpTargetTab As TabPage = GetTabPageFromXY(e.X, e.Y)
            'Confirm the source and target tabs are unique
            If gtpSourceTab IsNot Nothing And gtpTargetTab IsNot Nothing Then
                'Get the tab rectangle area
                Dim rect As Rectangle = tcInstruments.GetTabRect(tcInstruments.TabPages.IndexOf(gtpTargetTab))
                'Perform the action depending on which way the tabs are being moved
                If tcInstruments.TabPages.IndexOf(gtpTargetTab) < tcInstruments.TabPages.IndexOf(gtpSourceTab) Then
                    ' Removing the source shifts every tab after it down by one, so the next line
                    ' looks up the target's index again instead of reusing the one compared above.
                    tcInstruments.TabPages.Remove(gtpSourceTab)
                    ' Inserting at the target's current index puts the source directly in front of
                    ' the target.
                    tcInstruments.TabPages.Insert(tcInstruments.TabPages.IndexOf(gtpTargetTab), gtpSourceTab)
                    ' Selecting the moved tab again keeps the dragged page shown, since taking it
                    ' out of the collection can change the selection.
                    tcInstruments.SelectedTab = gtpSourceTab
                ElseIf tcInstruments.TabPages.IndexOf(gtpTargetTab) > tcInstruments.TabPages.IndexOf(gtpSourceTab) Then
                    tcInstruments.TabPages.Remove(gtpSourceTab)
                    ' The + 1 places the source after the target. When the target is the last tab
                    ' this equals Count, which Insert accepts as an append.
                    tcInstruments.TabPages.Insert(tcInstruments.TabPages.IndexOf(gtpTargetTab) + 1, gtpSourceTab)
                    tcInstruments.SelectedTab = gtpSourceTab
                End If
            End If
            'Destroy the tab source object
            gtpSourceTab = Nothing
            'Revert to the default icon
            tcInstruments.Cursor = Cursors.Default
        Catch ex As Exception
            ' If an error occurs before the clearing above, gtpSourceTab stays set and later mouse
            ' moves still show the drag cursors.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#Region "Xml output and get functions"

    ''' <summary>
    ''' Builds the NIPXI4110_1 element from the form's current control values. The root carries
    ''' Enabled, ConnectionString and PostDelay, and a Channels child holds Channel0, Channel1 and
    ''' Channel2 in that order, each with its output settings. The element is wrapped in a fragment
    ''' created by xDoc but not attached to it. The caller appends the fragment to a node of the
    ''' same document, which moves the element out of the fragment. XmlGet4110_1 reads this layout
    ''' back by position, so the child order here must stay as it is.
    ''' </summary>
    Private Function XmlCreate4110_1(ByVal xDoc As XmlDocument, ByVal bForceDisable As Boolean) As XmlDocumentFragment
        Try
            Dim xmlFrag As XmlDocumentFragment = xDoc.CreateDocumentFragment()
            'The PXI4110 outputs
            ' Add the control data
            Dim xElemRoot As XmlElement = xDoc.CreateElement("NIPXI4110_1")
            ' With bForceDisable True the root is written as "False" whatever chk4110_1Enabled
            ' shows. The channel Enabled attributes below still follow their own check boxes.
            If bForceDisable = True Then
                xElemRoot.SetAttribute("Enabled", False.ToString)
            Else
                xElemRoot.SetAttribute("Enabled", chk4110_1Enabled.Checked.ToString)
            End If
            ' Connection string and post delay are stored exactly as typed; nothing here checks
            ' that PostDelay holds a number.
            xElemRoot.SetAttribute("ConnectionString", txt4110_1ConnectionString.Text)
            xElemRoot.SetAttribute("PostDelay", txt4110_1PostDelay.Text)
            ' Add the CHANNELS node
            Dim xmlCHANNELS As XmlElement = xElemRoot.AppendChild(xDoc.CreateElement("Channels"))
            ' Add the CHANNEL0 node
            Dim xmlCHANNEL As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel0"))
            ' Boolean.ToString writes "True" or "False", the forms that the loader's CBool
            ' converts back.
            xmlCHANNEL.SetAttribute("Enabled", chk4110_1CH0OutputEnabled.Checked.ToString)
            xmlCHANNEL.SetAttribute("Mode", cb4110_1CH0OutputFunction.Text.ToString)
            xmlCHANNEL.SetAttribute("Volts", nud4110_1CH0VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL.SetAttribute("Amps", nud4110_1CH0CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            ' Mode and both ranges are saved as the combo boxes' displayed text, so the loader
            ' restores them by text, not by list index.
            xmlCHANNEL.SetAttribute("VoltageRange", cb4110_1CH0VoltageRange.Text.ToString)
            xmlCHANNEL.SetAttribute("CurrentRange", cb4110_1CH0CurrentRange.Text.ToString)
            ' Channel0 always gets an empty Sense attribute, and XmlGet4110_1 never reads Sense
            ' for Channel0.
            xmlCHANNEL.SetAttribute("Sense", "")
            ' Add the CHANNEL1 node
            Dim xmlCHANNEL1 As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel1"))
            ' Channel1 and Channel2 carry the same attribute set as Channel0, but with Sense taken
            ' from their own combo boxes.
            xmlCHANNEL1.SetAttribute("Enabled", chk4110_1CH1OutputEnabled.Checked.ToString)
            xmlCHANNEL1.SetAttribute("Mode", cb4110_1CH1OutputFunction.Text.ToString)
            xmlCHANNEL1.SetAttribute("Volts", nud4110_1CH1VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL1.SetAttribute("Amps", nud4110_1CH1CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL1.SetAttribute("VoltageRange", cb4110_1CH1VoltageRange.Text.ToString)
            xmlCHANNEL1.SetAttribute("CurrentRange", cb4110_1CH1CurrentRange.Text.ToString)
            xmlCHANNEL1.SetAttribute("Sense", cb4110_1CH1Sense.Text.ToString)
            ' Add the CHANNEL2 node
            Dim xmlCHANNEL2 As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel2"))
            xmlCHANNEL2.SetAttribute("Enabled", chk4110_1CH2OutputEnabled.Checked.ToString)
            xmlCHANNEL2.SetAttribute("Mode", cb4110_1CH2OutputFunction.Text.ToString)
            xmlCHANNEL2.SetAttribute("Volts", nud4110_1CH2VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL2.SetAttribute("Amps", nud4110_1CH2CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL2.SetAttribute("VoltageRange", cb4110_1CH2VoltageRange.Text.ToString)
            xmlCHANNEL2.SetAttribute("CurrentRange", cb4110_1CH2CurrentRange.Text.ToString)
            xmlCHANNEL2.SetAttribute("Sense", cb4110_1CH2Sense.Text.ToString)
            ' Add the control data to the document
            xmlFrag.AppendChild(xElemRoot)
            ' The fragment holds exactly one child, the NIPXI4110_1 element with its whole
            ' subtree.
            Return xmlFrag
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        ' Reached only after an exception, so callers get Nothing instead of a fragment and must
        ' check for it before appending.
        Return Nothing
    End Function

    ''' <summary>
    ''' Same layout as XmlCreate4110_1, but read from the second supply's controls and rooted at
    ''' NIPXI4110_2. A change to the attribute set or channel order must be made in both builders
    ''' and in both loaders.
    ''' </summary>
    Private Function XmlCreate4110_2(ByVal xDoc As XmlDocument, ByVal bForceDisable As Boolean) As XmlDocumentFragment
        Try
            Dim xmlFrag As XmlDocumentFragment = xDoc.CreateDocumentFragment()
            'The PXI4110 outputs
            ' Add the control data
            Dim xElemRoot As XmlElement = xDoc.CreateElement("NIPXI4110_2")
            ' Same forced "False" rule as the first supply; only the root attribute is affected.
            If bForceDisable = True Then
                xElemRoot.SetAttribute("Enabled", False.ToString)
            Else
                xElemRoot.SetAttribute("Enabled", chk4110_2Enabled.Checked.ToString)
            End If
            xElemRoot.SetAttribute("ConnectionString", txt4110_2ConnectionString.Text)
            xElemRoot.SetAttribute("PostDelay", txt4110_2PostDelay.Text)
            ' Add the CHANNELS node
            Dim xmlCHANNELS As XmlElement = xElemRoot.AppendChild(xDoc.CreateElement("Channels"))
            ' Add the CHANNEL0 node
            Dim xmlCHANNEL As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel0"))
            xmlCHANNEL.SetAttribute("Enabled", chk4110_2CH0OutputEnabled.Checked.ToString)
            xmlCHANNEL.SetAttribute("Mode", cb4110_2CH0OutputFunction.Text.ToString)
            xmlCHANNEL.SetAttribute("Volts", nud4110_2CH0VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL.SetAttribute("Amps", nud4110_2CH0CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL.SetAttribute("VoltageRange", cb4110_2CH0VoltageRange.Text.ToString)
            xmlCHANNEL.SetAttribute("CurrentRange", cb4110_2CH0CurrentRange.Text.ToString)
            ' As for the first supply, Channel0 gets an empty Sense that the loader does not read
            ' back.
            xmlCHANNEL.SetAttribute("Sense", "")
            ' Add the CHANNEL1 node
            Dim xmlCHANNEL1 As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel1"))
            xmlCHANNEL1.SetAttribute("Enabled", chk4110_2CH1OutputEnabled.Checked.ToString)
            xmlCHANNEL1.SetAttribute("Mode", cb4110_2CH1OutputFunction.Text.ToString)
            xmlCHANNEL1.SetAttribute("Volts", nud4110_2CH1VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL1.SetAttribute("Amps", nud4110_2CH1CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL1.SetAttribute("VoltageRange", cb4110_2CH1VoltageRange.Text.ToString)
            xmlCHANNEL1.SetAttribute("CurrentRange", cb4110_2CH1CurrentRange.Text.ToString)
            xmlCHANNEL1.SetAttribute("Sense", cb4110_2CH1Sense.Text.ToString)
            ' Add the CHANNEL2 node
            Dim xmlCHANNEL2 As XmlElement = xmlCHANNELS.AppendChild(xDoc.CreateElement("Channel2"))
            xmlCHANNEL2.SetAttribute("Enabled", chk4110_2CH2OutputEnabled.Checked.ToString)
            xmlCHANNEL2.SetAttribute("Mode", cb4110_2CH2OutputFunction.Text.ToString)
            xmlCHANNEL2.SetAttribute("Volts", nud4110_2CH2VoltageLevel.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL2.SetAttribute("Amps", nud4110_2CH2CurrentLimit.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            xmlCHANNEL2.SetAttribute("VoltageRange", cb4110_2CH2VoltageRange.Text.ToString)
            xmlCHANNEL2.SetAttribute("CurrentRange", cb4110_2CH2CurrentRange.Text.ToString)
            xmlCHANNEL2.SetAttribute("Sense", cb4110_2CH2Sense.Text.ToString)
            ' Add the control data to the document
            xmlFrag.AppendChild(xElemRoot)
            Return xmlFrag
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        ' Nothing on failure, as in XmlCreate4110_1.
        Return Nothing
    End Function

    ''' <summary>
    ''' Restores the first supply's controls from an element laid out the way XmlCreate4110_1 writes
    ''' it. Each attribute is applied only when present, so a missing one leaves its control
    ''' unchanged. Channel elements are found by position under the first child, not by name.
    ''' Returns True when it finishes, or when xnXml is Nothing, in which case no control is
    ''' touched. Returns False only after an exception, and controls set before the failure keep
    ''' their new values.
    ''' </summary>
    Private Function XmlGet4110_1(ByVal xnXml As XmlNode, ByVal xDoc As XmlDocument) As Boolean
        Try
            If xnXml IsNot Nothing Then
                ' The attribute string is converted implicitly to Boolean. The "True" and "False"
                ' written by the builder convert, while any other text throws and ends the load
                ' through the catch below.
                If xnXml.Attributes("Enabled") IsNot Nothing Then chk4110_1Enabled.Checked = xnXml.Attributes("Enabled").Value
                ' Connection string data
                If xnXml.Attributes("ConnectionString") IsNot Nothing Then txt4110_1ConnectionString.Text = xnXml.Attributes("ConnectionString").Value.ToString
                ' PostDelay is copied back as raw text, matching how it was saved.
                If xnXml.Attributes("PostDelay") IsNot Nothing Then txt4110_1PostDelay.Text = xnXml.Attributes("PostDelay").Value.ToString
                'Return the outputs
                Dim xnCHANNELS As System.Xml.XmlNode
                Dim xnCHANNEL As System.Xml.XmlNode
                Dim fVal As Double
                ' The first child must be the Channels element, and its first three children must
                ' be Channel0 to Channel2. ChildNodes returns Nothing for an index past the end,
                ' so a missing channel raises a NullReferenceException at its first attribute read
                ' and the load stops there.
                xnCHANNELS = xnXml.ChildNodes(0)
                xnCHANNEL = xnCHANNELS.ChildNodes(0)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    ' CBool accepts the "True" or "False" written by Boolean.ToString; other
                    ' non-numeric text throws InvalidCastException.
                    chk4110_1CH0OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_1CH0OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_1CH0VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_1CH0CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                ' Called after mode and ranges are restored and before the levels are checked. The
                ' checks below read Minimum and Maximum only after this call, so whatever limits
                ' it leaves on the two NumericUpDown controls decide which saved levels are
                ' accepted.
                OutputChange4110_1CH0()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    ' Val reads the leading number of the string and stops at the first character
                    ' it cannot parse. So "2.5" gives 2.5, "2.5V" also gives 2.5, and text with no
                    ' leading number gives 0.
                    fVal = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    ' Setting Value outside Minimum to Maximum throws ArgumentOutOfRangeException,
                    ' so an out-of-range level is skipped and the control keeps its current value.
                    ' Example: with Minimum 0 and Maximum 6, a saved "7.5" is ignored and "3.3" is
                    ' applied.
                    If fVal >= Convert.ToDouble(nud4110_1CH0VoltageLevel.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH0VoltageLevel.Maximum) Then
                        ' The Double is converted implicitly to the Decimal that Value holds.
                        nud4110_1CH0VoltageLevel.Value = fVal
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fVal = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    ' The current limit follows the same range rule: a saved value outside the
                    ' control's limits is skipped rather than clamped.
                    If fVal >= Convert.ToDouble(nud4110_1CH0CurrentLimit.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH0CurrentLimit.Maximum) Then
                        nud4110_1CH0CurrentLimit.Value = fVal
                    End If
                End If
                ' The second channel is taken by position, so the second child under Channels must
                ' be Channel1.
                xnCHANNEL = xnCHANNELS.ChildNodes(1)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    chk4110_1CH1OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_1CH1OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_1CH1VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_1CH1CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                ' Same order as for channel 0: the limits left by OutputChange4110_1CH1 govern the
                ' voltage and current checks that follow.
                OutputChange4110_1CH1()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    fVal = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    If fVal >= Convert.ToDouble(nud4110_1CH1VoltageLevel.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH1VoltageLevel.Maximum) Then
                        nud4110_1CH1VoltageLevel.Value = fVal
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fVal = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    If fVal >= Convert.ToDouble(nud4110_1CH1CurrentLimit.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH1CurrentLimit.Maximum) Then
                        nud4110_1CH1CurrentLimit.Value = fVal
                    End If
                End If
                ' Sense is restored only for channels 1 and 2, matching the builder, which writes
                ' a combo value only for those two.
                If xnCHANNEL.Attributes("Sense") IsNot Nothing Then
                    cb4110_1CH1Sense.Text = xnCHANNEL.Attributes("Sense").Value.ToString
                End If
                ' The third child is taken as Channel2; a Channels element with only two children
                ' fails here.
                xnCHANNEL = xnCHANNELS.ChildNodes(2)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    chk4110_1CH2OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_1CH2OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_1CH2VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_1CH2CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                OutputChange4110_1CH2()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    fVal = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    If fVal >= Convert.ToDouble(nud4110_1CH2VoltageLevel.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH2VoltageLevel.Maximum) Then
                        nud4110_1CH2VoltageLevel.Value = fVal
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fVal = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    If fVal >= Convert.ToDouble(nud4110_1CH2CurrentLimit.Minimum) And fVal <= Convert.ToDouble(nud4110_1CH2CurrentLimit.Maximum) Then
                        nud4110_1CH2CurrentLimit.Value = fVal
                    End If
                End If
                If xnCHANNEL.Attributes("Sense") IsNot Nothing Then
                    cb4110_1CH2Sense.Text = xnCHANNEL.Attributes("Sense").Value.ToString
                End If
            End If
            ' Reached both after a full load and when xnXml is Nothing, so True alone does not
            ' show that any control changed.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        ' Only after an exception; controls updated before the failure are not rolled back.
        Return False
    End Function

    ''' <summary>
    ''' Mirror of XmlGet4110_1 for the second supply's controls. Neither loader checks the element's
    ''' name, so any element with this layout loads.
    ''' </summary>
    Private Function XmlGet4110_2(ByVal xnXml As XmlNode, ByVal xDoc As XmlDocument) As Boolean
        Try
            If xnXml IsNot Nothing Then
                ' The same implicit string-to-Boolean conversion as for the first supply, with the
                ' same failure on unexpected text.
                If xnXml.Attributes("Enabled") IsNot Nothing Then chk4110_2Enabled.Checked = xnXml.Attributes("Enabled").Value
                ' Connection string data
                If xnXml.Attributes("ConnectionString") IsNot Nothing Then txt4110_2ConnectionString.Text = xnXml.Attributes("ConnectionString").Value.ToString
                If xnXml.Attributes("PostDelay") IsNot Nothing Then txt4110_2PostDelay.Text = xnXml.Attributes("PostDelay").Value.ToString
                'Return the outputs
                Dim xnCHANNELS As System.Xml.XmlNode
                Dim xnCHANNEL As System.Xml.XmlNode
                Dim fval As Double
                ' Channels and its three channel children are taken by position, exactly as in
                ' XmlGet4110_1.
                xnCHANNELS = xnXml.ChildNodes(0)
                xnCHANNEL = xnCHANNELS.ChildNodes(0)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    chk4110_2CH0OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_2CH0OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_2CH0VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_2CH0CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                ' The limits left by OutputChange4110_2CH0 are the ones the level checks below
                ' compare against.
                OutputChange4110_2CH0()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    ' The out-of-range rule applies: a value beyond the control's Minimum or
                    ' Maximum leaves the control as it was.
                    If fval >= Convert.ToDouble(nud4110_2CH0VoltageLevel.Minimum) And fval <= Convert.ToDouble(nud4110_2CH0VoltageLevel.Maximum) Then
                        nud4110_2CH0VoltageLevel.Value = fval
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    If fval >= Convert.ToDouble(nud4110_2CH0CurrentLimit.Minimum) And fval <= Convert.ToDouble(nud4110_2CH0CurrentLimit.Maximum) Then
                        nud4110_2CH0CurrentLimit.Value = fval
                    End If
                End If
                xnCHANNEL = xnCHANNELS.ChildNodes(1)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    chk4110_2CH1OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_2CH1OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_2CH1VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_2CH1CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                OutputChange4110_2CH1()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    If fval >= Convert.ToDouble(nud4110_2CH1VoltageLevel.Minimum) And fval <= Convert.ToDouble(nud4110_2CH1VoltageLevel.Maximum) Then
                        nud4110_2CH1VoltageLevel.Value = fval
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    If fval >= Convert.ToDouble(nud4110_2CH1CurrentLimit.Minimum) And fval <= Convert.ToDouble(nud4110_2CH1CurrentLimit.Maximum) Then
                        nud4110_2CH1CurrentLimit.Value = fval
                    End If
                End If
                ' Channel1 Sense is restored here; channel 0 has none to restore.
                If xnCHANNEL.Attributes("Sense") IsNot Nothing Then
                    cb4110_2CH1Sense.Text = xnCHANNEL.Attributes("Sense").Value.ToString
                End If
                xnCHANNEL = xnCHANNELS.ChildNodes(2)
                'Get the channel information
                If xnCHANNEL.Attributes("Enabled") IsNot Nothing Then
                    chk4110_2CH2OutputEnabled.Checked = CBool(xnCHANNEL.Attributes("Enabled").Value)
                End If
                If xnCHANNEL.Attributes("Mode") IsNot Nothing Then
                    cb4110_2CH2OutputFunction.Text = xnCHANNEL.Attributes("Mode").Value.ToString
                End If
                If xnCHANNEL.Attributes("VoltageRange") IsNot Nothing Then
                    cb4110_2CH2VoltageRange.Text = xnCHANNEL.Attributes("VoltageRange").Value.ToString
                End If
                If xnCHANNEL.Attributes("CurrentRange") IsNot Nothing Then
                    cb4110_2CH2CurrentRange.Text = xnCHANNEL.Attributes("CurrentRange").Value.ToString
                End If
                ' The same order applies for the last channel: ranges first, then
                ' OutputChange4110_2CH2, then voltage and current.
                OutputChange4110_2CH2()
                If xnCHANNEL.Attributes("Volts") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Volts").Value.Replace(",", "."))
                    If fval >= Convert.ToDouble(nud4110_2CH2VoltageLevel.Minimum) And fval <= Convert.ToDouble(nud4110_2CH2VoltageLevel.Maximum) Then
                        nud4110_2CH2VoltageLevel.Value = fval
                    End If
                End If
                If xnCHANNEL.Attributes("Amps") IsNot Nothing Then
                    fval = Val(xnCHANNEL.Attributes("Amps").Value.Replace(",", "."))
                    If fval >= Convert.ToDouble(nud4110_2CH2CurrentLimit.Minimum) And fval <= Convert.ToDouble(nud4110_2CH2CurrentLimit.Maximum) Then
                        nud4110_2CH2CurrentLimit.Value = fval
                    End If
                End If
                ' Channel2 Sense is the last value loaded; an error anywhere above skips it.
                If xnCHANNEL.Attributes("Sense") IsNot Nothing Then
                    cb4110_2CH2Sense.Text = xnCHANNEL.Attributes("Sense").Value.ToString
                End If
            End If
            ' True after a full load or when xnXml is Nothing.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        ' Only after an exception, with earlier control changes kept.
        Return False
    End Function

#End Region

End Class
