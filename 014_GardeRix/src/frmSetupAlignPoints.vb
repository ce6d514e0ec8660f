Imports System.ComponentModel
Imports System.Resources

Friend Class frmSetupAlignPoints
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the names of the designer's components and controls as plain strings, listed in the
    ''' order the designer declares them.
    ''' </summary>
    Dim visualControls() As String = New String() {"components", "ToolTipMain", "txtFind", "cmdFind", "cmdZoomIn", "cmdZoomOut", "cmdZoomWindow", "cmdZoomBoard", "Frame1", "txtAlignBottom2", "txtAlignBottom1", "txtAlignTop2", "txtAlignTop1", "cmdFlipBoard", "cmdSetBottomAlign2", "cmdSetBottomAlign1", "cmdWebHelp", "cmdClose", "cmdSetTopAlign2", "rtbSetupAlignPoints", "cmdSetTopAlign1", "Label1"}

#Region "Upgrade Support "
    ''' <summary>
    ''' Shared default instance behind DefInstance. The designer constructor also writes it, either
    ''' while DefInstance is creating the form or when this form is the entry point's declaring
    ''' type.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmSetupAlignPoints
    ''' <summary>
    ''' True only while DefInstance is inside CreateInstance. It tells the constructor to register
    ''' the new form as the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Lazily creates the default form and reuses it across calls. cmdClose only hides the form, so
    ''' the same instance keeps its text boxes and Tag between showings. A fresh form is built only
    ''' when none exists or the old one was disposed.
    ''' </summary>
    Public Shared Property DefInstance() As frmSetupAlignPoints
        Get
            ' IsDisposed covers a form that was really closed. Returning that instance would make
            ' later Show calls fail.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag is raised around construction so the constructor stores itself in
                ' m_vb6FormDefInstance. The assignment on the next line then stores the same
                ' object again.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = CreateInstance()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSetupAlignPoints)
            ' Lets callers replace or clear the default instance. Assigning Nothing makes the next
            ' Get build a new form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Always returns a new form and never touches the shared default instance itself. Registration
    ''' happens only through the constructor's flag check.
    ''' </summary>
    Public Shared Function CreateInstance() As frmSetupAlignPoints
        Dim theInstance As New frmSetupAlignPoints()
        Return theInstance
    End Function
