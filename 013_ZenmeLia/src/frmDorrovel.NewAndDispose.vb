Option Strict Off
Option Explicit On

Imports HWGlobalADO.ModGlobal
Imports DorrovelCameraLib
Imports DorrovelAlignLib
Imports DrawingPoint = System.Drawing.Point

Partial Public Class frmDorrovel
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Steps run in a fixed order: flags and child forms, then control licensing, then
	''' InitializeComponent, with progress text shown between stages.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' Every flag gets an explicit starting value here, so nothing depends on field defaults
		' before the form loads.
		bRemoteActive = False
		m_TreeForm = New FormTree
		m_ProberForm = New FormProber
		m_ImageForm = New FormImage
		m_SignatureForm = New FormSignature
		m_TesterForm = New FormTester
		' In VB the bound given is the highest index, so the array holds RTCASS_TEST_TERMINATED
		' slots; a value of 5, for example, gives indices 0 through 4. The slots are Nothing until
		' menu items are assigned to them.
		m_MRUFiles = New System.Windows.Forms.MenuItem(RTCASS_TEST_TERMINATED - 1) {}
		m_AutoAdjust = True
		m_bFormLoaded = False
		m_RemoteComponentChange = True
		m_bKeyPressed = False

		ShowLoadStatus("New...")

        ' The command bar and docking pane licenses are set on their global settings objects
        ' before InitializeComponent runs, so any control of those kinds that it creates already
        ' has its license in place.
        Dim objApp As XtremeCommandBars.CommandBarsGlobalSettings
        objApp = New XtremeCommandBars.CommandBarsGlobalSettingsClass

        objApp.License = "CommandBars Control Copyright (c) 2003-2013 Codejock Software" & vbCrLf & "PRODUCT-ID: Codejock.CommandBars.ActiveX.v16.2" & vbCrLf & "VALIDATE-CODE: <COMMANDBARS-LICENSE-CODE>"

        Dim objDK As XtremeDockingPane.DockingPaneGlobalSettings
        objDK = New XtremeDockingPane.DockingPaneGlobalSettingsClass

        objDK.License = "Docking Panes Control Copyright (c) 2003-2013 Codejock Software" & vbCrLf & "PRODUCT-ID: Codejock.DockingPane.ActiveX.v16.2" & vbCrLf & "VALIDATE-CODE: <DOCKINGPANE-LICENSE-CODE>"

		ShowLoadStatus("Initialize Form Dorrovel Component...")
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		ShowLoadStatus("Initialize Form Dorrovel Component Complete...")
	End Sub

	''' <summary>
	''' Managed components are released only when Disposing is True, which is the call path from
	''' Dispose rather than from finalization. MyBase.Dispose runs in both cases so the base form
	''' always tears down its window.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			' components stays Nothing when the designer added no container-owned components, so
			' this check prevents a null reference on disposal.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

End Class
