Option Strict Off
Option Explicit On

Partial Public Class frmDorrovel
		Inherits System.Windows.Forms.Form
	'Dockable pane variables
	'Command bar variables
	''' <summary>
	''' Must equal the Save Board As control Id (102), so that UpdateEvent can disable only that
	''' File command while no board is loaded.
	''' </summary>
	Private Const TBC_SAVE As Integer = 102
	''' <summary>
	''' These Ids match the Edit cases in both handlers. UpdateEvent uses them to single out Add,
	''' which needs only a selected parent row; Delete, the only command allowed at scan level; and
	''' Build and Repeat, which are never enabled at pin level.
	''' </summary>
	Private Const TBC_ADD As Integer = 110
	Private Const TBC_DELETE As Integer = 114
	Private Const TBC_BUILD As Integer = 115
	Private Const TBC_REPEAT As Integer = 116
#Region "Command Bar Handlers"
	'*******************************************
	' Handles comand bar events
	'*******************************************
    Private Sub AxCommandBarsFrame1_Execute(ByVal sender As System.Object, ByVal e As AxXtremeCommandBars._DCommandBarsFrameEvents_ExecuteEvent) Handles AxCommandBarsFrame1.Execute
        ' Passed ByRef to the tree form's navigation methods; the values they set are not read
        ' afterwards in this handler.
        Dim bFirstComp As Boolean
        Dim bLastComp As Boolean

        Try
            ' Every command first unchecks both realtime boxes on the signature form, whichever
            ' control was clicked.
            m_SignatureForm.chkRealtime.Checked = False
            m_SignatureForm.chkPreviewRealtime.Checked = False
            Select Case e.control.Id
                'File Menu Items
                Case 100 'New Board  
                    ' An open board is closed through CloseDatabase before AddNewBoard runs, so
                    ' the new board replaces the current one.
                    If Not g_Board Is Nothing Then
                        CloseDatabase(False)
                    End If
                    AddNewBoard()
                Case 101 'Open Board
                    OpenBoardDB()
                Case 102 'Save Board As
                    BoardSaveAs()
                'Edit Menu Items
                Case 110 'Add Data
                    ' Edit commands do nothing while no board is loaded; the data operation itself
                    ' is carried out by the tree form.
                    If Not g_Board Is Nothing Then
                        m_TreeForm.AddData()
                    End If
                Case 111 'Copy Data
                    If Not g_Board Is Nothing Then
                        m_TreeForm.CopyData()
                    End If
                Case 113 'Paste Data
                    If Not g_Board Is Nothing Then
                        m_TreeForm.PasteData()
                    End If
                Case 112 'Cut Data
                    If Not g_Board Is Nothing Then
                        m_TreeForm.CutData()
                    End If
                Case 114 'Delete Data
                    If Not g_Board Is Nothing Then
                        m_TreeForm.DeleteData(False)
                    End If
                Case 115 'Build Data
                    If Not g_Board Is Nothing Then
                        BuildData()
                    End If
                Case 116 'Repeat Data
                    If Not g_Board Is Nothing Then
                        RepeatData()
                    End If
                'Next Previous Menu
                Case 120 'Previous Pin
                    ' Selects the second tab of both the tree and signature forms; Id 121 below
                    ' selects the first tree tab and the same signature tab.
                    m_TreeForm.TabControl.SelectedIndex = 1
                    m_SignatureForm.TabControl.SelectedIndex = 1
                Case 121 'Component View
                    m_TreeForm.TabControl.SelectedIndex = 0
                    m_SignatureForm.TabControl.SelectedIndex = 1
                'PROBER MENU ITEMS
                Case 122 'Home
                    ' Homing is skipped when no prober object exists, matching UpdateEvent, which
                    ' disables this control in that case.
                    If Not g_Prober Is Nothing Then
                        m_ProberForm.ProberInitHome(True, True)
                    End If
                Case 123 'Disable/Enable
                    ' These prober and tracker commands have no g_Prober check here, and
                    ' UpdateEvent always enables them.
                    ProberDisableEnable()
                Case 127 'Light
                    ProberLight()
                Case 125 'Ckear Error
                    ProberClearStop()
                Case 126 'Replace Tips
                    ProberReplaceTips()
                'TRACKER 2800 SPECIFIC MENU ITEM
                Case 124 'TRACKER SHORT CHECK
                    TrackerDisableEnable()
                'NEXT PREVIOUS MENU
                Case 130 'Previous Component
                    ' Navigation is delegated to the tree form. UpdateEvent disables these
                    ' controls at the first or last row, so clicks normally arrive only when a
                    ' move stays inside the grid.
                    m_TreeForm.PreviousComponent(bFirstComp)
                Case 131 'Next Component
                    m_TreeForm.NextComponent(bLastComp)
                Case 132 'Previous Pin
                    m_TreeForm.PreviousPin()
                Case 133 'Next Pin
                    m_TreeForm.NextPin()
                Case Else
                    ' Change elements
                    DoButtonCommand(e.control.Parameter, e.control.Id)
            End Select
        Catch ex As Exception
            ' Exceptions from any command are shown and swallowed, so a failing command leaves the
            ' form running.
            DisplayException(ex)
        End Try
    End Sub

	''' <summary>
	''' Public wrappers through which tree navigation can be driven via the main form; the Boolean
	''' result and the ByRef flag come straight from the tree form.
	''' </summary>
	Function NextComponent(ByRef bLastComp As Boolean) As Boolean
		Return m_TreeForm.NextComponent(bLastComp)
	End Function

	Function PreviousComponent(ByRef bFirstComp As Boolean) As Boolean
		Return m_TreeForm.PreviousComponent(bFirstComp)
	End Function

	Function NextPin() As Boolean
		Return m_TreeForm.NextPin()
	End Function

	Function PreviousPin() As Boolean
		Return m_TreeForm.PreviousPin()
	End Function

	Function IsLastComponent() As Boolean
		Try
			' Each missing object yields False rather than raising an error.
			If m_TreeForm Is Nothing Then
				Return False
			End If
			If m_TreeForm.dgComponent Is Nothing Then
				Return False
			End If
			If g_Component Is Nothing Then
				Return False
			End If
			' Example: with 5 component rows the limit is 4, so current row 4 gives True and row 3
			' gives False. With no rows the test is against -1, so even no selection (index -1)
			' gives True.
			Dim lNumRows As Long
			g_Component.GetRowCount(lNumRows)
			If m_TreeForm.dgComponent.CurrentRowIndex >= lNumRows - 1 Then
				Return True
			End If
			Return False
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Function


    Private Sub AxCommandBarsFrame1_UpdateEvent(ByVal sender As System.Object, ByVal e As AxXtremeCommandBars._DCommandBarsFrameEvents_UpdateEvent) Handles AxCommandBarsFrame1.UpdateEvent
        ' Reused for both the component and the pin row counts.
        Dim lCount As Long
        Try
            ' Each control is first set disabled and re-enabled only when its conditions hold, so
            ' every Exit Sub below leaves the control disabled.
            Select Case e.control.Id
                ' File commands are always enabled except Save Board As, which needs a loaded
                ' board.
                Case 100, 101, 102 'File Menu 
                    e.control.Enabled = True
                    If e.control.Id = TBC_SAVE Then
                        If g_Board Is Nothing Then
                            e.control.Enabled = False
                        End If
                    End If
                Case 110, 111, 112, 113, 114, 115, 116 'Edit Menu
                    e.control.Enabled = False
                    ' Edit availability depends on the tree level. At each level Add needs only a
                    ' selected parent row, while the other commands also need a selected row at
                    ' that level.
                    Select Case GetCurrentTreeLevel()
                        ' Board level: once a board exists Add is enabled, and the remaining
                        ' commands need a selected sequence row.
                        Case 0 'Board level
                            If g_Board Is Nothing Then
                                Exit Sub
                            End If
                            If m_TreeForm.dgSequence Is Nothing Then
                                Exit Sub
                            End If
                            If e.control.Id = TBC_ADD Then
                                e.control.Enabled = True
                            ElseIf m_TreeForm.dgSequence.CurrentRowIndex <> -1 Then
                                e.control.Enabled = True
                            End If
                        ' Sequence level: nothing is enabled without a selected sequence; with
                        ' one, Add is enabled and the rest need a selected component row.
                        Case 1 'Sequence level
                            If m_TreeForm.dgSequence Is Nothing Then
                                Exit Sub
                            End If
                            If m_TreeForm.dgSequence.CurrentRowIndex <> -1 Then
                                If m_TreeForm.dgComponent Is Nothing Then
                                    Exit Sub
                                End If
                                If e.control.Id = TBC_ADD Then
                                    e.control.Enabled = True
                                ElseIf m_TreeForm.dgComponent.CurrentRowIndex <> -1 Then
                                    e.control.Enabled = True
                                End If
                            End If
                        ' This branch sets nothing, so at component level every Edit control stays
                        ' disabled as far as this handler goes.
                        Case 2 'Component level
                            'ENablement of component stuff handled in expandcollapsecomponent
                        Case 3 'Pin level
                            ' Pin level: with a pin selected, Add is enabled, Build and Repeat
                            ' stay disabled, and the others need a selected range row.
                            If m_TreeForm.dgPin Is Nothing Then
                                Exit Sub
                            End If
                            If m_TreeForm.dgPin.CurrentRowIndex <> -1 Then
                                If m_TreeForm.dgRange Is Nothing Then
                                    Exit Sub
                                End If
                                If e.control.Id = TBC_ADD Then
                                    e.control.Enabled = True
                                ElseIf e.control.Id <> TBC_BUILD And e.control.Id <> TBC_REPEAT Then
                                    If m_TreeForm.dgRange.CurrentRowIndex <> -1 Then
                                        e.control.Enabled = True
                                    End If
                                End If
                            End If
                        Case 4 'Scan level
                            ' Scan level: only Delete can be enabled, and only while a scan row is
                            ' selected.
                            If m_TreeForm.dgScan Is Nothing Then
                                Exit Sub
                            End If
                            If m_TreeForm.dgScan.CurrentRowIndex <> -1 Then
                                If e.control.Id = TBC_DELETE Then
                                    e.control.Enabled = True
                                End If
                            End If
                    End Select
                ' Component view needs a selected component row.
                Case 121 'Next Previous Menu Component View
                    e.control.Enabled = False
                    If m_TreeForm.dgComponent Is Nothing Then
                        Exit Sub
                    End If
                    If m_TreeForm.dgComponent.CurrentRowIndex <> -1 Then
                        e.control.Enabled = True
                    End If
                ' Enabled only when a sequence is selected and the component table reports at
                ' least one row; with g_Component Nothing the control stays disabled.
                Case 120 'Next Previous Menu Previous Pin
                    e.control.Enabled = False
                    If m_TreeForm.dgSequence Is Nothing Then
                        Exit Sub
                    End If
                    If m_TreeForm.dgSequence.CurrentRowIndex <> -1 Then
                        If Not g_Component Is Nothing Then
                            g_Component.GetRowCount(lCount)
                            If lCount > 0 Then
                                e.control.Enabled = True
                            End If
                        End If
                    End If
                ' Prober and tracker commands are always enabled; only Home depends on g_Prober.
                Case 123 'PROBER MENU Disable/Enable
                    e.control.Enabled = True
                Case 127 'PROBER MENU Light
                    e.control.Enabled = True
                Case 125 'PROBER MENU Ckear Error Codes
                    e.control.Enabled = True
                Case 126 'PROBER MENU Replace Tips
                    e.control.Enabled = True
				Case 124 ' TRACKER 2800 Short check
					e.control.Enabled = True
				Case 122 'PROBER MENU Home
					If g_Prober Is Nothing Then
						e.control.Enabled = False
					Else
						e.control.Enabled = True
					End If
                ' Previous needs a current row past index 0; Next needs one before the last row.
                ' Example: with 5 rows the limit is 4, so Next is enabled at rows 0 to 3 and
                ' Previous at rows 1 to 4. With index -1, Previous is disabled but Next is
                ' enabled.
                Case 130 'Next Previous Previous Component
                    e.control.Enabled = False
                    If m_TreeForm.dgComponent Is Nothing Then
                        Exit Sub
                    End If
                    If m_TreeForm.dgComponent.CurrentRowIndex > 0 Then
                        e.control.Enabled = True
                    End If
                Case 131 'Next Previous Next Component
                    e.control.Enabled = False
                    If m_TreeForm.dgComponent Is Nothing Then
                        Exit Sub
                    End If
                    If Not g_Component Is Nothing Then
                        g_Component.GetRowCount(lCount)
                        If m_TreeForm.dgComponent.CurrentRowIndex < lCount - 1 Then
                            e.control.Enabled = True
                        End If
                    End If
                ' Pin navigation follows the same rule, using g_Pin's row count.
                Case 132 'Next Previous Previous Pin
                    e.control.Enabled = False
                    If m_TreeForm.dgPin Is Nothing Then
                        Exit Sub
                    End If
                    If m_TreeForm.dgPin.CurrentRowIndex > 0 Then
                        e.control.Enabled = True
                    End If
                Case 133 'Next Previous Next Pin
                    e.control.Enabled = False
                    If m_TreeForm.dgPin Is Nothing Then
                        Exit Sub
                    End If
                    If Not g_Pin Is Nothing Then
                        g_Pin.GetRowCount(lCount)
                        If m_TreeForm.dgPin.CurrentRowIndex < lCount - 1 Then
                            e.control.Enabled = True
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' Errors while computing enablement are shown, and the control keeps whatever Enabled
            ' value was set before the failure.
            DisplayException(ex)
        End Try
    End Sub
	'*********************************************************************
	' Enables toolbar items programmatically.
	' Called when a command is clicked to force the update.
	'*********************************************************************
	Public Sub EnableToolbarItems()
		Try
			' Makes the frame refresh its controls, so the UpdateEvent handler above re-evaluates
			' each control against the current selection.
			AxCommandBarsFrame1.Update()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Finds a position next to the nearest lower-ranked toolbar that is docked at the top. The
	''' named toolbar gets a rank from 0 to 6, with unknown names counting as File. The bars ranked
	''' below it are then checked from nearest to farthest, stopping at the first one docked at the
	''' top. iX receives that bar's cX, and iY the midpoint of its Y and cY converted through
	''' ConvertToInteger. If no bar qualifies, or File is requested, both are 0. Example: for
	''' "Component" with the Sequence bar docked at the top and reporting Y 30 and cY 56, iY is 43.
	''' </summary>
	Private Sub GetToolBarPosition(ByVal sToolBarName As String, ByRef iX As Integer, ByRef iY As Integer)
		Dim X As Integer = 0
		Dim Y As Integer
		Dim cX As Integer = 0
		Dim cY As Integer = 0
		Dim ToolBarIndex As Integer = 0
		Dim bFoundOne As Boolean = False
		Try
			Select Case sToolBarName
				Case "File"
					ToolBarIndex = 0
				Case "Edit"
					ToolBarIndex = 1
				Case "Actions"
					ToolBarIndex = 2
				Case "Next Previous"
					ToolBarIndex = 3
				Case "Board"
					ToolBarIndex = 4
				Case "Sequence"
					ToolBarIndex = 5
				Case "Component"
					ToolBarIndex = 6
				Case Else
					ToolBarIndex = 0
			End Select
			If ToolBarIndex > 5 Then
				If Not m_SeqButtonBar Is Nothing Then
					m_SeqButtonBar.GetWindowRect(X, Y, cX, cY)
					If m_SeqButtonBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			' Each check runs only while nothing has matched yet. A bar that is found but not
			' docked at the top still overwrites X, Y, cX and cY, but its values are used only if
			' a later bar matches and overwrites them again.
			If (ToolBarIndex > 4 And Not bFoundOne) Then
				If Not m_BrdButtonBar Is Nothing Then
					m_BrdButtonBar.GetWindowRect(X, Y, cX, cY)
					If m_BrdButtonBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			If (ToolBarIndex > 3 And Not bFoundOne) Then
				If Not m_NextPreviousToolBar Is Nothing Then
					m_NextPreviousToolBar.GetWindowRect(X, Y, cX, cY)
					If m_NextPreviousToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			If (ToolBarIndex > 2 And Not bFoundOne) Then
				If Not m_ActionsToolBar Is Nothing Then
					m_ActionsToolBar.GetWindowRect(X, Y, cX, cY)
					If m_ActionsToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			If (ToolBarIndex > 1 And Not bFoundOne) Then
				If Not m_EditToolBar Is Nothing Then
					m_EditToolBar.GetWindowRect(X, Y, cX, cY)
					If m_EditToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			If (ToolBarIndex > 0 And Not bFoundOne) Then
				If Not m_FileToolBar Is Nothing Then
					m_FileToolBar.GetWindowRect(X, Y, cX, cY)
					If m_FileToolBar.Position = XtremeCommandBars.XTPBarPosition.xtpBarTop Then
						bFoundOne = True
					End If
				End If
			End If
			If bFoundOne Then
				iX = cX
				iY = ConvertToInteger((ConvertToDouble(Y) + ConvertToDouble(cY)) / 2)
			Else
				iX = 0
				iY = 0
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Floats the prober pane with a frame rectangle derived from the prober form's image size;
	''' with bFloatPane False it does nothing. A pane that is already floating is first docked to
	''' the left of the frame and then floated again. FloatPane receives 20, 20, iX + 268 and iY +
	''' 82; for example, an image size of 640 by 480 gives 908 and 562. m_ProberForm must exist
	''' whenever m_ProberWnd does.
	''' </summary>
	Public Sub AdjustProberPane(ByVal bFloatPane As Boolean)
		Dim iX, iY As Integer
		'Adjust Prober pane variables to go along with image pane
		If bFloatPane Then
			If Not m_ProberWnd Is Nothing Then
				m_ProberForm.GetImageSize(iX, iY)
				If m_ProberWnd.Floating Then
					DockingPanemanager.DockPane(m_ProberWnd, CShort(200), CShort(200), XtremeDockingPane.DockingDirection.DockLeftOf, CObject(Nothing))
					DockingPanemanager.FloatPane(m_ProberWnd, 20, 20, iX + 268, iY + 82)
				Else
					DockingPanemanager.FloatPane(m_ProberWnd, 20, 20, iX + 268, iY + 82)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Places the image pane relative to the prober pane. With bFloatPane False it docks the image
	''' pane at 640 by 480: to the right of the frame when the prober pane is closed, otherwise
	''' below the prober pane. With bFloatPane True it floats the pane over 1, 70 and the form's
	''' client width and height; a pane that is already floating is first docked by the same rule.
	''' Nothing happens if m_ImageWnd is Nothing, but m_ProberWnd is read without a check, so
	''' PaneSetup must have run first.
	''' </summary>
	Public Sub AdjustImagePane(ByVal bFloatPane As Boolean)
		' Adjust Image Pane variables to go along with prober pane
		If Not m_ImageWnd Is Nothing Then
			If bFloatPane Then
				If m_ImageWnd.Floating Then
					If m_ProberWnd.Closed Then
						DockingPanemanager.DockPane(m_ImageWnd, CShort(640), CShort(480), XtremeDockingPane.DockingDirection.DockRightOf, CObject(Nothing))
						DockingPanemanager.FloatPane(m_ImageWnd, 1, 70, Me.ClientSize.Width, Me.ClientSize.Height)
					Else
						DockingPanemanager.DockPane(m_ImageWnd, CShort(640), CShort(480), XtremeDockingPane.DockingDirection.DockBottomOf, CObject(m_ProberWnd))
						DockingPanemanager.FloatPane(m_ImageWnd, 1, 70, Me.ClientSize.Width, Me.ClientSize.Height)
					End If
				Else
					DockingPanemanager.FloatPane(m_ImageWnd, 1, 70, Me.ClientSize.Width, Me.ClientSize.Height)
				End If
			Else
				If m_ProberWnd.Closed Then
					DockingPanemanager.DockPane(m_ImageWnd, CShort(640), CShort(480), XtremeDockingPane.DockingDirection.DockRightOf, CObject(Nothing))
				Else
					DockingPanemanager.DockPane(m_ImageWnd, CShort(640), CShort(480), XtremeDockingPane.DockingDirection.DockBottomOf, CObject(m_ProberWnd))
				End If
			End If
		End If
	End Sub


	'*********************************************************************
	' Initializes pane manager and creates dockable panes using
	' pane title, id, size, dock direction, and window to dock to
	'*********************************************************************
	Private Function PaneSetup(Optional ByVal bReset As Boolean = False) As Boolean
		' True only when the restored layout held none of the five panes; PaneActivate then calls
		' PaneReset instead of restoring each pane.
		Dim bNoPanes As Boolean
		Try
			' These manager options are applied on every call, including calls with bReset True.
			DockingPanemanager.Options.ShowDockingContextStickers = True
			DockingPanemanager.Options.ShowFloatingFramePinButton = False
			DockingPanemanager.Options.ShowSizeCursorWhileDragging = True
			DockingPanemanager.Options.StickerStyle = XtremeDockingPane.DockingContextStickerStyle.StickerStyleVisualStudio2010
			DockingPanemanager.Options.ThemedFloatingFrames = True
			DockingPanemanager.Options.HideClient = True
			' Restores the pane layout saved under these three keys, so that panes it contains can
			' then be found by Id.
			DockingPanemanager.LoadState("Dorrovel", "Workstation 4.3", "Panes")
			'Determine if tree panel exists
			m_TreeWnd = DockingPanemanager.FindPane(1)
			m_SignatureWnd = DockingPanemanager.FindPane(2)
			m_ProberWnd = DockingPanemanager.FindPane(3)
			m_ImageWnd = DockingPanemanager.FindPane(4)
			m_TesterWnd = DockingPanemanager.FindPane(5)
			' With bReset True no panes are created and no titles are set, so all five panes must
			' already be found or the SetHandle calls below raise an error.
			If Not bReset Then
				If m_TreeWnd Is Nothing And m_SignatureWnd Is Nothing And m_ProberWnd Is Nothing And m_ImageWnd Is Nothing And m_TesterWnd Is Nothing Then
					bNoPanes = True
				Else
					bNoPanes = False
				End If
				If m_TreeWnd Is Nothing Then
					' Only panes missing from the restored layout are created, each at 640 by 480.
					' The tree goes on the left, the signature below the tree, the prober on the
					' right, the image below the prober and the tester on the left.
					m_TreeWnd = DockingPanemanager.CreatePane(1, 640, 480, XtremeDockingPane.DockingDirection.DockLeftOf, CObject(Nothing))
				End If
				If m_SignatureWnd Is Nothing Then
					m_SignatureWnd = DockingPanemanager.CreatePane(2, 640, 480, XtremeDockingPane.DockingDirection.DockBottomOf, CObject(m_TreeWnd))
				End If
				If m_ProberWnd Is Nothing Then
					m_ProberWnd = DockingPanemanager.CreatePane(3, 640, 480, XtremeDockingPane.DockingDirection.DockRightOf, CObject(Nothing))
				End If
				If m_ImageWnd Is Nothing Then
					m_ImageWnd = DockingPanemanager.CreatePane(4, 640, 480, XtremeDockingPane.DockingDirection.DockBottomOf, CObject(m_ProberWnd))
				End If
				If m_TesterWnd Is Nothing Then
					m_TesterWnd = DockingPanemanager.CreatePane(5, 640, 480, XtremeDockingPane.DockingDirection.DockLeftOf, CObject(Nothing))
				End If
				' Set unique caption for pane(s)
				m_ImageWnd.Title = "Image"
				m_TesterWnd.Title = "Tester"
				m_TreeWnd.Title = "Tree"
			Else
				bNoPanes = False
			End If
			
			'Set pane's Window Handle to new window
			m_TreeWnd.SetHandle(m_TreeForm.Handle.ToInt32())
			m_SignatureWnd.SetHandle(m_SignatureForm.Handle.ToInt32())
			m_ProberWnd.SetHandle(m_ProberForm.Handle.ToInt32())
			m_ImageWnd.SetHandle(m_ImageForm.Handle.ToInt32())
			m_TesterWnd.SetHandle(m_TesterForm.Handle.ToInt32())
			' These options cover the pane's own close and hide actions; PaneActivate still calls
			' Close on several panes through code.
			m_ProberWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable Or XtremeDockingPane.PaneOptions.PaneNoHideable
			m_ImageWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable Or XtremeDockingPane.PaneOptions.PaneNoHideable
			m_TesterWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable Or XtremeDockingPane.PaneOptions.PaneNoHideable
			m_TreeWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable Or XtremeDockingPane.PaneOptions.PaneNoHideable
			m_SignatureWnd.Options = XtremeDockingPane.PaneOptions.PaneNoCloseable Or XtremeDockingPane.PaneOptions.PaneNoHideable
			Return bNoPanes
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Function
	'*********************************************************************
	' Initializes and docks entire pane manager depending on options
	'*********************************************************************
	Private Sub PaneActivate(ByVal bNoPanes As Boolean)
		Dim bSignature As Boolean
		Dim bImage As Boolean
		Dim sWork() As String
		Try
			' Test defaults arrive as one tab-separated string. Field 2 decides the signature pane
			' in tester-only modes and field 6 the image pane, each defaulting to True when empty.
			' The string needs at least seven fields, or the indexing raises an error that the
			' Catch shows.
			sWork = Split(g_Defaults.GetTestDefaults(), vbTab)
			If sWork(2) = "" Then
				bSignature = True
			Else
				bSignature = ConvertToBoolean(sWork(2))
			End If
			If sWork(6) = "" Then
				bImage = True
			Else
				bImage = ConvertToBoolean(sWork(6))
			End If
			' Visibility depends on software type, then mode; types and modes not listed leave the
			' panes as PaneSetup left them.
			Select Case (g_SoftwareType)
				Case SoftwareType.Dorrovel
					If (g_SoftwareMode = SoftwareMode.Developer Or g_SoftwareMode = SoftwareMode.Demo Or g_SoftwareMode = SoftwareMode.Control Or g_SoftwareMode = SoftwareMode.Evaluation) Then
						' With no saved panes the layout comes from PaneReset. Otherwise each
						' pane's restored Closed state sets its menu check, and a closed pane's
						' form is initialised through its Init method instead of being shown.
						If bNoPanes Then
							PaneReset()
						Else
							' Normal and Tracker2800 testers treat the tester pane identically
							' here.
							Select Case g_SoftwareTester
								Case SoftwareTester.Normal
									If Not m_TesterWnd.Closed Then
										DockingPanemanager.ShowPane(m_TesterWnd.Id)
										m_TesterForm.Show()
										mnuTesterPane.Checked = True
									Else
										mnuTesterPane.Checked = False
									End If
								Case SoftwareTester.Tracker2800
									If Not m_TesterWnd.Closed Then
										DockingPanemanager.ShowPane(m_TesterWnd.Id)
										m_TesterForm.Show()
										mnuTesterPane.Checked = True
									Else
										mnuTesterPane.Checked = False
									End If
							End Select
							'Tree
							If Not m_TreeWnd.Closed Then
								m_TreeForm.Show()
								mnuTreePane.Checked = True
							Else
								m_TreeForm.InitTreePane(True)
							End If
							'SIGNATURE
							If Not m_SignatureWnd.Closed Then
								m_SignatureForm.Show()
								mnuSigPane.Checked = True
							Else
								If mnuTesterPane.Checked Then
									m_SignatureForm.InitSignaturePane()
								Else
									m_SignatureForm.InitSignaturePane()
								End If
							End If
							' Prober and image panes are handled the same way for both testers.
							Select Case g_SoftwareTester
								Case SoftwareTester.Normal
									'Prober
									If Not m_ProberWnd.Closed Then
										m_ProberForm.Show()
										mnuProbePane.Checked = True
									Else
										m_ProberForm.InitProberPane()
									End If
									'IMAGE
									If Not m_ImageWnd.Closed Then
										m_ImageForm.Show()
										mnuImagePane.Checked = True
									Else
										m_ImageForm.InitImagePane()
									End If
								Case SoftwareTester.Tracker2800
									'Prober
									If Not m_ProberWnd.Closed Then
										m_ProberForm.Show()
										mnuProbePane.Checked = True
									Else
										m_ProberForm.InitProberPane()
									End If
									'IMAGE
									If Not m_ImageWnd.Closed Then
										m_ImageForm.Show()
										mnuImagePane.Checked = True
									Else
										m_ImageForm.InitImagePane()
									End If
							End Select
						End If
					End If
					' Tester-only modes close the tree, prober and image panes and always show the
					' tester pane. The signature and image forms then follow the bSignature and
					' bImage defaults, and Exit Sub ends the method.
					If (g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Tester) Then
						m_TreeWnd.Close()
						m_ProberWnd.Close()
						m_ImageWnd.Close()
						m_TreeForm.InitTreePane(True)
						m_ProberForm.InitProberPane()
						m_ImageForm.InitImagePane()
						mnuSigPane.Checked = False
						mnuProbePane.Checked = False
						mnuImagePane.Checked = False
						DockingPanemanager.ShowPane(m_TesterWnd.Id)
						m_TesterForm.Show()
						mnuTesterPane.Checked = True
						If Not bSignature Then
							m_SignatureWnd.Close()
							mnuSigPane.Checked = False
							m_SignatureForm.InitSignaturePane()
						Else
							m_SignatureForm.Show()
							mnuSigPane.Checked = True
						End If
						If Not bImage Then
							m_ImageWnd.Close()
							mnuImagePane.Checked = False
							m_ImageForm.InitImagePane()
						Else
							m_ImageForm.Show()
							mnuImagePane.Checked = True
						End If
						Exit Sub
					End If
				' GoldDisk types follow the same pattern with differences. A Tracker2800 tester
				' closes the tester pane, the developer-style modes leave the prober and image
				' panes untouched, and tester-only modes do not consult bImage.
				Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
					If (g_SoftwareMode = SoftwareMode.Developer Or g_SoftwareMode = SoftwareMode.Demo Or g_SoftwareMode = SoftwareMode.Control Or g_SoftwareMode = SoftwareMode.Evaluation) Then
						If bNoPanes Then
							PaneReset()
						Else
							Select Case g_SoftwareTester
								Case SoftwareTester.Normal
									If Not m_TesterWnd.Closed Then
										DockingPanemanager.ShowPane(m_TesterWnd.Id)
										m_TesterForm.Show()
										mnuTesterPane.Checked = True
									Else
										mnuTesterPane.Checked = False
									End If
								Case SoftwareTester.Tracker2800
									' Unlike the Dorrovel branch, the tester pane is closed here
									' whatever its saved state, and its form is initialised
									' instead.
									m_TesterWnd.Close()
									m_TesterForm.InitTesterPane()
									mnuTesterPane.Checked = False
							End Select
							'Tree
							If Not m_TreeWnd.Closed Then
								m_TreeForm.Show()
								mnuTreePane.Checked = True
							Else
								m_TreeForm.InitTreePane(True)
							End If
							'SIGNATURE
							If Not m_SignatureWnd.Closed Then
								m_SignatureForm.Show()
								mnuSigPane.Checked = True
							Else
								If mnuTesterPane.Checked Then
									m_SignatureForm.InitSignaturePane()
								Else
									m_SignatureForm.InitSignaturePane()
								End If
							End If
							Select Case g_SoftwareTester
								Case SoftwareTester.Tracker2800
								Case SoftwareTester.Normal
							End Select
						End If
					End If
					If (g_SoftwareMode = SoftwareMode.TestOnly Or g_SoftwareMode = SoftwareMode.Tester) Then
						m_TreeWnd.Close()
						m_ProberWnd.Close()
						m_ImageWnd.Close()
						m_TreeForm.InitTreePane(True)
						m_ProberForm.InitProberPane()
						m_ImageForm.InitImagePane()
						mnuSigPane.Checked = False
						mnuProbePane.Checked = False
						mnuImagePane.Checked = False
						DockingPanemanager.ShowPane(m_TesterWnd.Id)
						m_TesterForm.Show()
						mnuTesterPane.Checked = True
						If Not bSignature Then
							m_SignatureWnd.Close()
							mnuSigPane.Checked = False
							m_SignatureForm.InitSignaturePane()
						Else
							m_SignatureForm.Show()
							mnuSigPane.Checked = True
						End If
						Exit Sub
					End If
			End Select
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
#End Region
End Class