#End Region

    ''' <summary>
    ''' Reads the feature currently selected in CAMCAD, names it, and tags it in the layout with
    ''' sAlignName. It returns that name, or an empty string whenever the pick is rejected or a
    ''' CAMCAD call fails. iSide must equal the current view surface (0 for top, 1 for bottom, as
    ''' the callers pass). sAlignName must be one of the four TopAlign/BottomAlign keys. Every
    ''' CAMCAD call returns 0 on success, and each step runs only if the previous result was 0.
    ''' </summary>
    Private Function SetAlignmentPoint(ByRef sAlignName As String, ByRef iSide As Integer) As String

        Dim vInsert As Short
        Dim iPointer2 As Short
        Dim iInsertType As Short
        Dim vPrevInsert As Short
        Dim iPrevIndex As Integer
        Dim iDC As Short
        Dim iPolyability As Short
        Dim iSubSelectLevel As Short
        Dim lKeyword As Short
        ' Starts empty, so any early exit or failed CAMCAD call below yields an empty name. The
        ' callers copy that empty value into the text box and the global.
        Dim sReturn As String = String.Empty
        Dim sComponent As String = ""
        Dim sSubSelectName As String = ""
        Dim iNetArray() As Integer = Nothing
        Dim iPinArray() As Integer = Nothing
        Dim iCamCmdResult As Integer
        ' lX and lY are overwritten in turn by GetSubSelect, by GetDataInsert, and, at sub-select
        ' level 1, by GetCompPin inside the net loop. The fallback names use the values left by
        ' the second GetDataInsert.
        Dim lX As Single
        Dim lY As Single
        Dim lCoeff0 As Single
        Dim lCoeff1 As Single
        Dim sComp As String = ""
        Dim sPinRef As String = ""

        Try
            ' The wait cursor is reset to Default on every return path that shows a message box
            ' and at the normal exit.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            '------------------------------------------------------------------------
            'Verify current side, only allow to set Tzup values in appropriate side
            '------------------------------------------------------------------------
            iCamCmdResult = objCAMCAD.GetViewSurface(iPointer2)

            ' If the view surface cannot be read, nothing is shown and the function falls through
            ' to return an empty string.
            If iCamCmdResult = 0 Then

                ' Example: a top button passes iSide 0. If the bottom view is showing (surface 1),
                ' the user is told to flip the board and nothing is tagged.
                If iPointer2 = iSide Then

                    iCamCmdResult = objCAMCAD.GetSubSelectLevel(iSubSelectLevel)

                    If iCamCmdResult = 0 Then

                        ' Level 1 means a pin was drilled into from a component. The level-0 entry
                        ' is fetched first so that sComponent holds the owning component's name
                        ' for the combined name below.
                        If iSubSelectLevel = 1 Then

                            'get sheet level insert info
                            iCamCmdResult = objCAMCAD.GetSubSelect(0, vPrevInsert, iPrevIndex, lX, lY, lCoeff0, lCoeff1, iDC, iPolyability)

                            If iCamCmdResult = 0 Then

                                ' Fills sComponent with the name of the sheet-level insert. The
                                ' insert type and coordinates it writes are replaced by the next
                                ' GetDataInsert call.
                                iCamCmdResult = objCAMCAD.GetDataInsert(vPrevInsert, iPrevIndex, vInsert, lX, lY, lCoeff0, lCoeff1, iDC, iInsertType, sComponent)

                            End If

                        End If

                        ' When the level is not 1, iCamCmdResult still holds the 0 from
                        ' GetSubSelectLevel, so control reaches this block without a component
                        ' lookup.
                        If iCamCmdResult = 0 Then

                            'get highest sub-select level insert info
                            iCamCmdResult = objCAMCAD.GetSubSelect(iSubSelectLevel, vPrevInsert, iPrevIndex, lX, lY, lCoeff0, lCoeff1, iDC, iPolyability)

                            ' Reads the deepest selected entity, whose insert type and name decide
                            ' how the point is named.
                            If iCamCmdResult = 0 Then

                                iCamCmdResult = objCAMCAD.GetDataInsert(vPrevInsert, iPrevIndex, vInsert, lX, lY, lCoeff0, lCoeff1, iDC, iInsertType, sSubSelectName)

                                If iCamCmdResult = 0 Then

                                    If iSubSelectLevel = 1 Then 'concatenate the component and pin or test point pin name

                                        ' Example: component "U1" with pin "3" gives "U1.3". The
                                        ' net loop later uses these same two parts to find and tag
                                        ' the matching comp pin.
                                        sReturn = sComponent & "." & sSubSelectName

                                    Else

                                        ' Only insert types 1, 7, 8 and 9 are accepted as points.
                                        ' Type 3 and every other type return an empty name after a
                                        ' message.
                                        Select Case iInsertType

                                            Case 1
                                                ' An unnamed feature first tries its SOLRAZO_REFNAME
                                                ' attribute. Only when reading that value fails is a
                                                ' name built from a letter prefix plus the
                                                ' coordinates.
                                                If sSubSelectName = "" Then 'if the pin name is not assigned then we need to check for a refname
                                                    iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_REFNAME", lKeyword)

                                                    If iCamCmdResult = 0 Then

                                                        iCamCmdResult = objCAMCAD.SetDataCurrentAttrib(vPrevInsert, iPrevIndex)

                                                        If iCamCmdResult = 0 Then

                                                            'get the refname
                                                            iCamCmdResult = objCAMCAD.GetAttribValue(lKeyword, sSubSelectName)

                                                            If iCamCmdResult = 0 Then

                                                            Else
                                                                ' Example: lX 1.5 and lY 2 give "Vx1.5y2". Two
                                                                ' unnamed type-1 features at the same position would
                                                                ' therefore get the same name.
                                                                sSubSelectName = "Vx" & lX & "y" & lY
                                                            End If

                                                        End If

                                                    End If

                                                End If
                                            ' Stops here so a whole component is never tagged. The
                                            ' user must press F4 to drill down to one of its pins
                                            ' first.
                                            Case 3
                                                sReturn = ""
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Component Selected, Please press the F4 key to drill down to a pin of the component!", Application.ProductName)
                                                Return sReturn
                                            Case 7
                                                If sSubSelectName = "" Then 'if the pin name is not assigned then we need to check for a refname
                                                    iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_REFNAME", lKeyword)

                                                    If iCamCmdResult = 0 Then

                                                        iCamCmdResult = objCAMCAD.SetDataCurrentAttrib(vPrevInsert, iPrevIndex)

                                                        If iCamCmdResult = 0 Then

                                                            'get the refname
                                                            iCamCmdResult = objCAMCAD.GetAttribValue(lKeyword, sSubSelectName)

                                                            If iCamCmdResult = 0 Then

                                                            Else
                                                                ' Same fallback as type 1 but with the F prefix, for
                                                                ' example "Fx1.5y2".
                                                                sSubSelectName = "Fx" & lX & "y" & lY
                                                            End If

                                                        End If

                                                    End If

                                                End If
                                            Case 8
                                                If sSubSelectName = "" Then 'if the pin name is not assigned then we need to check for a refname
                                                    iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_REFNAME", lKeyword)

                                                    If iCamCmdResult = 0 Then

                                                        iCamCmdResult = objCAMCAD.SetDataCurrentAttrib(vPrevInsert, iPrevIndex)

                                                        If iCamCmdResult = 0 Then

                                                            'get the refname
                                                            iCamCmdResult = objCAMCAD.GetAttribValue(lKeyword, sSubSelectName)

                                                            If iCamCmdResult = 0 Then

                                                            Else
                                                                ' Same fallback with the H prefix.
                                                                sSubSelectName = "Hx" & lX & "y" & lY
                                                            End If

                                                        End If

                                                    End If

                                                End If
                                            Case 9
                                                If sSubSelectName = "" Then 'if the pin name is not assigned then we need to check for a refname
                                                    iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_REFNAME", lKeyword)

                                                    If iCamCmdResult = 0 Then

                                                        iCamCmdResult = objCAMCAD.SetDataCurrentAttrib(vPrevInsert, iPrevIndex)

                                                        If iCamCmdResult = 0 Then

                                                            'get the refname
                                                            iCamCmdResult = objCAMCAD.GetAttribValue(lKeyword, sSubSelectName)

                                                            If iCamCmdResult = 0 Then

                                                            Else
                                                                ' Same fallback with the TP prefix.
                                                                sSubSelectName = "TPx" & lX & "y" & lY
                                                            End If

                                                        End If

                                                    End If

                                                End If
                                            Case Else
                                                sReturn = ""
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Feature Selected is not a valid alignemnt point, Please select a different PCB feature!", Application.ProductName)
                                                Return sReturn
                                        End Select

                                        ' If the keyword lookup or SetDataCurrentAttrib failed for
                                        ' an unnamed feature, sSubSelectName is still empty here,
                                        ' so the empty string goes on to the duplicate check.
                                        sReturn = sSubSelectName

                                    End If

                                    ' Compares the new name with the other three text boxes but
                                    ' not with the box being set. Choosing the same feature again
                                    ' for the same point is allowed. Choosing "U1.3" for
                                    ' BottomAlign1 while TopAlign1 holds "U1.3" is refused.
                                    Select Case sAlignName
                                        Case "TopAlign1"
                                            If txtAlignTop2.Text = sReturn Or txtAlignBottom1.Text = sReturn Or txtAlignBottom2.Text = sReturn Then
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Feature Selected is already used as an Alignment point, Please select a different PCB feature!", Application.ProductName)
                                                Return ""
                                            End If
                                        Case "TopAlign2"
                                            If txtAlignTop1.Text = sReturn Or txtAlignBottom1.Text = sReturn Or txtAlignBottom2.Text = sReturn Then
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Feature Selected is already used as an Alignment point, Please select a different PCB feature!", Application.ProductName)
                                                Return ""
                                            End If
                                        Case "BottomAlign1"
                                            If txtAlignTop1.Text = sReturn Or txtAlignTop2.Text = sReturn Or txtAlignBottom2.Text = sReturn Then
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Feature Selected is already used as an Alignment point, Please select a different PCB feature!", Application.ProductName)
                                                Return ""
                                            End If
                                        Case "BottomAlign2"
                                            If txtAlignTop1.Text = sReturn Or txtAlignTop2.Text = sReturn Or txtAlignBottom1.Text = sReturn Then
                                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                                MessageBox.Show("Feature Selected is already used as an Alignment point, Please select a different PCB feature!", Application.ProductName)
                                                Return ""
                                            End If
                                        ' Any key other than the four known names is refused
                                        ' before anything is tagged.
                                        Case Else
                                            Me.Cursor = System.Windows.Forms.Cursors.Default
                                            MessageBox.Show("Invalid Align Name!", Application.ProductName)
                                            Return ""
                                    End Select

                                    ' The point moves to the new feature, so the feature that held
                                    ' it before loses its tag.
                                    ClearAlignmentTag(sAlignName)

                                    ' Pins are tagged through the net data. Other features are
                                    ' tagged directly on the selected insert.
                                    If iSubSelectLevel = 1 Then

                                        'set pin part attribute
                                        Dim lActiveFile As Integer
                                        ' The result of GetActiveFile is not checked. lActiveFile
                                        ' stays 0 if the call fails.
                                        objCAMCAD.GetActiveFile(lActiveFile)

                                        iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_COMMENT", lKeyword)

                                        objCAMCAD.GetNetArray(lActiveFile, iNetArray)

                                        ' Scans every comp pin of every net in the active file.
                                        ' The cost grows with the total number of pins on the
                                        ' board.
                                        For iNet As Integer = 0 To iNetArray.GetUpperBound(0)

                                            objCAMCAD.GetCompPinArray(lActiveFile, iNetArray(iNet), iPinArray)

                                            For iPin As Integer = 0 To iPinArray.GetUpperBound(0)

                                                ' Overwrites lX and lY with each pin's coordinates.
                                                ' Those variables are no longer needed for naming at
                                                ' this point.
                                                iCamCmdResult = objCAMCAD.GetCompPin(lActiveFile, iNetArray(iNet), iPinArray(iPin), sComp, sPinRef, lX, lY)

                                                ' A pin is tagged only when both the component and
                                                ' the pin reference match. Every matching entry
                                                ' across all nets receives SOLRAZO_COMMENT set to
                                                ' sAlignName.
                                                If iCamCmdResult = 0 And sComp = sComponent And sPinRef = sSubSelectName Then
                                                    objCAMCAD.SetCompPinCurrentAttrib(lActiveFile, iNetArray(iNet), iPinArray(iPin))
                                                    objCAMCAD.SetAttribValue(lKeyword, sAlignName, 0)
                                                End If

                                            Next

                                            ' Cleared so the next net's GetCompPinArray fills a
                                            ' fresh array.
                                            iPinArray = Nothing

                                        Next

                                    Else

                                        iCamCmdResult = objCAMCAD.GetKeywordIndex("SOLRAZO_COMMENT", lKeyword)

                                        If iCamCmdResult = 0 Then

                                            iCamCmdResult = objCAMCAD.SetDataCurrentAttrib(vPrevInsert, iPrevIndex)

                                            If iCamCmdResult = 0 Then

                                                ' Writes sAlignName into SOLRAZO_COMMENT on the selected
                                                ' insert, using the -1 flag where the pin path above
                                                ' uses 0.
                                                iCamCmdResult = objCAMCAD.SetAttribValue(lKeyword, sAlignName, -1) 'mark this as an Alignment point

                                                If iCamCmdResult = 0 Then

                                                End If

                                            End If

                                        End If

                                    End If

                                Else
                                    ' Reached when the deepest sub-selected entity cannot be read,
                                    ' which the message treats as an empty selection.
                                    MessageBox.Show("Nothing Selected, please select a feature on the PCB layout!", Application.ProductName)
                                End If
                            End If

                        End If

                    End If

                Else
                    ' 0 is the top surface here, matching what the top buttons pass.
                    If iSide = 0 Then
                        MessageBox.Show("Use the Flip Board button to select the TOP side of the board", Application.ProductName)
                    Else
                        MessageBox.Show("Use the Flip Board button to select the BOTTOM side of the board", Application.ProductName)
                    End If

                End If

            End If

            ' Normal exit. It returns the accepted name, or an empty string if a CAMCAD call
            ' failed without showing a message.
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Return sReturn

        Catch ex As Exception
            ' An exception returns an empty name, because tagging did not complete.
            DisplayError("SOLRAZO Assist", "Set Alignment Point")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Takes the SOLRAZO_COMMENT value sAlignName off every comp pin of the active file and every
    ''' via, fiducial, tooling hole and test point of its board that holds it.
    ''' </summary>
    Private Sub ClearAlignmentTag(ByVal sAlignName As String)

        Dim lActiveFile As Integer
        Dim lKeyword As Integer
        Dim iNetArray() As Integer = Nothing
        Dim iPinArray() As Integer = Nothing
        Dim vDataArray() As Integer = Nothing
        Dim sComp As String = ""
        Dim sPinRef As String = ""
        Dim sValue As String = ""
        Dim sName As String = ""
        Dim iSourceFormat, iMirror, iShow, iBlock As Integer
        Dim sngX, sngY, sngScale, sngRotation As Single

        If objCAMCAD.GetActiveFile(lActiveFile) <> 0 OrElse objCAMCAD.GetKeywordIndex("SOLRAZO_COMMENT", lKeyword) <> 0 Then Exit Sub

        If objCAMCAD.GetNetArray(lActiveFile, iNetArray) = 0 Then
            For iNet As Integer = 0 To iNetArray.GetUpperBound(0)
                If objCAMCAD.GetCompPinArray(lActiveFile, iNetArray(iNet), iPinArray) = 0 Then
                    For iPin As Integer = 0 To iPinArray.GetUpperBound(0)
                        If objCAMCAD.SetCompPinCurrentAttrib(lActiveFile, iNetArray(iNet), iPinArray(iPin)) = 0 AndAlso objCAMCAD.GetAttribValue(lKeyword, sValue) = 0 AndAlso sValue = sAlignName Then
                            objCAMCAD.RemoveAttrib(lKeyword)
                        End If
                    Next
                End If
                iPinArray = Nothing
            Next
        End If

        If objCAMCAD.GetFile(lActiveFile, sName, iSourceFormat, sngX, sngY, sngScale, sngRotation, iMirror, iShow, iBlock) = 0 Then
            ' The insert types SetAlignmentPoint accepts as points.
            For Each iInsertType As Integer In {1, 7, 8, 9}
                If objCAMCAD.GetDataArrayByInsertType(iBlock, iInsertType, vDataArray) = 0 Then
                    For Each iIndex As Integer In vDataArray
                        If objCAMCAD.SetDataCurrentAttrib(iBlock, iIndex) = 0 AndAlso objCAMCAD.GetAttribValue(lKeyword, sValue) = 0 AndAlso sValue = sAlignName Then
                            objCAMCAD.RemoveAttrib(lKeyword)
                        End If
                    Next
                End If
                vDataArray = Nothing
            Next
        End If

    End Sub

    ''' <summary>
    ''' Hides rather than closes the form, so DefInstance keeps it alive. Tag tells the caller
    ''' whether a usable set exists.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        Try
            ' A complete top pair or a complete bottom pair is enough. Example: Top1 and Top2
            ' filled with both bottom boxes empty still gives "OK".
            If (txtAlignTop1.Text <> "" And txtAlignTop2.Text <> "") Or (txtAlignBottom1.Text <> "" And txtAlignBottom2.Text <> "") Then

                Me.Tag = "OK"

            Else
                Me.Tag = ""
            End If

            Me.Hide()

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Close Click")
        End Try

    End Sub

    ''' <summary>
    ''' Zooms the CAMCAD view to the components matching the typed text, as a helper for locating a
    ''' feature before picking it.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        Try
            ' The extra parentheses make Visual Basic pass a copy of the text, so the call cannot
            ' change txtFind.Text even through a ByRef parameter.
            objCAMCAD.ZoomExtentsOfComponents((txtFind.Text))
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Find Click")
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the shared bTopView flag and switches CAMCAD to the matching side. SetAlignmentPoint
    ''' then checks the real view surface against the button's side.
    ''' </summary>
    Private Sub cmdFlipBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlipBoard.Click

        If bTopView Then
            bTopView = False
            objCAMCAD.BottomView()
        Else
            bTopView = True
            objCAMCAD.TopView()
        End If

    End Sub

    Private Sub cmdSetBottomAlign1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetBottomAlign1.Click

        Try
            ' Side 1 means the bottom view must be showing. A rejected pick returns an empty
            ' string, which clears both this box and gsAlignBottom1, so the previous choice is
            ' lost.
            txtAlignBottom1.Text = SetAlignmentPoint("BottomAlign1", 1)
            ' The global keeps the choice after the form is hidden. The Shown handler reloads the
            ' box from it.
            gsAlignBottom1 = txtAlignBottom1.Text
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Set Bottom Align 1")
        End Try

    End Sub

    Private Sub cmdSetBottomAlign2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetBottomAlign2.Click

        Try
            ' Same flow as BottomAlign1, stored in gsAlignBottom2.
            txtAlignBottom2.Text = SetAlignmentPoint("BottomAlign2", 1)
            gsAlignBottom2 = txtAlignBottom2.Text
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Set Bottom Align 2")
        End Try

    End Sub

    Private Sub cmdSetTopAlign2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetTopAlign2.Click

        Try
            ' Side 0 requires the top view. An empty result clears gsAlignTop2 as well.
            txtAlignTop2.Text = SetAlignmentPoint("TopAlign2", 0)
            gsAlignTop2 = txtAlignTop2.Text
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Set Top Align 2")
        End Try

    End Sub

    Private Sub cmdSetTopAlign1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetTopAlign1.Click

        Try
            ' Same flow for the first top point, stored in gsAlignTop1.
            txtAlignTop1.Text = SetAlignmentPoint("TopAlign1", 0)
            gsAlignTop1 = txtAlignTop1.Text
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Set Top Align 1")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the shared IE browser and opens the link held at index 4 of gsaRSIWebLinks.
    ''' </summary>
    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click

        Try
            IE.Visible = True
            ' A malformed link string makes the Uri constructor throw, and the error lands in
            ' DisplayError.
            IE.Navigate(New Uri(gsaRSIWebLinks(4)))
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try

    End Sub

    ''' <summary>
    ''' Each zoom button sends a fixed CAMCAD command identifier through IssueCommand instead of
    ''' calling a dedicated method.
    ''' </summary>
    Private Sub cmdZoomBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomBoard.Click

        Try
            'zoom to the board level
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewBoard)
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Board View Click")
        End Try

    End Sub

    Private Sub cmdZoomIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomIn.Click

        Try
            'zoom in
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomIn)
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Zoom In Click")
        End Try

    End Sub

    Private Sub cmdZoomOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomOut.Click

        Try
            'zoom out
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomOut)
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Zoom Out Click")
        End Try

    End Sub

    Private Sub cmdZoomWindow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomWindow.Click

        Try
            'zoom to the window level
            objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomWindow)
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Zoom Window Click")
        End Try

    End Sub

    ''' <summary>
    ''' Runs every time the hidden form is shown again. It resets Tag, forces the top view and
    ''' reloads the instructions and the saved points.
    ''' </summary>
    Private Sub frmSetupAlignPoints_Shown(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Shown

        Try
            ' Cleared first so a showing that ends in an error, or without pressing Close, does
            ' not leave an earlier "OK" behind.
            Me.Tag = ""

            'set front view of unit
            objCAMCAD.TopView()
            bTopView = True

            'load the instruction document
            rtbSetupAlignPoints.LoadFile(My.Application.Info.DirectoryPath & "\documents\SetupAlignPoints.rtf")

            'populate the textboxes if any saved data exists
            txtAlignTop1.Text = gsAlignTop1
            ' The boxes show what earlier visits stored in the globals, so the duplicate check in
            ' SetAlignmentPoint also sees points chosen before.
            txtAlignTop2.Text = gsAlignTop2
            txtAlignBottom1.Text = gsAlignBottom1
            txtAlignBottom2.Text = gsAlignBottom2

            'need to populate the spirit file with the data from the screen
            Dim lActiveFile As Integer

            'need to align file first
            objCAMCAD.GetActiveFile(lActiveFile)
            ' Runs AutoBoardOrigin on the active file before the export below, as the order of
            ' these calls shows.
            objCAMCAD.AutoBoardOrigin(lActiveFile, True, True)

            'save the alignment data to the file
            Dim sTmpFile As String = GetTempFilePath() & "Temp.solrazo"
            ' The export runs only for its effect inside CAMCAD. The file it writes is deleted
            ' straight away, so nothing on disk outlives this handler.
            objCAMCAD.Export(66, sTmpFile)
            If IO.File.Exists(sTmpFile) Then
                IO.File.Delete(sTmpFile)
            End If

            'setup the screen view
            objCAMCAD.IssueCommand(CC_ID_VIEWS_BOARDVIEW)

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Setup Alignment Points Form Activate")
        End Try

    End Sub

    ''' <summary>
    ''' Fires only when the form is really closed, not when cmdClose hides it. It returns CAMCAD to
    ''' the top view.
    ''' </summary>
    Private Sub frmSetupAlignPoints_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        Try
            'reset back to the original layer setup
            objCAMCAD.TopView()
        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Setup Alignment Points Form Unload")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the folder path used for scratch files, creating it when needed.
    ''' </summary>
    Function GetTempFilePath() As String

        Dim sPath As String = ""
        sPath = Application.CommonAppDataPath
        ' The trailing backslash lets callers append a file name directly, as the Shown handler
        ' does with "Temp.solrazo".
        sPath &= "\Dorrovel, Inc\Dorrovel Workstation\"

        If Not IO.File.Exists(sPath) Then
            ' CreateDirectory does nothing when the folder already exists, so repeated calls are
            ' harmless.
            IO.Directory.CreateDirectory(sPath)
        End If

        Return sPath

    End Function

End Class
