Imports System.IO
Imports HWVDBConvert.MsgBoxExStyle

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region " Windows Event procedures "

    ''' <summary>
    ''' Draw the special picture box and the graticule
    ''' </summary>
    Public Sub DrawGraticule(ByVal p As PictureBox, ByVal g As Graphics)
        ' Paints the graticule by handing the picture box and its Graphics to the signature form,
        ' with Nothing as the third argument. Any exception from drawing is reported through
        ' DisplayException and then swallowed, so the paint path that called this carries on.
        Try
            m_SignatureForm.DrawGraticule(p, g, Nothing)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draw an external graticule
    ''' </summary>
    Public Sub DrawExternalGraticule(ByVal p As PictureBox, ByVal g As Graphics, _
                                    ByVal drRange As DataRow, _
                                    ByVal drPinExt As DataRow, _
                                    ByVal drCompExt As DataRow, _
                                    ByVal drSeqExt As DataRow, ByVal ipSystemNumber As Integer, Optional ByVal lRangeId As Long = -1)
        ' Forwards the range, pin, component and sequence rows, the system number and the range id
        ' unchanged to the signature form. When the caller leaves out lRangeId, the value passed
        ' on is -1. Drawing errors are shown and swallowed, the same as in DrawGraticule.
        Try
            m_SignatureForm.DrawExternalGraticule(p, g, drRange, drPinExt, drCompExt, drSeqExt, ipSystemNumber, lRangeId)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draw the signature data
    ''' </summary>
    Public Sub DrawSignatureData(ByVal baH() As Byte, ByVal baV() As Byte, ByVal pPen As Pen, ByVal g As Graphics)
        ' Passes the paired byte arrays baH and baV, the pen and the target Graphics straight to
        ' the signature form, which does all the plotting. Nothing is checked here, so mismatched
        ' or empty arrays are left to the signature form to handle.
        Try
            m_SignatureForm.DrawSignatureData(baH, baV, pPen, g)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Displays given waveform data in the external graticule
    ''' </summary>
    ''' <param name="daWaveform">Waveform purpose in varray</param>
    ''' <param name="dMaxXValue">Maximum X value</param>
    ''' <param name="dMinXValue">Minimum X value</param>
    ''' <param name="dMaxYValue">Maximum Y value</param>
    ''' <param name="dMinYValue">Minimum Y value</param>
    ''' <param name="iWaveformValuesX">Amount of discrete values for the signature on the X axis</param>
    ''' <param name="iWaveformValuesY">(Only used for volume signature )Amount of discrete values for the signature on the Y axis</param>
    ''' <param name="bWaveformOverTime">Set to True if the volume signature is represented over time</param>
    ''' <param name="imgPicture">Image that will be scaled to used as background</param>
    ''' <param name="pPen">Color used to draw signature</param>
    ''' <param name="g">Graphics object of the picturebox used to display the picture</param>
    ''' <param name="p">Picturebox where the picture will be displayed</param>
    ''' <param name="sTester">String identifying the Tester</param>
    ''' <param name="lRangeId">RangeID to be used in configurations</param>
    ''' <param name="sUnits">String identifying the Units the readings obtained</param>
    ''' <param name="sUnits2">String identifying the Units the second reading obtained</param>
    ''' <param name="sUnits3">String identifying the Units the third reading obtained</param>
    Public Sub DrawExternalSignatureData(ByVal dReading As Double, ByVal dReading2 As Double, ByVal dReading3 As Double, ByVal daWaveform() As Double, ByVal dMaxXValue As Double, ByVal dMinXValue As Double, _
                                          ByVal dMaxYValue As Double, ByVal dMinYValue As Double, ByVal iWaveformValuesX As Integer, _
                                          ByVal iWaveformValuesY As Integer, ByVal bWaveformOverTime As Boolean, ByVal imgPicture As Image, ByVal pPen As Pen, ByVal g As Graphics, _
                                          ByVal p As PictureBox, ByVal sTester As String, ByVal lRangeId As Long, ByVal sUnits As String, ByVal sUnits2 As String, ByVal sUnits3 As String, Optional ByVal bShowreading As Boolean = False)
        ' Forwards the three readings, the waveform bounds, the sample counts, the background
        ' image, the units and the range id in the same order as declared. bShowreading defaults
        ' to False when omitted. Errors are displayed and not rethrown, so the caller cannot tell
        ' whether the plot was drawn.
        Try
            m_SignatureForm.DrawExternalSignatureData(dReading, dReading2, dReading3, daWaveform, dMaxXValue, dMinXValue, dMaxYValue, dMinYValue, _
                                                 iWaveformValuesX, iWaveformValuesY, bWaveformOverTime, imgPicture, pPen, g, p, sTester, lRangeId, sUnits, sUnits2, sUnits3, bShowreading)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Estimated scan time for the current component net
    ''' </summary>
    Public Function EstimatedComponentScanTime(ByVal vCompNetId As String, ByVal vCompName As String) As TimeSpan
        ' Asks the signature form for the estimate, always passing False as its third argument. If
        ' that call throws, the exception is displayed and the function ends without a Return.
        ' Visual Basic then yields the default TimeSpan, which is zero ticks, so callers see a
        ' zero duration rather than an error.
        Try
            Return m_SignatureForm.EstimatedComponentScanTime(vCompNetId, vCompName, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Hides or show the file toolbar if the 
    ''' show button is pushed.
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuViewToolbarsFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsFile.Click
        Try
            ' The check mark is flipped first and the toolbar then copies the new value, so the
            ' menu and the toolbar stay in step. For example, Checked False becomes True, then the
            ' toolbar's Visible becomes True.
            mnuViewToolbarsFile.Checked = Not mnuViewToolbarsFile.Checked
            ' If the toolbar has not been created yet, only the check mark changes, and the
            ' toolbar is not brought into line later by this handler.
            If m_FileToolBar IsNot Nothing Then m_FileToolBar.Visible = mnuViewToolbarsFile.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides or show the edit toolbar if the 
    ''' show button is pushed.
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuViewToolbarsEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsEdit.Click
        Try
            ' Uses the same order as the file toolbar toggle: the check mark changes first, then
            ' the edit toolbar follows it when the toolbar exists.
            mnuViewToolbarsEdit.Checked = Not mnuViewToolbarsEdit.Checked
            If m_EditToolBar IsNot Nothing Then m_EditToolBar.Visible = mnuViewToolbarsEdit.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides or show the action toolbar if the 
    ''' show button is pushed.
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuViewToolbarsAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsAction.Click
        Try
            ' The actions toolbar follows the new check state only when it exists; otherwise only
            ' the menu tick changes.
            mnuViewToolbarsAction.Checked = Not mnuViewToolbarsAction.Checked
            If m_ActionsToolBar IsNot Nothing Then m_ActionsToolBar.Visible = mnuViewToolbarsAction.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides or show the next/previous toolbar if the 
    ''' show button is pushed.
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuViewTollbarsNextPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsNextPrevious.Click
        Try
            ' The next/previous toolbar takes its visibility from the freshly toggled check mark,
            ' with the same guard against a toolbar that has not been created.
            mnuViewToolbarsNextPrevious.Checked = Not mnuViewToolbarsNextPrevious.Checked
            If m_NextPreviousToolBar IsNot Nothing Then m_NextPreviousToolBar.Visible = mnuViewToolbarsNextPrevious.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Display Toolbars submenu.
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuViewToolbars_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbars.Popup
        Try
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the toolbar toggles above, this handler changes only its own check mark and touches
    ''' no toolbar or button visibility.
    ''' </summary>
    Private Sub mnuViewToolbarsBoardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsBoardButton.Click
        Try
            mnuViewToolbarsBoardButton.Checked = Not mnuViewToolbarsBoardButton.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips only the check state of the sequence button menu item; no other control is changed
    ''' here.
    ''' </summary>
    Private Sub mnuViewToolbarsSequenceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsSequenceButton.Click
        Try
            mnuViewToolbarsSequenceButton.Checked = Not mnuViewToolbarsSequenceButton.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips only the check state of the component/net button menu item; the buttons themselves are
    ''' not shown or hidden by this handler.
    ''' </summary>
    Private Sub mnuViewToolbarsComponentNetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsComponentNetButton.Click
        Try
            mnuViewToolbarsComponentNetButton.Checked = Not mnuViewToolbarsComponentNetButton.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region

#Region " Menu Event procedures "

    Private Sub mnuReportsSiganture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportsSiganture.Click
        ' A new signature report form is created on every click, so no report state carries over
        ' from one opening to the next.
        Dim frmRpt As New FormRptSignature

        ' The report is shown through the shared modal helper with False as its second argument,
        ' which blocks this menu handler until the dialog returns.
        ShowModalDialog(frmRpt, False)
    End Sub

    Private Sub m_TesterWnd_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TesterForm.DockChanged

    End Sub

#End Region


#Region " Remote Commands "
    ''' <summary>
    ''' Selects a Sequence based on the current component and board
    ''' and set all the childs controls to be selected based on the
    ''' previous configurations
    ''' </summary>
    ''' <param name="SeqId">Sequence identifier</param>
    Public Sub SelectSequence(ByVal SeqId As Integer)
        ' Remote entry point that leaves the whole selection to the tree form. Failures are
        ' displayed locally and not returned, so a remote caller gets no signal that the sequence
        ' was not selected.
        Try
            m_TreeForm.SelectSequence(SeqId)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects a component net based on the system assigned identifier.
    ''' </summary>
    ''' <param name="ComponentNetId">System number assigned for the component net.</param>
    Public Function SelectComponentNet(ByVal ComponentNetId As String, Optional ByVal bSetScan As Boolean = False) As Boolean
        Try
            ' The id arrives as a string and is turned into an integer by ConvertToInteger before
            ' the lookup. bSetScan is passed through unchanged. The tree form's result is
            ' returned, or False once an exception has been displayed.
            Return m_TreeForm.ComponentSelectById(ConvertToInteger(ComponentNetId), bSetScan)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Selects the pin given its identifier
    ''' </summary>
    ''' <param name="PinId">Pin identifier</param>
    Public Sub SelectPin(ByVal PinId As Long)
        Try
            ' Selects by the pin's identifier, passed as a Long, unlike RemoteSelectPin, which
            ' selects by pin number.
            m_TreeForm.PinSelectById(PinId)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects a Range based on the configured defaults.
    ''' </summary>
    ''' <param name="RangeNumber">Range identifier</param>
    Public Sub SelectRangeByNumber(ByVal RangeNumber As Integer)
        Try
            ' The range number is handed to the tree form as is; no bounds are checked here, so an
            ' out-of-range number is left to SelectRange.
            m_TreeForm.SelectRange(RangeNumber)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Sub ShowProberPane(Optional ByVal CloseOnSet As Boolean = False)
        ' Does nothing at all when the prober form does not exist, not even show an error.
        Try
            If m_ProberForm IsNot Nothing Then
                ' Both flags take the same value, so a caller that asks for close-on-set is also
                ' marked as the tester driving the pane. Passing False clears both flags.
                m_CloseProberPaneOnAlignmentSet = CloseOnSet
                m_ByTester = CloseOnSet
                ' The prober form is told to hide on alignment only for a True request. A False
                ' call does not undo an earlier SetHideOnAlign, so that setting stays until the
                ' prober form changes it.
                If CloseOnSet = True Then
                    m_ProberForm.SetHideOnAlign()
                End If
                ' The pane is shown first, then its point-finder tab is selected, then the pane is
                ' adjusted, so the tab switch always happens on a pane that is already open.
                DoWindowMenuPane(mnuProbePane, ePanes.Prober)
                m_ProberForm.TabControl.SelectedIndex = eProberTabs.PointFinder
                AdjustProberPane(True)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Function IsComponentSequence() As Boolean
        ' Returns the tree form's answer. If that call throws, the function ends without a Return
        ' and gives back the default False.
        Try
            Return m_TreeForm.IsComponent()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    Public Function IsImageLoaded() As Boolean
        Try
            ' An image counts as loaded only when the picture box holds an image and the image
            ' form's right X coordinate is non-zero. For example, an image with m_dImageRightX = 0
            ' reports False.
            Dim bImageIsLoaded As Boolean = False
            If m_ImageForm.picImage.Image IsNot Nothing Then
                If m_ImageForm.m_dImageRightX <> 0 Then
                    bImageIsLoaded = True
                End If
            End If
            ' If m_ImageForm or its picture box is Nothing, the resulting exception is displayed
            ' and the final Return False is reached instead.
            Return bImageIsLoaded
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

#End Region

#Region " Method: ToolBar Methods "

    Public Sub DoShellCmd(ByVal AppString As String)

        ' Minimizes the workstation, then runs the command and waits for it to finish, which
        ' blocks this UI thread until the launched program exits.
        Try
            Me.WindowState = FormWindowState.Minimized
            ' Lets pending window messages run so that the minimize takes effect on screen before
            ' Shell blocks the thread.
            DoEvents(True)
            ' Shell is called with Wait set to True, so control returns only after the child
            ' process ends or launching it fails.
            ' The path goes with the platform's separator, so that the started program finds the
            ' libraries beside it (a no-op on Windows).
            Shell(AppString.Replace("\"c, Path.DirectorySeparatorChar), AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Restoring the window sits outside the Try, so the form comes back to Normal even when
        ' Shell throws.
        Me.WindowState = FormWindowState.Normal

    End Sub

    Public Sub DoAppStart(ByVal sAppString As String, ByVal sArguments As String)

        Try
            ' The program path and the arguments are joined with a single space and run with Wait
            ' True. The caller blocks until the program exits, but unlike DoShellCmd the window is
            ' not minimized.
            Shell(sAppString.Replace("\"c, Path.DirectorySeparatorChar) & " " & sArguments, AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

    Public Sub DoScanZHome()
        Try
            ' Sends the Z home request to the prober form. If no prober form exists, the resulting
            ' exception is displayed and swallowed.
            m_ProberForm.DoScanZHome()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Sub DoScanXYHome()
        Try
            ' Sends the XY home request to the prober form, with the same error handling as the Z
            ' home.
            m_ProberForm.DoScanXYHome()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region " Method: Change any window specifics Methods "

    ''' <summary>
    ''' Show the Software Activation window
    ''' </summary>
    ''' <param name="sender">Menuitem reference</param>
    ''' <param name="e">Standard event variable</param>
    Private Sub mnuToolsSoftwareActivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSoftwareActivation.Click
        Try
            ' The activation dialog runs modally. Only after it closes is the restart notice
            ' shown; this handler itself applies nothing to the running session.
            Dim fActivation As New FormActivation
            ShowModalDialog(fActivation, False)
            ' The main window is sent behind other windows while the notice is shown and brought
            ' back to the front afterwards, so the message box is not hidden behind the
            ' workstation.
            Me.SendToBack()
            DisplayMessage("Exit the software and restart to apply new activation", MsgBoxStyle.Information, "ZenmeLia", False)
            Me.BringToFront()
            ' The activation form is disposed only after the notice has been dismissed. If an
            ' earlier step throws, the form is not disposed here.
            fActivation.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Sub DockWindows(ByVal bState As Boolean)
        Try

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Function TrackerSignalOn(ByVal bOn As Boolean) As Boolean
        Try
            ' Returns whatever SetSignalOn reports for the requested state. If it throws, the
            ' exception is shown and the function falls through to its default value, False.
            Return m_SignatureForm.SetSignalOn(bOn)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

#End Region

#Region " Method: Menu Security Methods "

    ''' <summary>
    ''' Sets menu visibility in four passes that run in order: licence mode, tester type, software
    ''' type, then the prototype feature. Later passes override earlier ones. For example, the
    ''' stimulus item is first set visible but hidden again for the gold-disk types, and the 3200SHV
    ''' diagnostics item hidden by a gold-disk type is set again by the prototype check.
    ''' </summary>
    Private Sub SetModeMenus()

        Dim iSub As Integer
        Dim RTCASS As Boolean

        Try
            iSub = 2
            Dim vArray() As String

            ' The test defaults come back as one tab-separated string, and field 2 is parsed as a
            ' boolean. With "a<tab>b<tab>True", vArray(2) is "True". Fewer than three fields
            ' throws IndexOutOfRangeException, which skips every visibility change below and is
            ' only displayed.
            vArray = Split(g_Defaults.GetTestDefaults, vbTab)
            RTCASS = ConvertToBoolean(vArray(iSub))
            ' Control mode is cleared on every call, whatever licence mode is then selected below.
            m_ControlMode = False

            mnuToolsMaintenanceDFKCamera.Visible = True
            ' The Pixelink camera item follows the two-headed prober feature, but the
            ' software-type pass below may still hide it.
            If Activation.GetTwoHeadedProberFeature() = True Then
                mnuToolsMaintenancePixelinkCamera.Visible = True
            Else
                mnuToolsMaintenancePixelinkCamera.Visible = False
            End If

            mnuToolsStimulus.Visible = True

            ' File items are addressed by position, so reordering the File menu in the designer
            ' changes which commands each mode hides. The two named constants serve as item
            ' indices in the same sequence.
            Select Case g_SoftwareMode
                Case SoftwareMode.None
                    ' In None mode every File item except item 13 is hidden. mnuFile itself is not
                    ' set here, so it keeps its earlier visibility.
                    mnuFile.MenuItems(0).Visible = False
                    mnuFile.MenuItems(1).Visible = False
                    mnuFile.MenuItems(2).Visible = False
                    mnuFile.MenuItems(3).Visible = False
                    mnuFile.MenuItems(4).Visible = False
                    mnuFile.MenuItems(5).Visible = False
                    mnuFile.MenuItems(6).Visible = False
                    mnuFile.MenuItems(7).Visible = False
                    mnuFile.MenuItems(8).Visible = False
                    mnuFile.MenuItems(9).Visible = False
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = False
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = False
                    mnuFile.MenuItems(12).Visible = False
                    mnuFile.MenuItems(13).Visible = True
                    mnuHWEdit.Visible = False
                    mnuActions.Visible = False
                    mnuView.Visible = False
                    mnuTools.Visible = True
                    mnuWindow.Visible = False
                    mnuHelp.Visible = True

                ' Tester mode leaves only item 13 on the File menu and also hides Tools and Help,
                ' which None mode keeps visible.
                Case SoftwareMode.Tester
                    mnuFile.Visible = True
                    mnuFile.MenuItems(0).Visible = False  'new
                    mnuFile.MenuItems(1).Visible = False  'open
                    mnuFile.MenuItems(2).Visible = False  'close
                    mnuFile.MenuItems(3).Visible = False  'recent
                    mnuFile.MenuItems(4).Visible = False  'save
                    mnuFile.MenuItems(5).Visible = False  'save as
                    mnuFile.MenuItems(6).Visible = False  'export
                    mnuFile.MenuItems(7).Visible = False  'import
                    mnuFile.MenuItems(8).Visible = False  'device
                    mnuFile.MenuItems(9).Visible = False
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = False  'Print Options
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = False 'Print
                    mnuFile.MenuItems(12).Visible = False
                    mnuFile.MenuItems(13).Visible = True 'exit
                    mnuHWEdit.Visible = False 'Edit
                    mnuActions.Visible = False
                    mnuView.Visible = False
                    mnuTools.Visible = False
                    mnuWindow.Visible = False
                    mnuHelp.Visible = False

                ' Developer, Demo and Evaluation all show every File item and every top-level
                ' menu, so a change to one of these branches must be copied to the other two to
                ' keep them alike.
                Case SoftwareMode.Developer
                    mnuFile.Visible = True
                    mnuFile.MenuItems(0).Visible = True
                    mnuFile.MenuItems(1).Visible = True
                    mnuFile.MenuItems(2).Visible = True
                    mnuFile.MenuItems(3).Visible = True
                    mnuFile.MenuItems(4).Visible = True
                    mnuFile.MenuItems(5).Visible = True
                    mnuFile.MenuItems(6).Visible = True
                    mnuFile.MenuItems(7).Visible = True
                    mnuFile.MenuItems(8).Visible = True
                    mnuFile.MenuItems(9).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = True
                    mnuFile.MenuItems(12).Visible = True
                    mnuFile.MenuItems(13).Visible = True
                    mnuHWEdit.Visible = True
                    mnuActions.Visible = True
                    mnuView.Visible = True
                    mnuTools.Visible = True
                    mnuWindow.Visible = True
                    mnuHelp.Visible = True

                Case SoftwareMode.Demo
                    mnuFile.Visible = True
                    mnuFile.MenuItems(0).Visible = True
                    mnuFile.MenuItems(1).Visible = True
                    mnuFile.MenuItems(2).Visible = True
                    mnuFile.MenuItems(3).Visible = True
                    mnuFile.MenuItems(4).Visible = True
                    mnuFile.MenuItems(5).Visible = True
                    mnuFile.MenuItems(6).Visible = True
                    mnuFile.MenuItems(7).Visible = True
                    mnuFile.MenuItems(8).Visible = True
                    mnuFile.MenuItems(9).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = True
                    mnuFile.MenuItems(12).Visible = True
                    mnuFile.MenuItems(13).Visible = True
                    mnuHWEdit.Visible = True
                    mnuActions.Visible = True
                    mnuView.Visible = True
                    mnuTools.Visible = True
                    mnuWindow.Visible = True
                    mnuHelp.Visible = True

                Case SoftwareMode.Evaluation
                    mnuFile.Visible = True
                    mnuFile.MenuItems(0).Visible = True
                    mnuFile.MenuItems(1).Visible = True
                    mnuFile.MenuItems(2).Visible = True
                    mnuFile.MenuItems(3).Visible = True
                    mnuFile.MenuItems(4).Visible = True
                    mnuFile.MenuItems(5).Visible = True
                    mnuFile.MenuItems(6).Visible = True
                    mnuFile.MenuItems(7).Visible = True
                    mnuFile.MenuItems(8).Visible = True
                    mnuFile.MenuItems(9).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = True
                    mnuFile.MenuItems(12).Visible = True
                    mnuFile.MenuItems(13).Visible = True
                    mnuHWEdit.Visible = True
                    mnuActions.Visible = True
                    mnuView.Visible = True
                    mnuTools.Visible = True
                    mnuWindow.Visible = True
                    mnuHelp.Visible = True

                ' Control and TestOnly keep items 1 and 3, the two constant-indexed items, 12 and
                ' 13, and hide the edit menu.
                Case SoftwareMode.Control, SoftwareMode.TestOnly
                    mnuFile.Visible = True
                    mnuFile.MenuItems(0).Visible = False
                    mnuFile.MenuItems(1).Visible = True
                    mnuFile.MenuItems(2).Visible = False
                    mnuFile.MenuItems(3).Visible = True
                    mnuFile.MenuItems(4).Visible = False
                    mnuFile.MenuItems(5).Visible = False
                    mnuFile.MenuItems(6).Visible = False
                    mnuFile.MenuItems(7).Visible = False
                    mnuFile.MenuItems(8).Visible = False
                    mnuFile.MenuItems(9).Visible = False
                    mnuFile.MenuItems(RTCASS_TEST_IN_PROGRESS).Visible = True
                    mnuFile.MenuItems(RTCASS_TEST_TERMINATED).Visible = True
                    mnuFile.MenuItems(12).Visible = True
                    mnuFile.MenuItems(13).Visible = True
                    mnuHWEdit.Visible = False
                    mnuActions.Visible = True
                    mnuView.Visible = True
                    mnuTools.Visible = True
                    mnuWindow.Visible = True
                    mnuHelp.Visible = True
                    ' These two modes also make the five tree grids read-only. No other branch
                    ' sets ReadOnly back to False, so the grids stay read-only if the mode is
                    ' later changed.
                    m_TreeForm.dgSequence.ReadOnly = True
                    m_TreeForm.dgComponent.ReadOnly = True
                    m_TreeForm.dgPin.ReadOnly = True
                    m_TreeForm.dgRange.ReadOnly = True
                    m_TreeForm.dgScan.ReadOnly = True
            End Select

            ' Window menu items 1, 3 and 4 are addressed by position. Tracker2800 hides items 1
            ' and 4 and keeps 3. Tester values not listed leave all three as they were.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    mnuWindow.MenuItems(1).Visible = True  'tester window
                    mnuWindow.MenuItems(3).Visible = True  'signature window
                    mnuWindow.MenuItems(4).Visible = True   'stimulus window
                Case SoftwareTester.Tracker2800
                    mnuWindow.MenuItems(1).Visible = False  'tester window
                    mnuWindow.MenuItems(3).Visible = True  'signature window
                    mnuWindow.MenuItems(4).Visible = False   'stimulus window
            End Select

            Select Case g_SoftwareType
                ' Both gold-disk types hide the probe, camera and tester panes, the prober
                ' actions, the hardware diagnostics and most help and web items, while showing the
                ' import and export items. This overrides the stimulus and camera settings made
                ' near the top of the method.
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    mnuImport.Visible = True
                    mnuProbePane.Visible = False 'probe window
                    mnuImagePane.Visible = False 'camera window
                    mnuTesterPane.Visible = False 'tester window
                    mnuFileExportSOLRAZO.Visible = True
                    mnuReportBOM.Visible = False
                    mnuActionsProberDisable.Visible = False
                    mnuProberHome.Visible = False
                    mnuHelpDorrovelSupportForum.Visible = False
                    mnuSupport.Visible = False
                    mnuDorrovelWeb.Visible = False
                    mnuHelpLicense.Visible = False
                    mnuHelpMaintenance.Visible = False
                    mnuHWWebSite.Visible = False
                    mnuHelpTutorialDMM.Visible = False
                    mnuToolsStimulus.Visible = False
                    mnuBoardButtons.Visible = False
                    mnuSequenceButtons.Visible = False
                    mnuComponentNetButtons.Visible = False
                    mnuTutorials.Visible = False
                    mnuToolsMaintenanceDFKCamera.Visible = False
                    mnuToolsMaintenancePixelinkCamera.Visible = False
                    mnuToolsMaintenanceExternal1Diagnostics.Visible = False
                    mnuToolsMaintenanceExternal2Diagnostics.Visible = False
                    mnuToolsMaintenanceExternal3Diagnostics.Visible = False
                    mnuToolsMaintenanceExternal4Diagnostics.Visible = False
                    mnuToolsMaintenanceSensoray2250.Visible = False
                    mnuToolsMaintenanceTracker2800.Visible = False
                    mnuToolsMaintenanceTrackerModel30Diagnostics.Visible = False
                    mnuToolsMaintenanceTracker3200SDiagnostics.Visible = False
                    mnuToolsMaintenanceTracker3200SHVDiagnostics.Visible = False
                    mnuToolsMaintenanceProberDiagnostics.Visible = False
                    mnuHelpMTRTechnicalSupport.Visible = True
                    mnuHelpHWFamGuide.Visible = True

                ' Dorrovel hides only the Model 32 tutorial, the Tracker 32 diagnostics, and two
                ' help items that the gold-disk types show. Software types not listed keep
                ' whatever earlier passes set.
                Case SoftwareType.Dorrovel
                    mnuHelpTutorialsModel32.Visible = False
                    mnuToolsMaintenanceTracker32diags.Visible = False
                    mnuHelpMTRTechnicalSupport.Visible = False
                    mnuHelpHWFamGuide.Visible = False
            End Select

            ' Runs last, so the prototype feature alone decides the 3200SHV diagnostics item and
            ' the two prototype tutorials, whatever the software type hid or showed.
            If Activation.GetPrototypeFeature() = True Then
                mnuHelpTotuorialsAccessHF.Visible = True
                mnuToolsMaintenanceTracker3200SHVDiagnostics.Visible = True
                mnuHelpTutorialTracker3200SHV.Visible = True
            Else
                mnuHelpTotuorialsAccessHF.Visible = False
                mnuToolsMaintenanceTracker3200SHVDiagnostics.Visible = False
                mnuHelpTutorialTracker3200SHV.Visible = False
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Public Sub SetTesterFormTitle()
        Try
            ' Acts only when both the docking window and the tester form exist. Otherwise the
            ' title and buttons are left untouched.
            If Not (m_TesterWnd Is Nothing) And Not (m_TesterForm Is Nothing) Then
                ' Three outcomes follow. Without a prober the title is plain and Start is enabled.
                ' With a prober and an aligned sequence, Start is enabled. With a prober and an
                ' unaligned sequence, only Align is enabled. In every outcome Start and Align are
                ' enabled opposite to each other.
                If g_Prober Is Nothing Then
                    m_TesterWnd.Title = "Tester"
                    m_TesterForm.btnStart.Enabled = True
                    m_TesterForm.btnAlign.Enabled = False
                Else
                    If SequenceAligned() = True Then
                        m_TesterWnd.Title = "Tester - Sequence Aligned"
                        m_TesterForm.btnStart.Enabled = True
                        m_TesterForm.btnAlign.Enabled = False
                    Else
                        m_TesterWnd.Title = "Tester - Sequence Not Aligned"
                        m_TesterForm.btnStart.Enabled = False
                        m_TesterForm.btnAlign.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub mnuHelpTutorialsCADImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialsCADImport.Click
        ' The tutorial path is built from the executable's folder plus a fixed Documents
        ' subfolder, so the PDF must ship beside the program.
        DisplayPDFFile(Application.StartupPath & "\Documents\CAD Tools Tutorial.PDF")
    End Sub

    Private Sub mnuHelpTutorialsWorkstation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTutorialsWorkstation.Click
        ' Opens the workstation tutorial PDF from the same Documents folder under the startup
        ' path.
        DisplayPDFFile(Application.StartupPath & "\Documents\Workstation Tutorial.PDF")
    End Sub
#End Region

    Private Sub mnuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Try
            ' The manual file named by g_ManualFile is opened through the shell, using the
            ' application associated with its type.
            Process.Start(Application.StartupPath & "\" & g_ManualFile)
        Catch ex As Exception
            ' Every failure produces this install message, including a missing manual file or an
            ' empty g_ManualFile, not only a missing reader.
            DisplayMessage("Install Acrobat Reader to display the Workstation Manual", MsgBoxStyle.OkOnly, "Workstation Manual Tutorial", True)
        End Try
    End Sub


#Region "Bomgar"
    ''' <summary>
    ''' Loads a database on request. It returns True only when the database opens and the file menu
    ''' is enabled, and False when the read-only check or the load fails.
    ''' </summary>
    Public Function RemoteLoadDatabase(ByVal MDBFilePath As String) As Boolean
        Try

            ' The new path is stored before the read-only check, which puts the previous name back
            ' when it refuses the file.
            Dim sPrevDbName As String = m_dbName
            m_dbName = MDBFilePath

            If IsReadonly() = True Then m_dbName = sPrevDbName : Return False
            ' An open board is closed first, passing False, so that the new load does not run on
            ' top of the previous database.
            If g_Board IsNot Nothing Then CloseDatabase(False)
            If LoadFromDatabase(False, False) = False Then Return False

            ' File menu commands are enabled only after a successful load. Every failure path
            ' returns before reaching this line.
            EnableFileMenuItems(True)
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    Public Function RemoteSelectSequence(ByVal SequenceName As String) As Boolean
        Try
            ' The remote-change flag is raised before the selection so that code reacting to the
            ' selection can tell it came from a remote request. It is not cleared here.
            m_RemoteComponentChange = True
            Return m_TreeForm.SeqSelectByName(SequenceName)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    Public Function RemoteSelectComponentNet(ByVal ComponentNetName As String) As Boolean
        Try
            ' Sets the same remote-change flag as RemoteSelectSequence, then looks the component
            ' or net up by name rather than by id. It returns the tree form's result, or False
            ' after an exception.
            m_RemoteComponentChange = True
            Return m_TreeForm.ComponentSelectByName(ComponentNetName)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    Public Function RemoteSelectPin(ByVal PinNumber As String) As Boolean
        Try
            ' The pin number arrives as a string, is converted with ConvertToInteger, and is
            ' matched by pin number rather than by the identifier SelectPin uses.
            Return m_TreeForm.PinSelectByNumber(ConvertToInteger(PinNumber))
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

#End Region
End Class
