Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic

''' <summary>
''' Wizard form that uses one fixed set of controls for every step: the title, the text box, the
''' list, two groups of four radio buttons, two check boxes, a numeric box and six buttons. Each
''' step relabels these controls and shows or hides them. Chosen options live on EvreniaFileClass
''' rather than on the form, so they survive moving back and forth, and the list box is handed to
''' EvreniaFileClass as its output target during pre-scan and processing.
''' </summary>
Friend Class frmWizard
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Current step id. Every button handler branches on it, may change it, and then calls
	''' SetupScreen to redraw the shared controls for the new step.
	''' </summary>
	Dim giScreenNumber As Short
	''' <summary>
	''' Step ids. Their numeric order is not the order the user sees: going forward runs startup,
	''' companion file, pre-scan, prober heads, the optional common net, test type, then pin-to-pin,
	''' priority or side depending on choices, then slot, process and complete. Each value must stay
	''' unique because every handler selects on them.
	''' </summary>
	Const SCREEN_STARTUP As Short = 1
	Const SCREEN_FIND_CC As Short = 2
	Const SCREEN_PRESCAN As Short = 3
    Const SCREEN_TESTTYPE As Short = 4
	Const SCREEN_PRIORITY As Short = 5
	Const SCREEN_SIDE As Short = 6
    Const SCREEN_SLOT As Short = 7
    Const SCREEN_SPACERS As Short = 8
    Const SCREEN_OPTOMIZE As Short = 9
    Const SCREEN_PROCESS As Short = 10
	Const SCREEN_COMPLETE As Short = 11
	Const SCREEN_THP As Short = 12
	Const SCREEN_COMMON As Short = 13
    Const SCREEN_PINTOPIN As Short = 14

    ''' <summary>
    ''' InitializeComponent must run before anything touches the controls; Load then picks the first
    ''' step.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds the form for giScreenNumber. Because all steps share the same controls, each branch
    ''' sets the visibility, and usually the text, of nearly every control; a control a branch
    ''' leaves untouched keeps whatever the previous step gave it. Values shown here are read from
    ''' EvreniaFileClass, and the Back and Next handlers write them back before changing step.
    ''' </summary>
    Sub SetupScreen()
        ' Any error in a branch jumps to ErrHandler, so the remaining settings of that branch are
        ' skipped and the form can be left partly set up.
        On Error GoTo ErrHandler

        Select Case giScreenNumber
            Case SCREEN_STARTUP
                lblTitle.Visible = True
                lblTitle.Text = "Enter or Browse to select the Evrenia XML File path of the file to import."
                lblTextBox.Visible = True
                lblTextBox.Text = "Filename:"
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = True
                ' Default XML path: the name returned by GetFileName loses its last five
                ' characters and gains ".XML", under ExportCADPath. For example "PANEL.ABCD"
                ' becomes ExportCADPath & "\PANEL.XML". A name shorter than five characters makes
                ' Substring raise, which sends control to ErrHandler.
                Dim strFile As String = EvreniaFileClass.ExportBoardPath
                Dim str As String = GetFileName(strFile)
                EvreniaFileClass.ExportBoardPath = strFile
                str = str.Substring(0, str.Length - 5)
                str = str & ".XML"
                txt1.Text = EvreniaFileClass.ExportCADPath & "\" & str
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = True
                cmdMiddle.Text = "&View/Edit..."
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = True
                cmdUpRight.Text = "&Browse..."
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Companion-file step; the Browse button here opens the dialog filtered for F2B files.
            Case SCREEN_FIND_CC
                lblTitle.Visible = True
                lblTitle.Text = "Enter or Browse to select the Evrenia F2B file saved with Evrenia."
                lblTextBox.Visible = True
                lblTextBox.Text = "Filename:"
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = True
                Dim strFile As String = EvreniaFileClass.ExportBoardPath
                Dim str As String = GetFileName(strFile)
                EvreniaFileClass.ExportBoardPath = strFile
                str = str.Substring(0, str.Length - 5)
                str = str & ".F2B"
                ' Same derivation as the startup step but with ".F2B". Because SetupScreen writes
                ' txt1 every time this step is shown, any text placed in txt1 by the handler that
                ' led here is replaced.
                txt1.Text = EvreniaFileClass.ExportCADPath & "\" & str
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdMiddle.Text = ""
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = True
                cmdUpRight.Text = "&Browse..."
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' The pre-scan runs as soon as this step is shown, so coming back to it with Back
            ' scans the file again.
            Case SCREEN_PRESCAN
                lblTitle.Visible = True
                lblTitle.Text = "The Evrenia File is being pre-scanned and the results are displayed below."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = True
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                ' PreScanFile writes its results into lst1 through ResultsObject, so this
                ' assignment has to come before the call.
                EvreniaFileClass.ResultsObject = lst1
                ' Buttons are disabled and the form repainted before the blocking PreScanFile
                ' call, so the new title and list appear and no navigation can start while the
                ' scan holds the UI thread. If PreScanFile raises, control goes to ErrHandler and
                ' these buttons stay disabled.
                cmdLeft.Enabled = False
                cmdLeftMiddle.Enabled = False
                cmdMiddle.Enabled = False
                cmdRightMiddle.Enabled = False
                Me.Refresh()
                EvreniaFileClass.PreScanFile()
                ' cmdMiddle is re-enabled even though it is hidden on this step; the process step
                ' shows it later and keeps whatever Enabled state it has.
                cmdLeft.Enabled = True
                cmdLeftMiddle.Enabled = True
                cmdMiddle.Enabled = True
                cmdRightMiddle.Enabled = True
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False
                Me.Refresh()

            ' Prober-heads step. The two boxes mirror TwoHeadedProber and CommonLead; both are
            ' written back on Back and Next, and the pair decides whether the common-net step is
            ' shown next.
            Case SCREEN_THP
                lblTitle.Visible = True
                lblTitle.Text = "Does the prober used have two heads (Access DH)? If so, check the Two Headed Prober and if you want to use the Common lead to connect Common to the board check 'Use a common lead with Two Headed Prober'."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = True
                chk1.Text = "Two Headed Prober"
                chk1.Checked = EvreniaFileClass.TwoHeadedProber
                chk2.Visible = True
                chk2.Text = "Use a common lead with Two Headed Prober"
                chk2.Checked = EvreniaFileClass.CommonLead
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Common-net step; it is reached only for a two-headed prober without a common lead.
            Case SCREEN_COMMON
                lblTitle.Visible = True
                lblTitle.Text = "Select the net to be used for common connection."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                ' The list is rebuilt on every visit so repeated visits do not duplicate nets.
                lst1.Items.Clear()
                Dim sPos As Integer = 0
                ' scNets is read with indexes 1 through Count.
                For l As Short = 1 To EvreniaFileClass.scNets.Count
                    lst1.Items.Add(EvreniaFileClass.scNets.Item(l).ToString)
                Next l
                ' Sorting stays on until the process step turns it off, so the list order can
                ' differ from scNets order; the saved net is therefore matched by text, not by
                ' index.
                lst1.Sorted = True
                lst1.Refresh()
                ' The stored CommonNet is selected by text comparison; if several items match, the
                ' last one wins. If none matches, nothing is selected, and Back or Next then fail
                ' on SelectedItem being Nothing, showing DisplayError instead of changing step.
                If lst1.Items.Count >= EvreniaFileClass.scNets.Count Then
                    For l As Short = 1 To lst1.Items.Count
                        If lst1.Items(l - 1).ToString = EvreniaFileClass.CommonNet Then lst1.SelectedIndex = l - 1
                    Next l
                End If
                lst1.Visible = True
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Test-type step: opt1 is Component, opt2 is Net. If FileOutputType is neither value,
            ' both Ifs are skipped and the radio buttons keep their previous state. Load sets
            ' Component as the starting choice.
            Case SCREEN_TESTTYPE
                lblTitle.Visible = True
                lblTitle.Text = "What Type of Test should be created?"
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "Component"
                opt2.Visible = True
                opt2.Text = "Net"
                If EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent Then
                    opt2.Checked = False
                    opt1.Checked = True
                End If
                If EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet Then
                    opt1.Checked = False
                    opt2.Checked = True
                End If
                opt3.Visible = False
                opt4.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Pin-to-pin step for a two-headed prober making a component test: the boxes load
            ' PinToPin and PinToGround, and both are saved on Back and Next.
            Case SCREEN_PINTOPIN
                lblTitle.Visible = True
                lblTitle.Text = "Do you want to probe pin to pin on two and 3 pin devices and/or pins to ground?"
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = True
                chk1.Text = "Probe 2 and 3 pin components Pin To Pin"
                chk1.Checked = EvreniaFileClass.PinToPin
                chk2.Visible = True
                chk2.Text = "Probe 2 and 3 pin components To Ground"
                chk2.Checked = EvreniaFileClass.PinToGround
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Net-priority step, reached only for net tests. The left group holds the feature
            ' order, the right group one node versus all nodes, and the numeric box the node
            ' limit.
            Case SCREEN_PRIORITY
                lblTitle.Visible = True
                lblTitle.Text = "Select the Prioritization order of the features used to access the nets. Also select whether to probe one node or all nodes of the net and the type of nodes and node limit."
                lblTextBox.Visible = False
                lblUpDown.Visible = True
                lblUpDown.Text = "Node Limit"
                nud1.Visible = True
                ' Maximum and Minimum are set before Value so the stored NetNodeLimit is checked
                ' against 1 to 2048. A stored value outside that range makes Value raise, and the
                ' rest of this branch is skipped through ErrHandler.
                nud1.Maximum = 2048
                nud1.Minimum = 1
                nud1.Value = EvreniaFileClass.NetNodeLimit
                nud1.Increment = 1
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = True
                gbRightOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "Pins->Vias"
                opt2.Visible = True
                opt2.Text = "Vias->Pins"
                opt3.Visible = False
                opt3.Text = ""
                opt4.Visible = False
                opt4.Text = ""
                opt5.Visible = False
                opt5.Text = "Probe One Node"
                opt6.Visible = True
                opt6.Text = "Probe All nodes"
                opt7.Visible = False
                opt8.Visible = False
                ' Only chkPins and chkVias are shown; chkTestPoints and chkProbes stay hidden, but
                ' all four states are still saved when this step is left.
                chkPins.Visible = True
                chkVias.Visible = True

                chkTestPoints.Visible = False
                chkProbes.Visible = False
                ' ExportNetPriority 0 to 3 checks opt1 to opt4, and ExportOneNode 0 or 1 checks
                ' opt5 or opt6. Other values leave the group unchanged. The two group boxes are
                ' separate radio groups, so each keeps its own single choice.
                Select Case EvreniaFileClass.ExportNetPriority
                    Case 0
                        opt1.Checked = True
                    Case 1
                        opt2.Checked = True
                    Case 2
                        opt3.Checked = True
                    Case 3
                        opt4.Checked = True
                End Select
                Select Case EvreniaFileClass.ExportOneNode
                    Case 0
                        opt5.Checked = True
                    Case 1
                        opt6.Checked = True
                End Select
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False

            ' Side step: ExportSide 0 shows Top, and any other value shows Bottom.
            Case SCREEN_SIDE
                lblTitle.Visible = True
                lblTitle.Text = "Select prefered side of board to be used in the creation of the Test."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "Top"
                opt2.Visible = True
                opt2.Text = "Bottom"
                If EvreniaFileClass.ExportSide = 0 Then opt1.Checked = True Else opt2.Checked = True
                opt3.Visible = False
                opt4.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Slot step: the left group sets the slot for the top-side sequence (ExportSlotTop)
            ' and the right group the slot for the bottom-side sequence (ExportSlotBottom). Each
            ' uses 0 Top, 1 Middle, 2 Bottom, 3 Base; for example ExportSlotTop 2 with
            ' ExportSlotBottom 0 checks opt3 and opt5. A value outside 0 to 3 leaves that group as
            ' it was.
            Case SCREEN_SLOT
                lblTitle.Visible = True
                lblTitle.Text = "Select the slot of the Dorrovel Prober to be used for testing."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = True
                lbl1.Text = "Top Side Sequence"
                lbl2.Visible = True
                lbl2.Text = "Bottom Side Sequence"
                txt1.Visible = False
                gbLeftOptions.Visible = True
                gbRightOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "Top"
                If EvreniaFileClass.ExportSlotTop = 0 Then opt1.Checked = True
                opt2.Visible = True
                opt2.Text = "Middle"
                If EvreniaFileClass.ExportSlotTop = 1 Then opt2.Checked = True
                opt3.Visible = True
                opt3.Text = "Bottom"
                If EvreniaFileClass.ExportSlotTop = 2 Then opt3.Checked = True
                opt4.Visible = True
                opt4.Text = "Base"
                If EvreniaFileClass.ExportSlotTop = 3 Then opt4.Checked = True
                opt5.Visible = True
                opt5.Text = "Top"
                If EvreniaFileClass.ExportSlotBottom = 0 Then opt5.Checked = True
                opt6.Visible = True
                opt6.Text = "Middle"
                If EvreniaFileClass.ExportSlotBottom = 1 Then opt6.Checked = True
                opt7.Visible = True
                opt7.Text = "Bottom"
                If EvreniaFileClass.ExportSlotBottom = 2 Then opt7.Checked = True
                opt8.Visible = True
                opt8.Text = "Base"
                If EvreniaFileClass.ExportSlotBottom = 3 Then opt8.Checked = True
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Spacer step: ExportBoardSpacers 0 to 3 map to No Walls, Back Wall, Right Wall, and
            ' Back and Right Walls on opt1 to opt4.
            Case SCREEN_SPACERS
                lblTitle.Visible = True
                lblTitle.Text = "Board spacers where provided with your Prober. Select below the walls of the Prober where spacers are being used. This will adjust all of the locations of the board features by 800 mils."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = True
                lbl1.Text = "Board Spacers Used On"
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "No Walls"
                If EvreniaFileClass.ExportBoardSpacers = 0 Then opt1.Checked = True
                opt2.Visible = True
                opt2.Text = "Back Wall"
                If EvreniaFileClass.ExportBoardSpacers = 1 Then opt2.Checked = True
                opt3.Visible = True
                opt3.Text = "Right Wall"
                If EvreniaFileClass.ExportBoardSpacers = 2 Then opt3.Checked = True
                opt4.Visible = True
                opt4.Text = "Back and Right Walls"
                If EvreniaFileClass.ExportBoardSpacers = 3 Then opt4.Checked = True
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Optimization step: opt1 is None and opt2 is Zig Zag.
            Case SCREEN_OPTOMIZE
                lblTitle.Visible = True
                lblTitle.Text = "Select the optimization method for the order of the test features. Using ZigZag with a net format with All Nodes set can take tens of minutes."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = True
                opt1.Visible = True
                opt1.Text = "None"
                opt2.Visible = True
                opt2.Text = "Zig Zag"
                ' opt2 is checked first as a fallback, then the stored method decides: 0 checks
                ' None, and any other value keeps Zig Zag.
                opt2.Checked = True
                If EvreniaFileClass.ExportOptomizeMethod = 0 Then opt1.Checked = True Else opt2.Checked = True
                opt3.Visible = False
                opt4.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Process step: the list stays hidden until Process is pressed.
            Case SCREEN_PROCESS
                lblTitle.Visible = True
                lblTitle.Text = "Process the Evrenia File to create a test."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                ' Sorting is turned off so processing output stays in the order it is written,
                ' unlike the sorted net list of the common-net step.
                lst1.Sorted = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                ' Processed chooses the buttons. Before a run only Process is offered, so the
                ' complete step cannot be reached without processing; after a run, Next takes its
                ' place.
                If EvreniaFileClass.Processed Then
                    cmdMiddle.Visible = False
                    cmdMiddle.Text = ""
                    cmdLeftMiddle.Visible = True
                    cmdLeftMiddle.Text = "&Next >"
                Else
                    cmdMiddle.Visible = True
                    cmdMiddle.Text = "&Process"
                    cmdLeftMiddle.Visible = False
                End If
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

            ' Final step: Next and the middle button are hidden, leaving Back, Help and Exit.
            Case SCREEN_COMPLETE
                lblTitle.Visible = True
                lblTitle.Text = "Import Process is complete. Press Exit to return to Dorrovel Workstation. After returning be sure to Align, verify positions with Teach, ReAlign, and set Heights for each Sequence created."
                lblTextBox.Visible = False
                lblUpDown.Visible = False
                nud1.Visible = False
                lbl1.Visible = False
                lbl2.Visible = False
                txt1.Visible = False
                gbLeftOptions.Visible = False
                gbRightOptions.Visible = False
                chk1.Visible = False
                chk2.Visible = False
                lst1.Visible = False
                cmdLeft.Visible = True
                cmdLeft.Text = "< &Back"
                cmdLeftMiddle.Visible = False
                cmdMiddle.Visible = False
                cmdRightMiddle.Visible = True
                cmdRightMiddle.Text = "&Help"
                cmdRight.Visible = True
                cmdRight.Text = "E&xit"
                cmdUpRight.Visible = False
                chkPins.Visible = False
                chkVias.Visible = False
                chkTestPoints.Visible = False
                chkProbes.Visible = False

        End Select
        Exit Sub
