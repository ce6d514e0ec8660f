Option Strict Off
Option Explicit On
Imports DevExpress.XtraRichEdit

''' <summary>
''' Dialog form that lays out up to three instruction boxes and, while open, polls the tracker
''' through timerRealtime so that a tracker or foot-switch event can close it with a DialogResult.
''' </summary>
Public Class FormConnectCompNetPin
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' bSeq, bComp and bPin are recomputed by the constructor from whether each box ended up with
    ''' any text; they decide which boxes show and how tall they are, and bSeq also drives IsBlank.
    ''' </summary>
    Dim bSeq As Boolean ' set true when instructions to be displayed
    Dim bComp As Boolean ' set true when instructions to be displayed
    Dim bPin As Boolean ' set true when instructions to be displayed
    Dim bIsFinal As Boolean ' set true if scan is average and last pin
    Dim m_Level As String ' one of Sequence, ComponentNet or Pin
    Dim m_TrackerSigData(199) As Byte
    ''' <summary>
    ''' m_drCompNet, m_drPin and m_drRange are filled in by the caller after construction; the
    ''' Pin-level timer tick sends a signature update only when all three are set.
    ''' </summary>
    Public m_drCompNet As DataRow
    Public m_drPin As DataRow
    Public m_drRange As DataRow

    ''' <summary>
    ''' Builds only the designer layout: no instructions are loaded and m_Level stays empty, so
    ''' IsBlank returns False and the timer's tick handler never reaches the Pin branch.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Builds the dialog for one level ("Sequence", "ComponentNet" or "Pin"). It fills and arranges
    ''' the instruction boxes, then sets the caption, buttons and timer for that level. PinNumber,
    ''' RangeNumber and bFirstComponent only decide whether Previous is enabled. Any exception is
    ''' passed to DisplayException, and the form keeps whatever setup was already done.
    ''' </summary>
    Public Sub New(ByVal msg As String, ByVal insSeq As String, ByVal insComp As String, ByVal insPin As String, ByVal level As String, Optional ByVal PinNumber As Integer = 0, Optional ByVal RangeNumber As Integer = 0, Optional ByVal bFinal As Boolean = False, Optional ByVal bFirstComponent As Boolean = False)
        MyBase.New()
        Dim loc As Point
        Try
            Dim defaults() As String
            ' Each default index is checked against defaults.Length before use, so a shorter list
            ' falls back to the RichTextBox path and skips the image updates.
            defaults = Split(ModGlobal.g_Defaults.GetGeneralDefaults(), vbTab)
            bIsFinal = bFinal
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            m_Level = level
            ' Places the form at the top of the screen that contains it, 10 pixels from the right
            ' edge. For example, with a screen 1920 wide and a form 670 wide, X is 1240. The
            ' designer's Manual StartPosition keeps this location.
            loc.X = Screen.GetBounds(Me).Width - Me.Size.Width - 10
            loc.Y = 0
            Me.Location = loc
            txtMsg.Text = msg
            'Sets up the text boxes to contain the sequence, component and pin instructions
            Dim iTopPos As Integer
            Dim iBottomPos As Integer
            Dim i As Integer
            Dim iLengthText As Integer
            Dim rtb As RichTextBox

            Dim iTopPosLabel As Integer

            'cycles through the three instruction types and hides those with nothing in them. Leaving just those that have instructions placed in them.
            'It also adjusts the text box to be the correct size for the number displayed.
            iTopPosLabel = lblSequenceInstructions.Top

            ' The RichTextBox and RichEditControl boxes sit on the same spots in the designer, so
            ' one set is hidden and the other is filled. The DevExpress set is used only when
            ' defaults(23) is "True".
            If Not (defaults.Length >= 24 AndAlso defaults(23) = "True") Then
                iTopPos = rtbInstructionsSeq.Top
                iBottomPos = rtbInstructionsPin.Bottom
                ' One scratch RichTextBox is reused to read each RTF string as plain text. Any
                ' string whose text is two characters or fewer is blanked, so its box is hidden
                ' below.
                rtb = New RichTextBox
                rtb.Rtf = insSeq
                If rtb.Text.Length <= 2 Then
                    insSeq = ""
                End If
                rtb.Rtf = insComp
                If rtb.Text.Length <= 2 Then
                    insComp = ""
                End If
                rtb.Rtf = insPin
                If rtb.Text.Length <= 2 Then
                    insPin = ""
                End If
                rtb.Dispose()
                ' The DevExpress boxes overlap these ones, so they must be hidden or they would
                ' cover them.
                recInstructionsSeq.Visible = False
                recInstructionsComp.Visible = False
                recInstructionsPin.Visible = False
                rtbInstructionsSeq.Rtf = insSeq
                rtbInstructionsComp.Rtf = insComp
                rtbInstructionsPin.Rtf = insPin
                i = 0
                bSeq = False
                ' SelectAll/SelectionLength measures the loaded text, and DeselectAll then clears
                ' the selection so the read-only box is not shown highlighted. The same three
                ' steps repeat for the component and pin boxes.
                rtbInstructionsSeq.SelectAll()
                iLengthText = rtbInstructionsSeq.SelectionLength
                rtbInstructionsSeq.DeselectAll()
                If iLengthText = 0 Then
                    lblSequenceInstructions.Visible = False
                    rtbInstructionsSeq.Visible = False
                Else
                    lblSequenceInstructions.Visible = True
                    rtbInstructionsSeq.Visible = True
                    bSeq = True
                    i = i + 1
                End If

                bComp = False
                rtbInstructionsComp.SelectAll()
                iLengthText = rtbInstructionsComp.SelectionLength
                rtbInstructionsComp.DeselectAll()
                If iLengthText = 0 Then
                    lblCompNetInstructions.Visible = False
                    rtbInstructionsComp.Visible = False
                Else
                    lblCompNetInstructions.Visible = True
                    rtbInstructionsComp.Visible = True
                    bComp = True
                    i = i + 1
                End If

                bPin = False
                rtbInstructionsPin.SelectAll()
                iLengthText = rtbInstructionsPin.SelectionLength
                rtbInstructionsPin.DeselectAll()
                If iLengthText = 0 Then
                    lblPinInstructions.Visible = False
                    rtbInstructionsPin.Visible = False
                Else
                    lblPinInstructions.Visible = True
                    rtbInstructionsPin.Visible = True
                    bPin = True
                    i = i + 1
                End If

                ' i counts the visible boxes. With the designer values (label 88, box top 104, pin
                ' bottom 508): a single box fills 104 to 508, 404 high. With two boxes, the upper
                ' one is 192 high at 104 and the lower one is 192 high at 316, with its label at
                ' 300. With three boxes, the designer positions are kept.
                If bSeq = True Then
                    Select Case i
                        Case 1
                            lblSequenceInstructions.Top = iTopPosLabel
                            rtbInstructionsSeq.Top = iTopPos
                            rtbInstructionsSeq.Height = iBottomPos - iTopPos
                        Case 2
                            lblSequenceInstructions.Top = iTopPosLabel
                            rtbInstructionsSeq.Top = iTopPos
                            rtbInstructionsSeq.Height = 192
                        Case 3
                    End Select
                Else
                    ' With no sequence box, the hidden box and its label go back to the top spot,
                    ' so the other boxes are placed independently of it.
                    lblSequenceInstructions.Top = iTopPosLabel
                    rtbInstructionsSeq.Top = iTopPos
                End If
                If bComp = True Then
                    Select Case i
                        Case 3
                        Case 1
                            lblCompNetInstructions.Top = iTopPosLabel
                            rtbInstructionsComp.Top = iTopPos
                            rtbInstructionsComp.Height = iBottomPos - iTopPos
                        Case 2
                            ' With two boxes, the component box goes to the lower spot only when
                            ' sequence holds the upper one; otherwise it takes the top.
                            If bSeq = True Then
                                lblCompNetInstructions.Top = iBottomPos - 192 - (iTopPos - iTopPosLabel)
                                rtbInstructionsComp.Top = iBottomPos - 192
                                rtbInstructionsComp.Height = 192
                            Else
                                lblCompNetInstructions.Top = iTopPosLabel
                                rtbInstructionsComp.Top = iTopPos
                                rtbInstructionsComp.Height = 192
                            End If
                    End Select
                End If
                If bPin = True Then
                    Select Case i
                        Case 1
                            lblPinInstructions.Top = iTopPosLabel
                            rtbInstructionsPin.Top = iTopPos
                            rtbInstructionsPin.Height = iBottomPos - iTopPos
                        Case 2
                            ' When pin is one of two visible boxes, the other is always above it,
                            ' so pin always takes the lower 192-pixel spot. Its label keeps the
                            ' designer's 16-pixel gap above it.
                            lblPinInstructions.Top = iBottomPos - 192 - (iTopPos - iTopPosLabel)
                            rtbInstructionsPin.Top = iBottomPos - 192
                            rtbInstructionsPin.Height = 192
                        Case 3
                    End Select
                End If
            Else
                ' DevExpress path: same layout rules as above, applied to the recInstructions
                ' controls.
                iTopPos = recInstructionsSeq.Top
                iBottomPos = recInstructionsPin.Bottom
                rtbInstructionsSeq.Visible = False
                rtbInstructionsComp.Visible = False
                rtbInstructionsPin.Visible = False
                ' Unlike the other path, no two-character threshold is applied here; a box is
                ' hidden only when its document Length is 0.
                recInstructionsSeq.Document.RtfText = insSeq
                recInstructionsComp.Document.RtfText = insComp
                recInstructionsPin.Document.RtfText = insPin
                i = 0
                bSeq = False
                iLengthText = recInstructionsSeq.Document.Length
                ' For an Integer, Nothing is 0, so this is a zero-length test.
                If iLengthText = Nothing Then
                    lblSequenceInstructions.Visible = False
                    recInstructionsSeq.Visible = False
                Else
                    lblSequenceInstructions.Visible = True
                    recInstructionsSeq.Visible = True
                    bSeq = True
                    i = i + 1
                End If

                bComp = False
                iLengthText = recInstructionsComp.Document.Length
                If iLengthText = Nothing Then
                    lblCompNetInstructions.Visible = False
                    recInstructionsComp.Visible = False
                Else
                    lblCompNetInstructions.Visible = True
                    recInstructionsComp.Visible = True
                    bComp = True
                    i = i + 1
                End If

                bPin = False
                iLengthText = recInstructionsPin.Document.Length
                If iLengthText = Nothing Then
                    lblPinInstructions.Visible = False
                    recInstructionsPin.Visible = False
                Else
                    lblPinInstructions.Visible = True
                    recInstructionsPin.Visible = True
                    bPin = True
                    i = i + 1
                End If

                If bSeq = True Then
                    Select Case i
                        Case 1
                            lblSequenceInstructions.Top = iTopPosLabel
                            recInstructionsSeq.Top = iTopPos
                            recInstructionsSeq.Height = iBottomPos - iTopPos
                        Case 2
                            lblSequenceInstructions.Top = iTopPosLabel
                            recInstructionsSeq.Top = iTopPos
                            recInstructionsSeq.Height = 192
                        Case 3
                    End Select
                Else
                    lblSequenceInstructions.Top = iTopPosLabel
                    recInstructionsSeq.Top = iTopPos
                End If
                If bComp = True Then
                    Select Case i
                        Case 3
                        Case 1
                            lblCompNetInstructions.Top = iTopPosLabel
                            recInstructionsComp.Top = iTopPos
                            recInstructionsComp.Height = iBottomPos - iTopPos
                        Case 2
                            If bSeq = True Then
                                lblCompNetInstructions.Top = iBottomPos - 192 - (iTopPos - iTopPosLabel)
                                recInstructionsComp.Top = iBottomPos - 192
                                recInstructionsComp.Height = 192
                            Else
                                lblCompNetInstructions.Top = iTopPosLabel
                                recInstructionsComp.Top = iTopPos
                                recInstructionsComp.Height = 192
                            End If
                    End Select
                End If
                If bPin = True Then
                    Select Case i
                        Case 3
                        Case 1
                            lblPinInstructions.Top = iTopPosLabel
                            recInstructionsPin.Top = iTopPos
                            recInstructionsPin.Height = iBottomPos - iTopPos
                        Case 2

                            lblPinInstructions.Top = iBottomPos - 192 - (iTopPos - iTopPosLabel)
                            recInstructionsPin.Top = iBottomPos - 192
                            recInstructionsPin.Height = 192
                    End Select
                End If

            End If

            ' A level not matched here keeps the designer defaults for the caption, buttons and
            ' timer.
            Select Case m_Level
                Case "Sequence"
                    Me.Text = "Sequence Instructions"
                    Me.btnCancel.Visible = False
                    Me.btnStop.Visible = False
                    Me.timerRealtime.Enabled = False
                    Me.btnPrevious.Visible = False
                    ' With no sequence text, the form hides itself and returns early, skipping the
                    ' image update. IsBlank then reports this state to the caller.
                    If Not bSeq Then
                        Me.Hide()
                        Exit Sub
                    End If

                    ' The image updates run only when defaults(25) is "True". Each level passes
                    ' the text that fits its state: the final component/net step passes the
                    ' sequence text, and a final pin step passes the component text.
                    If defaults.Length >= 26 AndAlso defaults(25) = "True" Then
                        g_Dorrovel.ImageUpdateSequenceInstructions(insSeq, False)
                    End If

                Case "ComponentNet"
                    ' On the final step, Cancel, Stop and the timer are turned off, so only OK or
                    ' Previous can close the dialog.
                    If bFinal Then
                        Me.Text = "Scan Complete"
                        Me.btnCancel.Visible = False
                        Me.btnStop.Visible = False
                        Me.timerRealtime.Enabled = False
                        If defaults.Length >= 26 AndAlso defaults(25) = "True" Then
                            g_Dorrovel.ImageUpdateSequenceInstructions(insSeq, False)
                        End If
                    Else
                        Me.Text = "Connect to Component"
                        Me.btnCancel.Visible = True
                        Me.btnStop.Visible = True
                        Me.timerRealtime.Enabled = True
                        If defaults.Length >= 26 AndAlso defaults(25) = "True" Then
                            g_Dorrovel.ImageUpdateCompNetInstructions(insComp, False)
                        End If
                    End If

                    Me.btnPrevious.Visible = True
                    Me.btnPrevious.Text = "&Previous Comp/Net"
                    ToolTip1.SetToolTip(Me.btnPrevious, "Returns to the previous component or net of a sequence scan to enable it to be scanned again.")

                    ' Previous stays disabled on the first component, where there is nothing
                    ' earlier to return to.
                    If bFirstComponent = False Then
                        Me.btnPrevious.Enabled = True
                    Else
                        Me.btnPrevious.Enabled = False
                    End If

                Case "Pin"
                    Me.Text = "Connect to Pin"
                    Me.btnCancel.Visible = True
                    Me.btnStop.Visible = True
                    Me.timerRealtime.Enabled = True
                    Me.btnPrevious.Visible = True
                    Me.btnPrevious.Text = "&Previous Pin"
                    ToolTip1.SetToolTip(Me.btnPrevious, "Returns to the previous pin to enable it to be scanned again.")

                    If bFinal Then
                        Me.btnPrevious.Enabled = True
                        If defaults.Length >= 26 AndAlso defaults(25) = "True" Then
                            g_Dorrovel.ImageUpdateCompNetInstructions(insComp, False)
                        End If
                    Else
                        ' Previous is enabled when there is an earlier pin or range. For example,
                        ' PinNumber 1 with RangeNumber 1 (or both left at 0) disables it, while
                        ' PinNumber 2 enables it.
                        Me.btnPrevious.Enabled = PinNumber > 1 Or RangeNumber > 1
                        If defaults.Length >= 26 AndAlso defaults(25) = "True" Then
                            g_Dorrovel.ImageUpdatePinInstructions(insPin, False)
                        End If
                    End If
            End Select

        Catch excp As Exception
            DisplayException(excp)
        End Try
    End Sub

    Private Sub timerFootSwitch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' True only when the dialog was built for the Sequence level and found no sequence
    ''' instructions, which is the case where the constructor hid the form.
    ''' </summary>
    Public Function IsBlank() As Boolean
		If m_Level = "Sequence" AndAlso bSeq = False Then
			IsBlank = True
		Else
			IsBlank = False
		End If
	End Function

	''' <summary>
	''' Polls the tracker on each tick. A foot-switch signal or a bad status reply closes the dialog
	''' with Cancel, and a stopped tracker closes it with OK. At the Pin level, a failed signature
	''' update also closes it with Cancel. Otherwise the timer is re-armed.
	''' </summary>
	Private Sub timerRealtime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerRealtime.Tick
        Dim bFootOK As Boolean
        'Realtime data reports
        Dim bTrackerStopped As Boolean
        Try
            ' The timer is turned off first so that a slow query cannot overlap the next tick, and
            ' so that it stays off once a DialogResult has been set. If an exception occurs, the
            ' re-enable at the end is skipped and polling stops.
            Me.timerRealtime.Enabled = False
            ' With no tracker object, the status checks are skipped and only the Pin-level
            ' signature update runs.
            If g_Tracker IsNot Nothing Then
                Dim goodFunction As Boolean = False
                ' Only bFootOK, bTrackerStopped and goodFunction are read from the query. Any
                ' reply other than GoodReply cancels the dialog.
                If g_Tracker.QueryStatus(bFootOK, bTrackerStopped, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, goodFunction) = TrackerClass.DorrovelTracker.TrackerError.GoodReply Then
                    ' The foot-switch check comes first, so when both flags are set the result is
                    ' Cancel.
                    If bFootOK Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Exit Sub
                    ElseIf bTrackerStopped Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Exit Sub
                    End If
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                End If
            End If

            Select Case m_Level
                Case "Pin"
                    ' All three rows must be set. If any is missing, the update is skipped but
                    ' polling continues.
                    If m_drCompNet IsNot Nothing And m_drPin IsNot Nothing And m_drRange IsNot Nothing Then
                        If g_Dorrovel.ScanSigUpdate(m_drCompNet, m_drPin, m_drRange) = False Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        End If
                    End If
            End Select

            ' Reached only when no DialogResult was set, so the next tick polls again.
            timerRealtime.Enabled = True

        Catch excp As Exception
            DisplayException(excp)
        End Try
    End Sub
End Class
