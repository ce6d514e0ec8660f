Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Drives a CAMCAD board-to-fixture workflow from a narrow column of step buttons placed at the
''' screen's top-left corner, with CAMCAD's own window sized to fill the rest of the screen. On
''' Shown it gathers the designer's status boxes into index arrays, checks the license and puts the
''' buttons into the waiting mode. Each button opens a step dialog, usually after sending a command
''' to the shared objCAMCAD object. After the dialog it calls SetMode to unlock later steps and
''' colours that step's status box, so steps can only be taken in the order SetMode enables them.
''' Closing the form tells CAMCAD to exit.
''' </summary>
Friend Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The wizard steps handed to SetMode.
    ''' </summary>
    Private Enum eMode
        modeWaiting
        modeCADFileLoaded
        modeBoardCleaned
        modeLayersSet
        modeDeviceTyper
        modevbComponentValues
        modeViewLayers
        modeViewDeviceTypes
        modeSetupTestPoints
        modeBoardExported
        modeExportFilesSaved
        modeBoardPanelized
        modeAlignMarksSet
        modeSOLRAZOCreated
    End Enum
    ''' <summary>
    ''' Command numbers sent before a step's dialog opens: component values is CAMCAD's 1011, as
    ''' frmComponentValues sends it; the SOLRAZO export, which no constant of CAMCADAPI names, takes a
    ''' number that no named command holds.
    ''' </summary>
    Private Enum eCommandCodes
        eCmdcomponentValues = 1011
        eCmdwriteSOLRAZO = 34000
    End Enum
    ''' <summary>
    ''' How ShowMainWindow and ShowActiveDocument show CAMCAD's window.
    ''' </summary>
    Private Enum eShowOptions
        eHide = 0
        eShowNormal = 1
    End Enum
    Private Enum eAPIResponse
        eOK = CC_RC_SUCCESS
    End Enum
	Dim visualControls() As String = New String() {"components", "ToolTipMain", "_picYellow_1", "_picStatus_12", "cmdSetLayers", "_picBlank_0", "_picYellow_0", "_picGreen_0", "cmdSelectAlignPoints", "_picStatus_11", "_picStatus_9", "_picStatus_7", "_picStatus_6", "_picStatus_5", "_picStatus_4", "_picStatus_3", "_picStatus_2", "_picStatus_1", "cmdLaunchDeviceTyper", "_picStatus_0", "cmdExit", "cmdSaveCCFile", "cmdExportSOLRAZO", "cmdPanelizeBoard", "cmdCleanDisplay", "cmdPinOffsetting", "cmdSetupTestPoints", "cmdImportCADFile", "cmdComponentValues", "Label5", "Label4", "Label3", "Label2", "Label1", "picBlank", "picGreen", "picStatus", "picYellow"}
    ''' <summary>
    ''' picBlank, picGreen and picYellow wrap the legend boxes; _picYellow_1 is painted red in the
    ''' designer and stands for a failed step.
    ''' </summary>
    Public picBlank(0) As PictureBox
    Public picGreen(0) As PictureBox
    ''' <summary>
    ''' One slot per step: 0 import, 1 clean, 2 panelize, 3 align points, 4 layers, 5 device typer,
    ''' 6 component values, 7 pin offsetting, 9 test points, 11 SOLRAZO export, 12 save. Slots 8 and 10
    ''' are never filled and stay Nothing, and every slot is Nothing until InitializepicStatus runs
    ''' from frmMain_Shown.
    ''' </summary>
    Public picStatus(12) As PictureBox
    Public picYellow(1) As PictureBox
    ''' <summary>
    ''' Set in frmMain_Shown from the license check; False there leads to a message and shutdown.
    ''' </summary>
    Private bLicensed As Boolean

    Public Sub InitializepicYellow()
        ReDim picYellow(1)
        picYellow(1) = _picYellow_1
        picYellow(0) = _picYellow_0
    End Sub


    ''' <summary>
    ''' ReDim replaces the array with a fresh 13-slot one before the boxes are stored, so a second
    ''' call just points the slots at the same controls again.
    ''' </summary>
    Public Sub InitializepicStatus()
        ReDim picStatus(12)
        picStatus(12) = _picStatus_12
        picStatus(11) = _picStatus_11
        picStatus(9) = _picStatus_9
        picStatus(7) = _picStatus_7
        picStatus(6) = _picStatus_6
        picStatus(5) = _picStatus_5
        picStatus(4) = _picStatus_4
        picStatus(3) = _picStatus_3
        picStatus(2) = _picStatus_2
        picStatus(1) = _picStatus_1
        picStatus(0) = _picStatus_0
    End Sub


    Public Sub InitializepicGreen()
        ReDim picGreen(0)
        picGreen(0) = _picGreen_0
    End Sub


    Public Sub InitializepicBlank()
        ReDim picBlank(0)
        picBlank(0) = _picBlank_0
    End Sub


    ''' <summary>
    ''' Builds only the designer controls; the control arrays, license check and button modes wait
    ''' for the Shown event.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        '   This call is required by the Windows Form Designer.
        InitializeComponent()
        AddHandler Application.Idle, AddressOf Application_Idle
    End Sub

    ''' <summary>
    ''' Mono leaves the forms that ShowDialog disabled disabled when the modal dialog hides itself,
    ''' as every step's Close button does, instead of closing; once no step dialog is shown, this
    ''' form is enabled again.
    ''' </summary>
    Private Sub Application_Idle(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.Enabled AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(f) f IsNot Me AndAlso f.Modal AndAlso f.Visible) Then
            Me.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Buttons are only ever enabled step by step, never disabled again, except by modeWaiting. The
    ''' unlock order is: import enables clean, panelize and align points; align points enables the
    ''' middle steps and SOLRAZO export; SOLRAZO export enables save.
    ''' </summary>
    Private Sub SetMode(ByRef intMode As Integer)

        Try
            Select Case intMode
                ' This is the only branch that disables buttons. The designer leaves every button
                ' enabled, so until this runs all steps are clickable.
                Case eMode.modeWaiting
                    cmdImportCADFile.Enabled = True
                    cmdCleanDisplay.Enabled = False
                    cmdPanelizeBoard.Enabled = False
                    cmdSetLayers.Enabled = False
                    cmdLaunchDeviceTyper.Enabled = False
                    cmdComponentValues.Enabled = False
                    cmdPinOffsetting.Enabled = False
                    cmdSetupTestPoints.Enabled = False
                    cmdSelectAlignPoints.Enabled = False
                    cmdExportSOLRAZO.Enabled = False
                    cmdSaveCCFile.Enabled = False

                Case eMode.modeCADFileLoaded
                    cmdCleanDisplay.Enabled = True
                    cmdPanelizeBoard.Enabled = True
                    cmdSelectAlignPoints.Enabled = True

                ' These modes change no button; the caller only recolours its status box.
                Case eMode.modeBoardCleaned, eMode.modeLayersSet, eMode.modeDeviceTyper, eMode.modevbComponentValues, eMode.modeViewLayers, eMode.modeViewDeviceTypes, eMode.modeSetupTestPoints, eMode.modeBoardExported, eMode.modeExportFilesSaved

                Case eMode.modeBoardPanelized

                ' Reached only when the align-points dialog reports OK, which makes that dialog
                ' the gate for every later step.
                Case eMode.modeAlignMarksSet
                    cmdSetLayers.Enabled = True
                    cmdLaunchDeviceTyper.Enabled = True
                    cmdComponentValues.Enabled = True
                    cmdPinOffsetting.Enabled = True
                    cmdSetupTestPoints.Enabled = True
                    cmdExportSOLRAZO.Enabled = True

                Case eMode.modeSOLRAZOCreated
                    cmdSaveCCFile.Enabled = True
                Case Else
            End Select

        Catch
            DisplayError("SOLRAZO Assist", "Set Mode")
        End Try
    End Sub

    ''' <summary>
    ''' The dialog's outcome is not checked, so this step always ends yellow ("pressed") and never
    ''' green or red.
    ''' </summary>
    Private Sub cmdCleanDisplay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCleanDisplay.Click
        Dim frmCleanDisplayTemp As New frmCleanDisplay
        Try
            With frmCleanDisplayTemp
                .ShowDialog()
            End With
            SetMode(eMode.modeBoardCleaned)
            picStatus(1).BackColor = System.Drawing.Color.Yellow
            frmCleanDisplayTemp.Close()
        Catch
            DisplayError("SOLRAZO Assist", "Clean Display Click")
        End Try

    End Sub

    Private Sub cmdComponentValues_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdComponentValues.Click
        Dim COMError As Boolean
        Try
            ' COMError stays True only while the COM call runs. If IssueCommand throws, the Catch
            ' finds it True and replaces objCAMCAD with a new CAMCAD.Application. A failure inside
            ' the dialog afterwards only shows the error.
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdcomponentValues)
            COMError = False
            frmComponentValues.ShowDialog()
            ' modevbComponentValues unlocks nothing; the visible result is the yellow box in slot
            ' 6.
            SetMode(eMode.modevbComponentValues)
            picStatus(6).BackColor = System.Drawing.Color.Yellow
            frmComponentValues.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Component Values Click")
        End Try
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which runs frmMain_Closed and tells CAMCAD to exit; Hide takes the
    ''' form off screen first.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Try
            Me.Hide()
            Me.Close()
        Catch
            DisplayError("SOLRAZO Assist", "Exit Click")
        End Try
    End Sub

    Private Sub cmdExportSOLRAZO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportSOLRAZO.Click
        Dim COMError As Boolean
        Dim frmExportSOLRAZOFileTemp As New frmExportSOLRAZOFile
        Try
            COMError = True
            ' Uses the same COM guard as cmdComponentValues_Click.
            objCAMCAD.IssueCommand(eCommandCodes.eCmdwriteSOLRAZO)
            COMError = False
            With frmExportSOLRAZOFileTemp
                .ShowDialog()
            End With
            ' modeSOLRAZOCreated is what enables the Save CC File button.
            SetMode(eMode.modeSOLRAZOCreated)
            picStatus(11).BackColor = System.Drawing.Color.Yellow
            frmExportSOLRAZOFileTemp.Close()
            frmExportSOLRAZOFileTemp = Nothing
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Export SOLRAZO Click")
        End Try
    End Sub

    Private Sub cmdImportCADFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportCADFile.Click
        Dim frmImportCADFileTemp As frmImportCADFile
        Try
            frmImportCADFileTemp = New frmImportCADFile
            With frmImportCADFileTemp
                .ShowDialog()
                ' Only a Tag of "OK" turns slot 0 green and unlocks the next steps. Any other
                ' value turns it red and leaves the buttons as they were, so the user can retry
                ' the import.
                If (.Tag = "OK") Then
                    SetMode(eMode.modeCADFileLoaded)
                    picStatus(0).BackColor = System.Drawing.Color.Lime
                Else
                    picStatus(0).BackColor = System.Drawing.Color.Red
                End If
                .Close()
            End With
        Catch
            DisplayError("SOLRAZO Assist", "Import CAD File Click")
        End Try
    End Sub

    Private Sub cmdLaunchDeviceTyper_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLaunchDeviceTyper.Click
        Dim COMError As Boolean
        Dim frmDeviceTyperTemp As New frmDeviceTyper
        Try
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdwriteSOLRAZO)
            COMError = False
            With frmDeviceTyperTemp
                .ShowDialog()
            End With
            ' modeDeviceTyper enables nothing further; only slot 5 turns yellow.
            SetMode(eMode.modeDeviceTyper)
            picStatus(5).BackColor = System.Drawing.Color.Yellow
            frmDeviceTyperTemp.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Launch Device Typer Click")
        End Try
    End Sub

    Private Sub cmdPanelizeBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanelizeBoard.Click
        Try
            frmPanelizeBoard.ShowDialog()
            ' Convert.ToString turns a Nothing Tag into an empty string, so a dialog that never
            ' sets Tag counts as failed and paints slot 2 red. On success, modeBoardPanelized
            ' still enables no extra buttons.
            If Convert.ToString(frmPanelizeBoard.Tag) = "OK" Then
                SetMode(eMode.modeBoardPanelized)
                picStatus(2).BackColor = System.Drawing.Color.Lime
            Else
                picStatus(2).BackColor = System.Drawing.Color.Red
            End If
            frmPanelizeBoard.Close()
        Catch
            DisplayError("SOLRAZO Assist", "Panelize Board Click")
        End Try
    End Sub

    Private Sub cmdPinOffsetting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPinOffsetting.Click
        Dim COMError As Boolean
        Try
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdcomponentValues)
            COMError = False
            With frmPinOffsetting
                .ShowDialog()
            End With
            ' SetMode enables nothing for this mode; the step only marks slot 7 yellow.
            SetMode(eMode.modeViewLayers)
            picStatus(7).BackColor = System.Drawing.Color.Yellow
            frmPinOffsetting.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Pin Offsetting Click")
        End Try
    End Sub

    Private Sub cmdSaveCCFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveCCFile.Click
        Try
            frmSaveCCFile.ShowDialog()
            ' modeExportFilesSaved changes no buttons, so saving can be repeated; slot 12 turns
            ' yellow.
            SetMode(eMode.modeExportFilesSaved)
            picStatus(12).BackColor = System.Drawing.Color.Yellow
            frmSaveCCFile.Close()

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Save CC File Click")
        End Try
    End Sub

    Private Sub cmdSelectAlignPoints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAlignPoints.Click
        Dim COMError As Boolean
        Try
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdcomponentValues)
            COMError = False
            frmSetupAlignPoints.DefInstance.ShowDialog()
            ' Success here moves the form into modeAlignMarksSet. A red result leaves layers,
            ' device typer, values, offsets, test points and export locked.
            If Convert.ToString(frmSetupAlignPoints.DefInstance.Tag) = "OK" Then
                SetMode(eMode.modeAlignMarksSet)
                picStatus(3).BackColor = System.Drawing.Color.Lime
            Else
                picStatus(3).BackColor = System.Drawing.Color.Red
            End If
            frmSetupAlignPoints.DefInstance.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Select Align Points Click")
        End Try
    End Sub

    Private Sub cmdSetLayers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetLayers.Click
        Dim COMError As Boolean
        Try
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdcomponentValues)
            COMError = False
            frmSetLayers.ShowDialog()
            ' modeLayersSet unlocks nothing; only slot 4 changes colour.
            SetMode(eMode.modeLayersSet)
            picStatus(4).BackColor = System.Drawing.Color.Yellow
            frmSetLayers.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Set Layers Click")
        End Try
    End Sub

    Private Sub cmdSetupTestPoints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetupTestPoints.Click
        Dim COMError As Boolean
        Try
            COMError = True
            objCAMCAD.IssueCommand(eCommandCodes.eCmdcomponentValues)
            COMError = False
            frmSetupTestPoints.ShowDialog()
            ' Like the other middle steps, the dialog's outcome is ignored and slot 9 turns
            ' yellow.
            SetMode(eMode.modeSetupTestPoints)
            picStatus(9).BackColor = System.Drawing.Color.Yellow
            frmSetupTestPoints.Close()
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Setup Test Points Click")
        End Try
    End Sub

    Private Sub frmMain_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        Try
            ' The title shows Major.Minor.Revision of the assembly version; the Build number is
            ' left out.
            Me.Text = "SOLRAZO Assist " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
            Me.Update()
            Me.SetDesktopLocation(0, 0)
            ' These must run before any click handler touches picStatus.
            InitializepicYellow()
            InitializepicStatus()
            InitializepicGreen()
            InitializepicBlank()
            ' Every CAMCAD call in this branch is checked against eOK. A failure shows the API's
            ' message text and the remaining steps still run.
            If CCLicenseActivation(bDFTLicensed) Then
                If Not gbDeveloper Then
                    cmdImportCADFile.Text = "Load CC File"
                End If
                Dim lRet As Integer = objCAMCAD.ShowMainWindow(eShowOptions.eShowNormal)
                If lRet <> eAPIResponse.eOK Then
                    DisplayError("Show Main Window", CCGetAPIReturnString(lRet))
                End If
                ' Places CAMCAD to the right of this form, which sits at (0,0), across the full
                ' remaining width. For example, on a 1920x1080 screen with Me.Width 180, CAMCAD
                ' gets x 180, y 0, width 1740 and height 1045.
                lRet = objCAMCAD.SizeMainWindow(Me.Width, 0, Screen.PrimaryScreen.Bounds.Width - Me.Width, Screen.PrimaryScreen.Bounds.Height - 35)
                If lRet <> eAPIResponse.eOK Then
                    DisplayError("Size Main Window", CCGetAPIReturnString(lRet))
                End If
                ' AppActivate throws if no window title matches. The Catch then shows the error
                ' and skips SetMode(modeWaiting), so every button stays enabled.
                AppActivate("CAMCAD ")
                lRet = objCAMCAD.ShowActiveDocument(eShowOptions.eShowNormal)
                If lRet <> eAPIResponse.eOK Then
                    DisplayError("Show Active Document", CCGetAPIReturnString(lRet))
                End If
                SetMode(eMode.modeWaiting)
                bLicensed = True
            Else
                ' Without a license CAMCAD's window is hidden and focus returns to this program
                ' before it shuts itself down below.
                objCAMCAD.ShowMainWindow(eShowOptions.eHide)
                Me.Activate()
                bLicensed = False
            End If

            If Not bLicensed Then
                MessageBox.Show("CAMCAD was not licensed correctly for use with GardeRix", "CAMCAD Licensing")
                ' Reuses the Exit handler, so the FormClosing path still tells CAMCAD to exit.
                cmdExit_Click(cmdExit, New System.EventArgs)
            End If
        Catch
            DisplayError("SOLRAZO Assist", "Main Form Load")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on FormClosing, whether the form closes from Exit or from the unlicensed path. If
    ''' objCAMCAD.Exit throws, the same COM guard as the click handlers replaces the object before
    ''' the error is shown.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.FormClosing
        Dim COMError As Boolean
        Try
            RemoveHandler Application.Idle, AddressOf Application_Idle
            COMError = True
            objCAMCAD.Exit()
            COMError = False
        Catch
            If COMError Then
                objCAMCAD = New CAMCAD.Application
                COMError = False
            End If
            DisplayError("SOLRAZO Assist", "Main Form Load")
        End Try
    End Sub

End Class