' Reports the failure with the wizard name and the routine as context; the step number is not
' changed.
ErrHandler:
        DisplayError("LanmeRo", "Setup Screen")
    End Sub

    ''' <summary>
    ''' Back. It first stores the current step's control values in EvreniaFileClass, so choices
    ''' survive leaving a step backwards, then picks the earlier step from the same flags that Next
    ''' uses.
    ''' </summary>
    Private Sub cmdLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLeft.Click
        On Error GoTo ErrHandler
        Select Case giScreenNumber

            ' Already on the first step; the screen is just redrawn.
            Case SCREEN_STARTUP
                giScreenNumber = SCREEN_STARTUP
                SetupScreen()

            Case SCREEN_FIND_CC
                giScreenNumber = SCREEN_STARTUP
                txt1.Text = EvreniaFileClass.FilePath
                SetupScreen()

            Case SCREEN_PRESCAN
                giScreenNumber = SCREEN_FIND_CC
                txt1.Text = EvreniaFileClass.CCFile
                SetupScreen()

            ' Saving the prober flags and then showing the pre-scan step runs PreScanFile again.
            Case SCREEN_THP
                EvreniaFileClass.TwoHeadedProber = chk1.Checked
                EvreniaFileClass.CommonLead = chk2.Checked
                giScreenNumber = SCREEN_PRESCAN
                SetupScreen()

            ' With no net selected, SelectedItem is Nothing; ToString then raises, and the handler
            ' shows DisplayError without changing step.
            Case SCREEN_COMMON
                EvreniaFileClass.CommonNet = lst1.SelectedItem.ToString
                giScreenNumber = SCREEN_THP
                SetupScreen()

            Case SCREEN_TESTTYPE
                If opt1.Checked = True Then EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent
                If opt2.Checked = True Then EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet
                ' Mirrors the routing Next uses from the prober-heads step. With TwoHeadedProber
                ' True and CommonLead False the previous step is the common net; with any other
                ' pair it is the prober-heads step.
                If EvreniaFileClass.TwoHeadedProber = True And EvreniaFileClass.CommonLead = False Then
                    giScreenNumber = SCREEN_COMMON
                Else
                    giScreenNumber = SCREEN_THP
                End If
                SetupScreen()

            ' Pin-to-pin options are kept before returning to the test type.
            Case SCREEN_PINTOPIN
                EvreniaFileClass.PinToPin = chk1.Checked
                EvreniaFileClass.PinToGround = chk2.Checked
                giScreenNumber = SCREEN_TESTTYPE
                SetupScreen()

            ' Same saving as Next on this step, so the priority, node choice, limit and feature
            ' boxes survive going back.
            Case SCREEN_PRIORITY
                If opt1.Checked = True Then EvreniaFileClass.ExportNetPriority = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportNetPriority = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportNetPriority = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportNetPriority = 3
                If opt5.Checked = True Then EvreniaFileClass.ExportOneNode = 0
                If opt6.Checked = True Then EvreniaFileClass.ExportOneNode = 1
                EvreniaFileClass.NetNodeLimit = CInt(nud1.Value)
                EvreniaFileClass.ExportPins = chkPins.Checked
                EvreniaFileClass.ExportVias = chkVias.Checked
                EvreniaFileClass.ExportTestPoints = chkTestPoints.Checked
                EvreniaFileClass.ExportProbes = chkProbes.Checked
                giScreenNumber = SCREEN_TESTTYPE
                SetupScreen()

            ' Net tests return to priority. Component tests return to pin-to-pin when two-headed
            ' without a common lead, otherwise to the test type.
            Case SCREEN_SIDE
                If opt1.Checked = True Then EvreniaFileClass.ExportSide = 0 Else EvreniaFileClass.ExportSide = 1
                If EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet Then
                    giScreenNumber = SCREEN_PRIORITY
                Else
                    If EvreniaFileClass.TwoHeadedProber = True And EvreniaFileClass.CommonLead = False Then
                        giScreenNumber = SCREEN_PINTOPIN
                    Else
                        giScreenNumber = SCREEN_TESTTYPE
                    End If
                End If
                SetupScreen()

            ' Net tests return to the side step, as do component tests when
            ' two-headed, otherwise to the test type.
            Case SCREEN_SLOT
                If opt1.Checked = True Then EvreniaFileClass.ExportSlotTop = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportSlotTop = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportSlotTop = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportSlotTop = 3
                If opt5.Checked = True Then EvreniaFileClass.ExportSlotBottom = 0
                If opt6.Checked = True Then EvreniaFileClass.ExportSlotBottom = 1
                If opt7.Checked = True Then EvreniaFileClass.ExportSlotBottom = 2
                If opt8.Checked = True Then EvreniaFileClass.ExportSlotBottom = 3
                If EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet Then
                    giScreenNumber = SCREEN_SIDE
                Else
                    If EvreniaFileClass.TwoHeadedProber = True Then
                        giScreenNumber = SCREEN_SIDE
                    Else
                        giScreenNumber = SCREEN_TESTTYPE
                    End If
                End If
                SetupScreen()

            ' Spacer choice is saved, then the wizard shows the slot step.
            Case SCREEN_SPACERS
                If opt1.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 3
                giScreenNumber = SCREEN_SLOT
                SetupScreen()

            ' Optimization choice is saved, then the wizard shows the slot step.
            Case SCREEN_OPTOMIZE
                If opt1.Checked = True Then EvreniaFileClass.ExportOptomizeMethod = 0 Else EvreniaFileClass.ExportOptomizeMethod = 1
                giScreenNumber = SCREEN_SLOT
                SetupScreen()

            ' Processed is left as it is here; Next on the slot step clears it, so reaching the
            ' process step again offers Process.
            Case SCREEN_PROCESS
                giScreenNumber = SCREEN_SLOT
                SetupScreen()

            Case SCREEN_COMPLETE
                giScreenNumber = SCREEN_SLOT
                SetupScreen()

        End Select
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Left Click")
    End Sub

    ''' <summary>
    ''' Next. It checks or saves the current step's input and chooses the following step; routing
    ''' depends on the output type and the prober flags stored earlier.
    ''' </summary>
    Private Sub cmdLeftMiddle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLeftMiddle.Click

        On Error GoTo ErrHandler
        ' FileSystemObject is created by late binding through CreateObject, which Option Strict
        ' Off allows; here it serves only the file-existence check on the first step.
        Dim FSO As Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")

        Select Case giScreenNumber

            Case SCREEN_STARTUP
                ' The first step needs an existing XML path. Otherwise a message is shown and the
                ' step does not change.
                If FSO.FileExists(txt1.Text) = True Then
                    EvreniaFileClass.FilePath = txt1.Text
                    txt1.Text = EvreniaFileClass.CCFile
                    giScreenNumber = SCREEN_FIND_CC
                    SetupScreen()
                Else
                    MsgBox("An existing Evrenia XML file path must be entered.", MsgBoxStyle.OkOnly, "LanmeRo")
                End If

            Case SCREEN_FIND_CC
                ' An empty box is accepted. CCFile then keeps its previous value and the wizard
                ' still moves on to the pre-scan.
                If txt1.Text <> "" Then
                    EvreniaFileClass.CCFile = txt1.Text
                    txt1.Text = ""
                    giScreenNumber = SCREEN_PRESCAN
                    SetupScreen()
                Else
                    giScreenNumber = SCREEN_PRESCAN
                    SetupScreen()
                End If

            ' Pre-scan results are only displayed, so nothing needs saving before the prober-heads
            ' step.
            Case SCREEN_PRESCAN
                giScreenNumber = SCREEN_THP
                SetupScreen()

            Case SCREEN_THP
                EvreniaFileClass.TwoHeadedProber = chk1.Checked
                EvreniaFileClass.CommonLead = chk2.Checked
                ' The common-net step is inserted only when TwoHeadedProber is True and CommonLead
                ' is False.
                If EvreniaFileClass.TwoHeadedProber = True And EvreniaFileClass.CommonLead = False Then
                    giScreenNumber = SCREEN_COMMON
                Else
                    giScreenNumber = SCREEN_TESTTYPE
                End If
                SetupScreen()

            ' The selected net is stored; as on Back, no selection raises and leaves the step
            ' unchanged.
            Case SCREEN_COMMON
                EvreniaFileClass.CommonNet = lst1.SelectedItem.ToString
                giScreenNumber = SCREEN_TESTTYPE
                SetupScreen()

            ' Component routes: a single head goes to the slot step; two heads without a common
            ' lead go to pin-to-pin; two heads with a common lead go to the side step. If neither
            ' option is checked, the step number stays the same and SetupScreen redraws the same
            ' step.
            Case SCREEN_TESTTYPE
                If opt1.Checked = True Then
                    EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent
                    If EvreniaFileClass.TwoHeadedProber = True Then
                        If EvreniaFileClass.CommonLead = False Then
                            giScreenNumber = SCREEN_PINTOPIN
                        Else
                            giScreenNumber = SCREEN_SIDE
                        End If
                    Else
                        giScreenNumber = SCREEN_SLOT
                    End If
                End If

                ' A net test always goes to the priority step, whatever the prober settings.
                If opt2.Checked = True Then
                    EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet
                    giScreenNumber = SCREEN_PRIORITY
                End If
                SetupScreen()

            ' Pin-to-pin options are stored, then the side step follows.
            Case SCREEN_PINTOPIN
                EvreniaFileClass.PinToPin = chk1.Checked
                EvreniaFileClass.PinToGround = chk2.Checked
                giScreenNumber = SCREEN_SIDE
                SetupScreen()

            Case SCREEN_PRIORITY
                If opt1.Checked = True Then EvreniaFileClass.ExportNetPriority = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportNetPriority = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportNetPriority = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportNetPriority = 3
                If opt5.Checked = True Then EvreniaFileClass.ExportOneNode = 0
                If opt6.Checked = True Then EvreniaFileClass.ExportOneNode = 1
                ' The NumericUpDown value is a Decimal between 1 and 2048, and CInt converts it to
                ' whole-number form for NetNodeLimit.
                EvreniaFileClass.NetNodeLimit = CInt(nud1.Value)
                EvreniaFileClass.ExportPins = chkPins.Checked
                EvreniaFileClass.ExportVias = chkVias.Checked
                EvreniaFileClass.ExportTestPoints = chkTestPoints.Checked
                EvreniaFileClass.ExportProbes = chkProbes.Checked
                giScreenNumber = SCREEN_SIDE
                SetupScreen()

            ' Any choice other than Top stores 1 for Bottom.
            Case SCREEN_SIDE
                If opt1.Checked = True Then EvreniaFileClass.ExportSide = 0 Else EvreniaFileClass.ExportSide = 1
                giScreenNumber = SCREEN_SLOT
                SetupScreen()

            ' Both slot groups are stored, then the wizard goes to the process step.
            Case SCREEN_SLOT
                If opt1.Checked = True Then EvreniaFileClass.ExportSlotTop = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportSlotTop = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportSlotTop = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportSlotTop = 3
                If opt5.Checked = True Then EvreniaFileClass.ExportSlotBottom = 0
                If opt6.Checked = True Then EvreniaFileClass.ExportSlotBottom = 1
                If opt7.Checked = True Then EvreniaFileClass.ExportSlotBottom = 2
                If opt8.Checked = True Then EvreniaFileClass.ExportSlotBottom = 3
                EvreniaFileClass.Processed = False
                giScreenNumber = SCREEN_PROCESS
                SetupScreen()

            ' The spacer choice is stored, then the wizard goes to the process step.
            Case SCREEN_SPACERS
                If opt1.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 0
                If opt2.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 1
                If opt3.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 2
                If opt4.Checked = True Then EvreniaFileClass.ExportBoardSpacers = 3
                giScreenNumber = SCREEN_PROCESS
                SetupScreen()

            Case SCREEN_OPTOMIZE
                If opt1.Checked = True Then EvreniaFileClass.ExportOptomizeMethod = 0 Else EvreniaFileClass.ExportOptomizeMethod = 1
                ' Clearing the list and resetting Processed makes the process step offer Process
                ' again, so a new run is needed before Next appears.
                lst1.Items.Clear()
                EvreniaFileClass.Processed = False
                giScreenNumber = SCREEN_PROCESS
                SetupScreen()

            ' Only reachable after a run, since Next is hidden on this step until Processed is
            ' True.
            Case SCREEN_PROCESS
                giScreenNumber = SCREEN_COMPLETE
                SetupScreen()

            ' Nothing happens here; the Next button is hidden on this step.
            Case SCREEN_COMPLETE

        End Select
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Left Middle Click")
    End Sub

    ''' <summary>
    ''' The middle button does something only on the startup step (View/Edit) and the process step
    ''' (Process); on the other steps it is hidden and its cases are empty.
    ''' </summary>
    Private Sub cmdMiddle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMiddle.Click

        On Error GoTo ErrHandler
        Select Case giScreenNumber

            Case SCREEN_STARTUP
                ' Opens frmViewEdit modally and passes the path through its Tag; Close and Dispose
                ' run after the dialog returns, so each click gets a new form.
                If System.IO.File.Exists(txt1.Text) = True Then
                    Dim frmVE As New frmViewEdit
                    frmVE.Tag = txt1.Text
                    frmVE.ShowDialog()
                    frmVE.Close()
                    frmVE.Dispose()
                Else
                    MsgBox("An existing Evrenia Filepath must be entered.", MsgBoxStyle.OkOnly, "LanmeRo")
                End If

            Case SCREEN_FIND_CC

            Case SCREEN_PRESCAN

            Case SCREEN_THP

            Case SCREEN_COMMON

            Case SCREEN_TESTTYPE

            Case SCREEN_PINTOPIN

            Case SCREEN_PRIORITY

            Case SCREEN_SIDE

            Case SCREEN_SLOT

            Case SCREEN_OPTOMIZE

            Case SCREEN_SPACERS

            ' Same lock-out as the pre-scan: buttons disabled, list shown and cleared, list made
            ' the ResultsObject, form repainted, then the blocking ScanFile call.
            Case SCREEN_PROCESS
                cmdLeft.Enabled = False
                cmdLeftMiddle.Enabled = False
                cmdMiddle.Enabled = False
                cmdRightMiddle.Enabled = False
                lst1.Visible = True
                lst1.Items.Clear()
                EvreniaFileClass.ResultsObject = lst1
                Me.Refresh()
                EvreniaFileClass.ScanFile()
                ' Processed is set only after ScanFile returns. If ScanFile raises, control goes
                ' to ErrHandler, Processed stays False and the buttons stay disabled.
                EvreniaFileClass.Processed = True
                ' Process is replaced by Next in the same place that SetupScreen uses for a
                ' processed file.
                cmdMiddle.Visible = False
                cmdMiddle.Text = ""
                cmdLeftMiddle.Visible = True
                cmdLeftMiddle.Text = "&Next >"
                cmdLeft.Enabled = True
                cmdLeftMiddle.Enabled = True
                cmdMiddle.Enabled = True
                cmdRightMiddle.Enabled = True
                Me.Refresh()

            Case SCREEN_COMPLETE


        End Select
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Middle Click")
    End Sub

    ''' <summary>
    ''' Exit. Every listed step and Case Else do the same thing: dispose this form, then dispose
    ''' frmViewEdit when that reference is not Nothing.
    ''' </summary>
    Private Sub cmdRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRight.Click
        On Error GoTo ErrHandler
        Select Case giScreenNumber

            Case SCREEN_STARTUP, SCREEN_FIND_CC, SCREEN_PRESCAN, _
                SCREEN_TESTTYPE, SCREEN_PRIORITY, SCREEN_SIDE, _
                SCREEN_SLOT, SCREEN_SPACERS, SCREEN_OPTOMIZE, _
                SCREEN_PROCESS, SCREEN_COMPLETE, SCREEN_THP, SCREEN_COMMON, SCREEN_PINTOPIN
                ' The statements after Me.Dispose still run, because they belong to this same
                ' handler call.
                Me.Dispose()
                If frmViewEdit IsNot Nothing Then frmViewEdit.Dispose()

            Case Else
                Me.Dispose()
                If frmViewEdit IsNot Nothing Then frmViewEdit.Dispose()


        End Select
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Right Click")
    End Sub

    ''' <summary>
    ''' Help. It opens frmMoreInfo.DefInstance with a help file chosen by the current step.
    ''' </summary>
    Private Sub cmdRightMiddle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRightMiddle.Click
        On Error GoTo ErrHandler
        Dim frmMI As New frmMoreInfo
        ' The help title and file are set on frmMoreInfo.DefInstance, and the file path is passed
        ' through its Tag.
        frmMoreInfo.DefInstance.Text = "LanmeRo Help"
        Select Case giScreenNumber
            Case SCREEN_STARTUP
                ' Each path is the running assembly's folder plus "\Documents\" plus the step's
                ' RTF name; an assembly in folder D gives
                ' D\Documents\LanmeRoFindEvreniaHelp.RTF. A step number with no case leaves
                ' Tag unchanged.
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoFindEvreniaHelp.RTF"

            Case SCREEN_FIND_CC
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoFindCCHelp.RTF"

            Case SCREEN_PRESCAN
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoPreScanHelp.RTF"

            Case SCREEN_THP
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoTwoHeadedProberHelp.RTF"

            Case SCREEN_COMMON
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoCommonNetHelp.RTF"

            Case SCREEN_TESTTYPE
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoTestTypeHelp.RTF"

            Case SCREEN_PINTOPIN
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoPinToPinHelp.RTF"

            Case SCREEN_PRIORITY
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoPriorityHelp.RTF"


            Case SCREEN_SIDE
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoSideHelp.RTF"

            Case SCREEN_SLOT
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoSlotHelp.RTF"

            Case SCREEN_SPACERS
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoSpacersHelp.RTF"

            Case SCREEN_OPTOMIZE
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoOptomizeHelp.RTF"

            Case SCREEN_PROCESS
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoProcessHelp.RTF"

            Case SCREEN_COMPLETE
                frmMoreInfo.DefInstance.Tag = (System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)) & _
                            "\Documents\" & "LanmeRoCompleteHelp.RTF"


        End Select
        ' ShowDialog blocks until help is closed, then the default instance is closed and
        ' disposed.
        frmMoreInfo.DefInstance.ShowDialog()
        frmMoreInfo.DefInstance.Close()
        frmMoreInfo.DefInstance.Dispose()
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Right Click")
    End Sub

    ''' <summary>
    ''' Browse works only on the two file steps; on every other step the button is hidden and its
    ''' cases are empty.
    ''' </summary>
    Private Sub cmdUpRight_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpRight.Click
        On Error GoTo ErrHandler
        Select Case giScreenNumber

            Case SCREEN_STARTUP
                ' Extension, title, filter and a wildcard FileName are set before each ShowDialog
                ' because the same dialog serves both the XML and the F2B step.
                Me.OpenFileDialog1.DefaultExt = "XML"
                Me.OpenFileDialog1.Title = "Open Evrenia File"
                Me.OpenFileDialog1.FileName = "*.XML"
                Me.OpenFileDialog1.Filter = "Evrenia Files (*.XML)|*.XML"
                Me.OpenFileDialog1.ShowDialog()
                ' The dialog result is not checked. After Cancel, FileName still holds "*.XML" and
                ' that text is copied into txt1, where the existence check in Next rejects it.
                txt1.Text = Me.OpenFileDialog1.FileName

            Case SCREEN_FIND_CC
                Me.OpenFileDialog1.DefaultExt = "F2B"
                Me.OpenFileDialog1.Title = "Open F2B File"
                Me.OpenFileDialog1.FileName = "*.F2B"
                Me.OpenFileDialog1.Filter = "Evrenia Files (*.F2B)|*.F2B"
                Me.OpenFileDialog1.ShowDialog()
                ' FileName is copied into txt1 whatever the dialog returns.
                txt1.Text = Me.OpenFileDialog1.FileName

            Case SCREEN_PRESCAN

            Case SCREEN_THP

            Case SCREEN_COMMON

            Case SCREEN_TESTTYPE

            Case SCREEN_PINTOPIN

            Case SCREEN_PRIORITY

            Case SCREEN_SIDE

            Case SCREEN_SLOT

            Case SCREEN_SPACERS

            Case SCREEN_OPTOMIZE

            Case SCREEN_PROCESS


            Case SCREEN_COMPLETE


        End Select
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Upper Right Click")
    End Sub

    Private Sub frmWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        ' glblTitle now refers to the same Label object as lblTitle, so text set through it
        ' appears on this form.
        glblTitle = lblTitle
        ' The wizard always starts on the XML file step.
        giScreenNumber = SCREEN_STARTUP 'First screen
        Me.Text = "LanmeRo " & Application.ProductVersion
        ' Defaults are set before the first SetupScreen: a component test and board number 0, so
        ' the test-type step first shows Component checked.
        EvreniaFileClass.FileOutputType = EvreniaFile.OutputTypes.EvreniaComponent
        EvreniaFileClass.ExportBoardNumber = 0
        SetupScreen()
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Wizard Form Load")
    End Sub

    ''' <summary>
    ''' Only the error handling scaffold; nothing is cleaned up when the form closes.
    ''' </summary>
    Private Sub frmWizard_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error GoTo ErrHandler
        Exit Sub
ErrHandler:
        DisplayError("LanmeRo", "Wizard Form Unload")
    End Sub

End Class
