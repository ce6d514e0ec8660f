Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices


Partial Public Class frmDorrovel
	Inherits System.Windows.Forms.Form
	
	'variables to hold all the panes. This is required to control their options
	
	''' <summary>
	''' Repair only, with no compaction: CompactDatabase is called with bRepair True and bCompact
	''' False. The order is a warning, then the file dialog, then a confirmation, then the work. The
	''' panes are docked with DockWindows(True) around the dialog and released with
	''' DockWindows(False) afterwards.
	''' </summary>
	Private Sub mnuRepair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepair.Click
		Dim DbName As String = ""
		Dim iResult As MsgBoxResult
		
		Try
			
			iResult = DisplayMessage("To reduce database size use File->Compact. Only run this if you suspect database corruption!", MsgBoxStyle.OkOnly, "File Repair", True)
			' Any answer other than OK leaves before DockWindows(True), so the panes are not
			' touched.
			If iResult <> MsgBoxResult.Ok Then Exit Try
			
			'Change the form attributes.
			OpenDBFileDialog.Title = "Compact & Repair Board Database"
			' Pre-fills the file name box with the board-file pattern, to match the filter below.
			OpenDBFileDialog.FileName = "*.hwdb"
			OpenDBFileDialog.Filter = "Board Files (*.hwdb)|*.hwdb"
			OpenDBFileDialog.InitialDirectory = g_BoardFilePath
			
			'Display OpenDBFileDialog by calling ShowDirialog method.
			g_Dorrovel.DockWindows(True)
			
			' The dialog is shown with the command bars frame as its owner. A cancelled dialog
			' skips the repair but still reaches DockWindows(False).
			If OpenDBFileDialog.ShowDialog(AxCommandBarsFrame1) = Windows.Forms.DialogResult.OK Then
				
				DbName = OpenDBFileDialog.FileName
				Me.Refresh()
				iResult = DisplayMessage("Database Repair can take several minutes.", MsgBoxStyle.OkCancel, "Workstation Database Repair", False)
				If iResult = MsgBoxResult.Cancel Then Exit Try
				
				' Repair runs without compaction; the message above points users to File->Compact
				' for that.
				CompactDatabase(DbName, True, False)
				DisplayMessage(DbName & " Database Repair Complete", MsgBoxStyle.OkOnly, "Workstation Database Repair", False)
			End If
			
			g_Dorrovel.DockWindows(False)
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Copies the board file to a backup, then runs the external tool with /R to repair and/or /P
	''' to compact. If a tool step throws, the file is put back from the backup, and the backup is
	''' then deleted either way. When no shared database object exists, one is created for the
	''' duration of the call and disposed at the end. Both flags default to True.
	''' </summary>
	Private Sub CompactDatabase(ByVal DbName As String, Optional ByVal bRepair As Boolean = True, Optional ByVal bCompact As Boolean = True)
		Dim BackupDbName As String
		Dim bCreated As Boolean
		Dim iResult As MsgBoxResult
		
		Try
			
			' Any answer other than OK returns before a backup is made or a database object is
			' created.
			iResult = DisplayMessage("Before performing , make sure to click Cancel and save a copy of the Board File!", MsgBoxStyle.OkOnly, "File Repair", True)
			If iResult <> MsgBoxResult.Ok Then Exit Sub
			
			bCreated = False
			
			'Create db
			If gDatabase Is Nothing Then
				bCreated = True
				gDatabase = New HWVDBDatabase.HWDatabase
			End If
			
			' The backup name comes from replacing "hwdb" with "hwbk" in any case, the rest of the
			' path kept as it is. For example, "C:\Boards\Main.HWDB" becomes "C:\Boards\Main.hwbk".
			BackupDbName = String.Copy(DbName)
			BackupDbName = Replace(BackupDbName, "hwdb", "hwbk", Compare:=CompareMethod.Text)
			
			' Any stale backup is removed first, although File.Copy with overwrite True below
			' would also replace it.
			If File.Exists(BackupDbName) Then
				' The status text shows the dialog's FileName. When called from mnuRepair_Click,
				' that is the same path as DbName.
				SetStatusMessage("Deleting previous backup file..." & OpenDBFileDialog.FileName)
				File.Delete(BackupDbName)
			End If
			
			SetStatusMessage("Copying original to backup..." & OpenDBFileDialog.FileName)
			' The backup is taken before any tool runs. If this copy throws, the outer Catch
			' reports it and neither tool step runs.
			File.Copy(DbName, BackupDbName, True)
			
			' This inner Try limits the restore to failures of the tool steps alone.
			Try
				
				If bRepair Then
					SetStatusMessage("Repairing database..." & OpenDBFileDialog.FileName)
					' Runs the tool from the application folder with the path quoted after /F, so
					' a path containing spaces passes as one argument, e.g. /R
					' /F"c:\boards\main.hwdb". Only an exception from DoShellCmd reaches the
					' restore below.
					DoShellCmd(Application.StartupPath & "\HWDBCompactRepair.exe /R /F""" & DbName & """")
				End If
				
				' When both flags are True, repair runs first and compaction then works on the
				' repaired file.
				If bCompact Then
					SetStatusMessage("Compacting database..." & OpenDBFileDialog.FileName)
					DoShellCmd(Application.StartupPath & "\HWDBCompactRepair.exe /P /F""" & DbName & """")
				End If
				
			Catch ex As Exception
				DisplayException(ex)
				DisplayMessage("Problem updating database, restoring original!", MsgBoxStyle.OkOnly, Nothing, True)
				SetStatusMessage("Restoring original..." & OpenDBFileDialog.FileName)
				' Overwrites the database with the copy taken before the tool ran.
				File.Copy(BackupDbName, DbName, True)
			End Try
			
			' Reached after success and after a restore alike, since the backup has served its
			' purpose in both cases.
			SetStatusMessage("Deleting backup file..." & OpenDBFileDialog.FileName)
			File.Delete(BackupDbName)
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
		
		' Runs after both the success and the failure paths, so a database object created above
		' does not outlive this call.
		If bCreated Then
			gDatabase.Dispose()
			gDatabase = Nothing
		End If
		
		SetStatusMessage("")
	End Sub
	
	
	''' <summary>
	''' This handler has no Handles clause; the menu item's text is used as the full file path. Any
	''' open board is closed before the chosen file is loaded.
	''' </summary>
	Private Sub MRUFilesMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim iResult As MsgBoxResult
		
		Try
			Dim mnu As System.Windows.Forms.MenuItem = CType(sender, System.Windows.Forms.MenuItem)
			' If the file is missing, only a message is shown and the current board stays open.
			If File.Exists(mnu.Text) Then
				m_dbName = mnu.Text
				If Not (g_Board Is Nothing) Then
					CloseDatabase(False)
				End If
				LoadFromDatabase(False, False)
				g_Dorrovel.Focus()
				EnableFileMenuItems(True)
			Else
				iResult = DisplayMessage("The file " & mnu.Text & " does not exist.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Load Recent File", False)
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub mnuDorrovelWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDorrovelWeb.Click
		Try
			ShellExecute(0, "open", "http://www.vendor.example", "", "", 1)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Recomputes the Edit menu on every open, based on the tree form's tab: 0 sequence, 1
	''' component/net, 2 pin, 3 range, 4 scan. It starts from EnableEditMenuItems driven by whether
	''' Close is enabled, i.e. whether a board is open. Each case then switches individual items off
	''' or back on.
	''' </summary>
	Private Sub mnuHWEdit_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHWEdit.Popup
		Dim rScan As DataRow = Nothing
		
		Try
			
			EnableEditMenuItems(mnuClose.Enabled)
			If mnuClose.Enabled Then
				With m_TreeForm
					' The usual pattern: if the parent level's grid is empty, everything is
					' disabled. If only this level's grid is empty, everything except Add New is
					' disabled, so a first row can still be added.
					Select Case .TabControl.SelectedIndex
						Case 0 'Sequence level
							If g_Board Is Nothing Then
								EnableEditMenuItems(False)
								
							ElseIf .dgSequence.DataSource Is Nothing Then 
								EnableEditMenuItems(False)
								mnuAddNew.Enabled = True
								
							End If
							' Insert ends up enabled exactly when the grid is sorted on its
							' order-number column, whatever the checks above left.
							mnuInsert.Enabled = .IsColumnSortedOnOrderNumber("Sequence")
							
						Case 1 'Component/net level
							If .dgSequence.DataSource Is Nothing Then
								EnableEditMenuItems(False)
								
							Else
								If .dgComponent.DataSource Is Nothing Then
									EnableEditMenuItems(False)
									mnuAddNew.Enabled = True
								End If
								
								' Build and Repeat apply to components only, so both are turned
								' off when a net is selected.
								If Not .IsComponent Then
									mnuBuild.Enabled = False
									mnuRepeat.Enabled = False
								End If
							End If
							
							' Insert also needs a component grid with a data source, not just the
							' sorting.
							mnuInsert.Enabled = (.IsColumnSortedOnOrderNumber("Component")) And Not (.dgComponent.DataSource Is Nothing)
							mnuDeleteSignatures.Enabled = True
							' Delete Signatures is turned off when there is no current scan. It is
							' also turned off when the external object marks that scan as
							' no-delete. The scan's system number is built from its date/time,
							' sequence-scan id and component-scan id.
							If Not g_Scan Is Nothing Then
								g_Scan.GetCurrentDataRow(rScan)
								
								If Not rScan Is Nothing Then
									If Not g_External Is Nothing Then
										If g_External.GetNoDeleteComponentScans(GetScanSystemNumber(ConvertToDate(rScan("ScanDateTime")), ConvertToString(rScan("SequenceScanId")), ConvertToString(rScan("CompScanId")))) = True Then
											mnuDeleteSignatures.Enabled = False
										End If
									End If
								End If
							Else
								mnuDeleteSignatures.Enabled = False
							End If
							
						Case 2 'Pin level
							' At pin level, Edit is the only command that can be enabled, and only
							' when the pin grid has data.
							EnableEditMenuItems(False)
							If .dgPin.DataSource Is Nothing Then
							Else
								mnuEdit.Enabled = True
							End If
							
						Case 3 'Range level
							If .dgPin.DataSource Is Nothing Then
								EnableEditMenuItems(False)
							ElseIf .dgRange.DataSource Is Nothing Then 
								EnableEditMenuItems(False)
								mnuAddNew.Enabled = True
							End If
							' These three commands are always off at range level, whatever the
							' grids hold.
							mnuRepeat.Enabled = False
							mnuBuild.Enabled = False
							mnuDeleteSignatures.Enabled = False
							If Not (g_Range Is Nothing) Then
								' Insert needs a current range, a grid sorted on order number, and
								' Edit still enabled after the checks above.
								mnuInsert.Enabled = ((.IsColumnSortedOnOrderNumber("Range"))) And (mnuEdit.Enabled = True)
							Else
								mnuInsert.Enabled = False
							End If
							
						Case 4 'Scan level
							' At scan level everything starts off. Delete and Select All come back
							' only when the scan grid has data.
							EnableEditMenuItems(False)
							If .dgScan.DataSource Is Nothing Then
							Else
								
								mnuDelete.Enabled = True 'User can delete scans
								If Not g_Scan Is Nothing Then
									g_Scan.GetCurrentDataRow(rScan)
									
									If Not rScan Is Nothing Then
										If Not g_External Is Nothing Then
											If g_External.GetNoDeleteComponentScans(GetScanSystemNumber(ConvertToDate(rScan("ScanDateTime")), ConvertToString(rScan("SequenceScanId")), ConvertToString(rScan("CompScanId")))) = True Then
												' A scan the external object protects loses Delete
												' if it is a Compare or MinMax scan. Both flags are
												' read from the current row.
												If ConvertToBoolean(rScan("Compare")) = True Then mnuDelete.Enabled = False 'not ref/merge scans
												If ConvertToBoolean(rScan("MinMax")) = True Then mnuDelete.Enabled = False 'not ref/merge scans
											End If
										End If
									End If
								End If
								mnuSelectAll.Enabled = True
							End If
					End Select
					' Paste is set last, so it overrides every case and depends only on whether
					' the tree form holds something to paste.
					mnuPaste.Enabled = .HasSomethingToPaste
				End With
			End If
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub mnuRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepeat.Click
		RepeatData()
	End Sub
	
	''' <summary>
	''' Pending tree edits are applied before repeating. A call that arrives while m_bKeyPressed is
	''' set returns without doing anything.
	''' </summary>
	Public Sub RepeatData()
		If m_bKeyPressed Then Exit Sub
		m_bKeyPressed = True
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.RepeatData()
		m_bKeyPressed = False
	End Sub
	
	Private Sub mnuBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuild.Click
		If m_bKeyPressed Then Exit Sub
		m_bKeyPressed = True
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.BuildData()
		m_bKeyPressed = False
	End Sub
	
	''' <summary>
	''' Unlike mnuBuild_Click, this neither checks nor sets m_bKeyPressed, so it runs even while
	''' another command holds the flag.
	''' </summary>
	Public Sub BuildData()
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.BuildData()
	End Sub
	
	Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
		If m_bKeyPressed Then Exit Sub
		m_bKeyPressed = True
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.CopyData()
		m_bKeyPressed = False
	End Sub
	
	Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
		If m_bKeyPressed Then Exit Sub
		m_bKeyPressed = True
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.PasteData()
		m_bKeyPressed = False
	End Sub
	
	Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
		If m_bKeyPressed Then Exit Sub
		m_bKeyPressed = True
		g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
		m_TreeForm.CutData()
		m_bKeyPressed = False
	End Sub
	
	''' <summary>
	''' Toggles the check mark. When checked, every existing pane cannot be closed, docked, floated
	''' or hidden. When unchecked, panes still cannot be closed or hidden, but can be docked and
	''' floated again. Each pane is tested for Nothing because not all of them may exist.
	''' </summary>
	Private Sub mnuLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLock.Click
		Try
			
			Dim mnu As System.Windows.Forms.MenuItem
			mnu = CType(sender, System.Windows.Forms.MenuItem)
			mnu.Checked = Not mnu.Checked
			
			If mnu.Checked Then
				If Not (m_TreeWnd Is Nothing) Then m_TreeWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoDockable Or XtremeDockingPane.PaneOptions.xtpPaneNoFloatable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_ProberWnd Is Nothing) Then m_ProberWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoDockable Or XtremeDockingPane.PaneOptions.xtpPaneNoFloatable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_SignatureWnd Is Nothing) Then m_SignatureWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoDockable Or XtremeDockingPane.PaneOptions.xtpPaneNoFloatable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_ImageWnd Is Nothing) Then m_ImageWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoDockable Or XtremeDockingPane.PaneOptions.xtpPaneNoFloatable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_TesterWnd Is Nothing) Then m_TesterWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoDockable Or XtremeDockingPane.PaneOptions.xtpPaneNoFloatable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
			Else
				If Not (m_TreeWnd Is Nothing) Then m_TreeWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_ProberWnd Is Nothing) Then m_ProberWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_SignatureWnd Is Nothing) Then m_SignatureWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_ImageWnd Is Nothing) Then m_ImageWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
				If Not (m_TesterWnd Is Nothing) Then m_TesterWnd.Options = XtremeDockingPane.PaneOptions.xtpPaneNoCloseable Or XtremeDockingPane.PaneOptions.xtpPaneNoHideable
			End If
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Restores the last layout: panes are re-initialised and reselected, then the command bars are
	''' reloaded from the saved "Layout" entry. Update and RecalcLayout follow each step so the new
	''' arrangement is drawn at once.
	''' </summary>
	Private Sub mnuWindowLastConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowLastConfig.Click
		Try
			PaneInit(False)
			PaneSelect(False)
			Me.DockingPanemanager.Update()
			Me.DockingPanemanager.RecalcLayout()
			Me.AxCommandBarsFrame1.LoadCommandBars("Dorrovel", "Workstation 4.3", "Layout")
			Me.AxCommandBarsFrame1.Update()
			Me.AxCommandBarsFrame1.RecalcLayout()
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Calls InsertData directly, without TreeFormApplyChanges or the m_bKeyPressed flag that the
	''' other edit handlers use.
	''' </summary>
	Private Sub mnuInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsert.Click
		m_TreeForm.InsertData()
	End Sub
	
	Private Sub AutoResize()
		
		Try
			
			If Not m_AutoAdjust Then Exit Try
			' The pane test leaves out m_TesterWnd. Both checks only end the Try early.
			If m_TreeWnd Is Nothing And m_SignatureWnd Is Nothing And m_ProberWnd Is Nothing And m_ImageWnd Is Nothing Then Exit Try
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' A red message is stored with a leading "!". StatusBar_DrawItem strips that marker and paints
	''' the text red. For example, ("Error", True) is stored as "!Error" and drawn as red "Error".
	''' Plain text that itself starts with "!" is also drawn red, with its first character removed.
	''' The Update calls repaint at once, so progress text appears during long operations on the UI
	''' thread, such as CompactDatabase and the deletes below.
	''' </summary>
	Public Sub SetStatusMessage(Optional ByVal sString As String = "", Optional ByVal bRed As Boolean = False)
		Try
			
			' These guards let callers use this before the status controls exist or after they are
			' gone.
			If StatusBar Is Nothing Then Exit Sub
			If PanelMessage Is Nothing Then Exit Sub
			
			If bRed = True Then
				PanelMessage.Text = "!" & sString
			Else
				PanelMessage.Text = sString
			End If
			
			Dim ctl As System.Windows.Forms.Control
			For Each ctl In StatusBar.Controls
				ctl.Update()
			Next
			
			StatusBar.Update()
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Owner-drawn message panel: the colour comes from the "!" prefix, red when present and green
	''' otherwise. The text is drawn in the status bar's font within the panel's bounds.
	''' </summary>
	Private Sub StatusBar_DrawItem(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StatusBar.DrawItem
		Try
			
			Dim pen As New System.Drawing.Pen(Drawing.Color.White)
			Dim gfx As Drawing.Graphics = sbdevent.Graphics
			Dim rfl As Drawing.RectangleF
			Dim brush As Drawing.SolidBrush
			Dim sb As System.Windows.Forms.StatusBar
			
			sb = CType(sender, System.Windows.Forms.StatusBar)
			
			'make a new rectangle about the size of the status bar
			rfl = New Drawing.RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height)
			
			Dim Left As String
			If PanelMessage.Text.StartsWith("!") Then
				brush = New System.Drawing.SolidBrush(Drawing.Color.Red)
				Left = PanelMessage.Text.Substring(1)
			Else
				brush = New System.Drawing.SolidBrush(Drawing.Color.Green)
				Left = PanelMessage.Text
			End If
			
			'draw the text onto the rectangle
			gfx.DrawString(Left, sb.Font, brush, rfl)
			
			pen.Dispose()
			brush.Dispose()
			rfl = Nothing
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' Passes a scan picked in the signature or tester form on to the tree form. Only the pair
	''' "0","0" is ignored; if just one id is "0", the change is still passed on.
	''' </summary>
	Private Sub TroublesheetScanChange(ByVal SeqScanId As String, ByVal CompScanId As String) Handles m_SignatureForm.SelectedScanChange, m_TesterForm.SelectedScanChange
		If SeqScanId = "0" And CompScanId = "0" Then Exit Sub
		m_TreeForm.ChangeScanSelection(SeqScanId, CompScanId)
	End Sub
	
	Public Sub SetScanToTSScan()
		m_SignatureForm.SetScanToTSScan()
	End Sub
	
	Public Sub SetSigTabPage(ByVal iTabPage As Integer)
		m_SignatureForm.SetTabpage(iTabPage)
	End Sub
	
	''' <summary>
	''' Maps key codes from the child forms to commands. Codes not listed, including 1, do nothing.
	''' Unlike the menu handlers, no TreeFormApplyChanges runs first. The flag is cleared only after
	''' the command returns, so nested key events raised during a command are dropped.
	''' </summary>
	Private Sub OnCtrlKeyPressed(ByVal k As Integer) Handles m_TreeForm.CtrlKeyPressed, m_ProberForm.CtrlKeyPressed, m_ImageForm.CtrlKeyPressed, m_SignatureForm.CtrlKeyPressed
		Try
			
			If m_bKeyPressed Then Exit Sub
			m_bKeyPressed = True
			
			Select Case k
				Case 1
				Case 2
					'Build
					m_TreeForm.BuildData()
				Case 3
					'Copy
					m_TreeForm.CopyData()
				Case 4
					'Delete
					m_TreeForm.DeleteData(False)
				Case 5
					'Edit
					m_TreeForm.EditData()
				' Code 8 homes the prober, the same call as mnuProberHome_Click.
				Case 8
					m_ProberForm.ProberInitHome(True, True)
				Case 9
					m_TreeForm.InsertData()
				Case 13
					m_TreeForm.DisplayComponentInstructions()
				Case 14
					m_TreeForm.AddData()
				Case 15
					DisplayBoardInstructions()
				Case 16
					ProberDisableEnable()
				Case 17
					m_TreeForm.DisplaySequenceInstructions()
				Case 18
					m_TreeForm.RepeatData()
				Case 19
					' Codes 19 and 21 switch the tree to the component/net tab (1) or the sequence
					' tab (0). Both also set the signature form to its tab 1.
					m_TreeForm.TabControl.SelectedIndex = 1
					m_SignatureForm.TabControl.SelectedIndex = 1
				Case 20
					TrackerDisableEnable()
				Case 21
					m_TreeForm.TabControl.SelectedIndex = 0
					m_SignatureForm.TabControl.SelectedIndex = 1
					
				Case 22
					m_TreeForm.PasteData()
				Case 24
					m_TreeForm.CutData()
				Case Else
					
			End Select
			
			
			'Reset Flag
			m_bKeyPressed = False
			
		Catch ex As Exception
			m_bKeyPressed = False
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub mnuProberHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProberHome.Click
		m_ProberForm.ProberInitHome(True, True)
	End Sub
	
	Private Sub ClearBoardButtonBar()
		Try
			If Not m_BrdButtonBar Is Nothing Then
				m_BrdButtonBar.Delete()
				m_BrdButtonBar = Nothing
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub ClearSequenceButtonBar()
		Try
			If Not m_SeqButtonBar Is Nothing Then
				m_SeqButtonBar.Delete()
				m_SeqButtonBar = Nothing
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub ClearComponentNetButtonBar()
		Try
			If Not m_CompButtonBar Is Nothing Then
				m_CompButtonBar.Delete()
				m_CompButtonBar = Nothing
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	''' <summary>
	''' iLoad picks the level whose buttons changed, and that level is reloaded along with every
	''' level below it. 1 reloads board, sequence and component/net; 2 reloads sequence and
	''' component/net; 3 reloads component/net only. Other values do nothing. The key arrays are
	''' reset and the submenus emptied before each loader runs.
	''' </summary>
	Public Sub OnButtonLoaded(ByVal iLoad As Integer) Handles m_TreeForm.ButtonLoaded
		Try
			
			Select Case iLoad
				Case 1
					' 0 = board
					ReDim m_BrdButtonKeys(5)
					ReDim m_SeqButtonKeys(5)
					ReDim m_CompButtonKeys(5)
					mnuBoardButtons.MenuItems.Clear()
					mnuSequenceButtons.MenuItems.Clear()
					mnuComponentNetButtons.MenuItems.Clear()
					LoadBoardButtonToolBar()
					LoadSequenceButtonToolBar()
					LoadComponentNetButtonToolBar()
					
				Case 2
					'1 = sequence
					ReDim m_SeqButtonKeys(5)
					ReDim m_CompButtonKeys(5)
					mnuSequenceButtons.MenuItems.Clear()
					mnuComponentNetButtons.MenuItems.Clear()
					LoadSequenceButtonToolBar()
					LoadComponentNetButtonToolBar()
					
				Case 3
					'2 = component / net
					ReDim m_CompButtonKeys(5)
					mnuComponentNetButtons.MenuItems.Clear()
					LoadComponentNetButtonToolBar()
			End Select
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	
	Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
		BoardSaveAs()
	End Sub
	
	Private Sub mnuDeleteSignatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteSignatures.Click
		DeleteSignatures()
	End Sub
	
	''' <summary>
	''' Deletes ComponentScans rows for the current sequence (level 0) or the current component/net
	''' (level 1). The level comes from the tree tab unless iLevel is given. Returns True only after
	''' the delete and reload finish; it returns False when the user declines or an exception
	''' occurs. iTotalScans holds the level, not a count. For any other level, sString stays empty,
	''' so the DELETE carries no WHERE clause and the prompt names no type.
	''' </summary>
	Public Function DeleteSignatures(Optional ByVal bMessage As Boolean = True, Optional ByVal iLevel As Integer = - 1) As Boolean
		Dim iTotalScans As Integer
		
		Try
			
			Dim sSQL As String
			Dim sType As String
			Dim sString As String
			Dim iResult As MsgBoxResult
			
			sString = ""
			sType = ""
			
			If iLevel = - 1 Then
				iTotalScans = m_TreeForm.TabControl.SelectedIndex
			Else
				iTotalScans = iLevel
			End If
			
			Select Case iTotalScans
				Case 0
					sType = "Sequence"
					' With sequence id 12, the filter is " WHERE CompNetId IN (SELECT CompNetId
					' FROM Components WHERE SeqId = 12)", which reaches every component and net of
					' that sequence.
					sString = " WHERE CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId & ")"
				Case 1
					sType = "Component"
					' "Net" changes only the prompt wording; the CompNetId filter is the same.
					If Not m_TreeForm.IsComponent Then sType = "Net"
					sString = " WHERE CompNetId = " & g_Component.GetId
			End Select
			
			' Passing bMessage False skips the confirmation entirely.
			If bMessage Then
				sSQL = "All of the scans and signatures will be deleted for the current " & sType & ". Are you sure?"
				iResult = DisplayMessage(sSQL, MsgBoxStyle.YesNo, "Delete Signature", False)
				If iResult <> MsgBoxResult.Yes Then
					DeleteSignatures = False
					Exit Function
				End If
			End If
			
			sSQL = "DELETE FROM ComponentScans " & sString
			SetStatusMessage("Deleting Signatures...")
			' After the delete, the tree's scans are reloaded and the signature tabs refreshed, so
			' neither shows the removed rows.
			g_Scan.ExecuteNonQuery(sSQL, True)
			
			SetStatusMessage("Loading Scan...")
			m_TreeForm.LoadScan()
			SetStatusMessage("Updating Signature Tabs...")
			m_SignatureForm.UpdatePages(True, False, False)
			SetStatusMessage("")
			
			DeleteSignatures = True
			Exit Function
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
		SetStatusMessage("")
		DeleteSignatures = False
		
	End Function
	
	''' <summary>
	''' Board-wide delete. With bDeleteRefMerge True, every SequenceScans and ComponentScans row
	''' goes. With False, component scans flagged Compare or MinMax are kept. In that case, sequence
	''' scans are deleted only where they join a component scan with neither flag set. Declining the
	''' prompt leaves before anything is deleted.
	''' </summary>
	Public Sub DeleteBoardScans(ByVal bDeleteRefMerge As Boolean, ByVal bMessage As Boolean)
		
		Dim sMessage As String
		Dim sJoin As String = ""
		Dim sWhere As String = ""
		Dim sSQL As String = ""
		
		Try
			
			If bDeleteRefMerge = True Then
				sMessage = "All of the scans and signatures will be deleted for the Board. Has a backup been created? Are you sure you want to Delete?"
			Else
				sMessage = "All of the scans and signatures, Except Reference and Merge scans and signatures, will be deleted for the Board. Has a backup been created? Are you sure you want to Delete?"
				sJoin = " INNER JOIN ComponentScans ON ComponentScans.SequenceScanId = SequenceScans.SeqScanId WHERE ComponentScans.Compare = FALSE AND ComponentScans.MinMax = FALSE"
				sWhere = "WHERE ComponentScans.Compare = FALSE AND ComponentScans.MinMax = FALSE"
			End If
			
			If bMessage = True Then
				If DisplayMessage(sMessage, MsgBoxStyle.YesNo, "Delete Signature", False) <> MsgBoxResult.Yes Then Exit Sub
			End If
			
			SetStatusMessage("Deleting Sequence Scans...")
			' With bDeleteRefMerge False, this becomes "DELETE SequenceScans FROM SequenceScans
			' INNER JOIN ComponentScans ... WHERE ComponentScans.Compare = FALSE AND
			' ComponentScans.MinMax = FALSE". It runs before the component delete because the join
			' needs those component rows to still exist.
			sSQL = "DELETE SequenceScans FROM SequenceScans" & sJoin
			g_SeqScan.ExecuteNonQuery(sSQL, True)
			
			SetStatusMessage("Deleting Component Scans...")
			' With bDeleteRefMerge True, sWhere is empty, so every ComponentScans row is deleted.
			sSQL = "DELETE FROM ComponentScans " & sWhere
			g_Scan.ExecuteNonQuery(sSQL, True)
			
			SetStatusMessage("Loading Scan...")
			m_TreeForm.LoadScan()
			SetStatusMessage("Updating Signature Tabs...")
			m_SignatureForm.UpdatePages(True, False, False)
			
		Catch ex As Exception
			DisplayException(ex)
		End Try
		
		' The status is cleared after both success and an exception.
		SetStatusMessage("")
		
	End Sub
End Class
