Imports System.Data
Imports System.Data.OleDb
Imports HWVDBConvert
Imports ZenmeLia.ModGlobal
Imports stdole
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.Data

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    'release the images
    '******************************************************************************
    Private Sub FormSequence_FormClosing(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        ' The bitmaps are only disposed if they were ever created, since either one can still be
        ' Nothing when the dialog closes.
        If Not m_TopBMP Is Nothing Then
            m_TopBMP.Dispose()
        End If
        If Not m_BottomBMP Is Nothing Then
            m_BottomBMP.Dispose()
        End If
    End Sub

    '******************************************************************************
    'set everything up for display
    '******************************************************************************
    Private Sub FormSequence_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
            Handles MyBase.Load
        ' Every exception raised while loading is caught below and shown by DisplayException, so a
        ' failure leaves the dialog open with only some fields filled in. This includes an index
        ' error from SetSequenceDefaults or a missing board row.
        Try
            Dim tokens As String()
            tokens = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' Token 23 of the general defaults chooses between the DevExpress RichEditControl and
            ' the WinForms RichTextBox for instructions. The length check stops a shorter defaults
            ' string from throwing, and such a string falls back to the RichTextBox.
            ' SetSequenceDefaults tests the same token, so the editor that is visible is also the
            ' one that receives the default RTF.
            If tokens.Length >= 24 AndAlso tokens(23) = "True" Then
                rtbInstructions.Visible = False
                recInstructions.Visible = True
            Else
                rtbInstructions.Visible = True
                recInstructions.Visible = False
            End If

            ' On a two-pin system the slot list holds only Slot(1), and it is selected right away
            ' so the combo is never left empty.
            If g_Dorrovel.IsTwoPin = False Then
                cboSlot.DataSource = Slot
            Else 'two pin so populate slots with just one slot
                cboSlot.DataSource = New String() {Slot(1)}
                cboSlot.SelectedIndex = 0
            End If

            cboPriority.DataSource = ComparePriority
            cboLevel.DataSource = AutoStoreLevel
            cboType.DataSource = ModGlobal.Type
            cboSide.DataSource = Side

            ' These pages are removed before the tab captions are set further down, so TabPages(1)
            ' to TabPages(4) count only the pages that remain.
            TabControl1.TabPages.Remove(tpFiles)
            TabControl1.TabPages.Remove(tpScanLists)

            SetupExternal()


            ' There are three modes here. Edit mode loads the stored sequence. Insert mode is used
            ' when m_OrderNumber is positive and keeps that order number. Add mode proposes the
            ' next free order number. Only insert and add mode apply the sequence defaults.
            If m_forEdit Then
                Me.Text = "Edit Sequence"
                GetSequenceData()
                ' When the current sequence already has component rows, its type is locked, so the
                ' type can't be changed under existing components.
                If g_Component Is Nothing = False Then
                    Dim l_RowCount As Long = 0
                    g_Component.GetRowCount(l_RowCount)
                    If l_RowCount > 0 Then
                        cboType.Enabled = False
                    End If
                End If
            Else
                If m_OrderNumber > 0 Then
                    Me.Text = "Insert Sequence"
                    txtOrderNumber.Text = ConvertToString(m_OrderNumber)
                Else
                    Me.Text = "Add New Sequence"
                    Dim l_Value As Double
                    Dim l_SQLstr As String
                    Dim l_RowCount As Long
                    Dim l_OrderNumber As Long
                    ' Any failure while counting rows or reading the maximum falls back to order
                    ' number 1 rather than raising an error.
                    If g_Sequence.GetRowCount(l_RowCount) = True Then
                        If l_RowCount > 0 Then
                            ' The suggestion is built from the largest existing OrderNumber, not
                            ' from the row count, so gaps in the numbering don't produce a
                            ' duplicate. For example, rows numbered 1, 2 and 7 give a suggestion
                            ' of 8.
                            l_SQLstr = "SELECT MAX(OrderNumber) FROM Sequences"
                            If g_Sequence.GetScalar(l_SQLstr, l_Value) = True Then
                                l_OrderNumber = l_Value
                                ' A negative maximum is clamped to 0 so that the suggestion is
                                ' never below 1. The Double read from the scalar is converted to a
                                ' Long before the increment.
                                If l_OrderNumber < 0 Then l_OrderNumber = 0
                                l_OrderNumber = l_OrderNumber + 1
                            Else
                                l_OrderNumber = 1
                            End If
                        Else
                            l_OrderNumber = 1
                        End If
                    Else
                        l_OrderNumber = 1
                    End If
                    txtOrderNumber.Text = ConvertToString(l_OrderNumber)
                End If


                SetSequenceDefaults()
            End If

            Dim l_TopBottomData As DataRow = Nothing
            ' If GetCurrentDataRow leaves the row as Nothing, the Item calls below throw, and the
            ' Catch at the end of this method reports it.
            g_Board.GetCurrentDataRow(l_TopBottomData)

            TabControl1.TabPages(1).Text = ConvertToString(l_TopBottomData.Item("TopName"))
            TabControl1.TabPages(2).Text = ConvertToString(l_TopBottomData.Item("BottomName"))
            TabControl1.TabPages(3).Text = ConvertToString(l_TopBottomData.Item("TopName")) & " Image"
            TabControl1.TabPages(4).Text = ConvertToString(l_TopBottomData.Item("BottomName")) & " Image"

            ' All external-instrument checkboxes start hidden. Each one is shown only when its
            ' system has a non-blank name and a matching feature is licensed.
            chkExternal1.Visible = False
            chkExternal3.Visible = False
            chkExternal2.Visible = False
            chkExternal4.Visible = False

            chkTHP.Visible = False

            'TEST IF EXTERNAL SYSTEM 1 IS ACTIVE
            If g_ExternalSystemNames(0) <> "" Then
                ' And binds more tightly than Or here, so the name check restricts only the
                ' WorkstationSDK feature. The box shows if NFSA, AccessRF or Prototype is
                ' licensed, or if WorkstationSDK is licensed and the name is neither NFSA nor
                ' N9938A. For example, with only the SDK licensed and the name "NFSA", the box
                ' stays hidden.
                If GetNFSAFeature() Or GetAccessRFFeature() Or GetWorkstationSDKFeature() _
                And (g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) <> "N9938A") _
                Or GetPrototypeFeature() Then
                    Me.chkExternal1.Text = "Enable " & g_ExternalSystemNames(0)
                    Me.chkExternal1.Visible = True
                End If
            End If

            'TEST IF EXTERNAL SYSTEM 2 IS ACTIVE
            If g_ExternalSystemNames(1) <> "" Then
                ' The same precedence applies as for external 1. L3Scope, EME or Prototype always
                ' shows the box, while WorkstationSDK shows it only when the name is neither "L3
                ' Scope" nor "EME".
                If GetL3ScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() _
                And (g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") _
                Or GetPrototypeFeature() Then
                    Me.chkExternal2.Text = "Enable " & g_ExternalSystemNames(1)
                    Me.chkExternal2.Visible = True
                End If
            End If

            'TEST IF EXTERNAL SYSTEM 3 IS ACTIVE
            If g_ExternalSystemNames(2) <> "" Then
                ' External 3 has no name exclusion, so any one of these three features is enough
                ' to show its checkbox.
                If GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    Me.chkExternal3.Text = "Enable " & g_ExternalSystemNames(2)
                    Me.chkExternal3.Visible = True
                End If
            End If

            'TEST IF EXTERNAL SYSTEM 4 IS ACTIVE
            If g_ExternalSystemNames(3) <> "" Then
                If GetPrototypeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    Me.chkExternal4.Text = "Enable " & g_ExternalSystemNames(3)
                    Me.chkExternal4.Visible = True
                End If
            End If

            'TEST IF TWO HEADED PROBER IS ACTIVE
            If GetTwoHeadedProberFeature() Then
                Me.chkTHP.Visible = True
            End If

            cboSlot.Visible = True
            lblSlot.Visible = True

            ' Focus is set before EnableButtons runs, so the name field is ready for typing once
            ' the form has loaded.
            txtName.Focus()

            'Added this in 3.4.4 so text fields are focused as soon as form loads
            EnableButtons()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    '******************************************************************************
    'setup for editing
    '******************************************************************************
    Private Sub SetSequenceDefaults()
        ' The sequence defaults are one tab-separated string read by fixed position. At least 114
        ' tokens are needed, because index 113 is read without a length check and a shorter string
        ' throws IndexOutOfRangeException to the caller. Index 11 is never read here.
        Dim l_Tokens As String()
        Dim l_GeneralTokens As String()


        l_Tokens = Split(g_Defaults.GetSequenceDefaults(), vbTab)
        l_GeneralTokens = Split(g_Defaults.GetGeneralDefaults(), vbTab)

        ' Setting Text on a data-bound combo sets only its displayed text. A value that isn't in
        ' the bound list still shows as typed.
        cboType.Text = l_Tokens(0)
        cboSide.Text = l_Tokens(1)
        chkZHome.Checked = ConvertToBoolean(l_Tokens(2))
        chkShowIns.Checked = ConvertToBoolean(l_Tokens(3))
        chkStoreAscii.Checked = ConvertToBoolean(l_Tokens(4))
        chkStorePassed.Checked = ConvertToBoolean(l_Tokens(5))
        cboSlot.Text = l_Tokens(6)
        cboPriority.Text = l_Tokens(7)
        chkStopOnFailed.Checked = ConvertToBoolean(l_Tokens(8))
        cboLevel.Text = l_Tokens(9)
        ' The same general-defaults token as in Load chooses the control that receives the
        ' instruction RTF, so the hidden editor is left untouched.
        If l_GeneralTokens.Length >= 24 AndAlso l_GeneralTokens(23) = "True" Then
            recInstructions.Document.RtfText = l_Tokens(10)
        Else
            rtbInstructions.Rtf = l_Tokens(10)
        End If
        chkTracker.Checked = ConvertToBoolean(l_Tokens(12))
        chkExternal1.Checked = ConvertToBoolean(l_Tokens(13))
        chkExternal2.Checked = ConvertToBoolean(l_Tokens(14))
        chkExternal3.Checked = ConvertToBoolean(l_Tokens(15))
        chkExternal4.Checked = ConvertToBoolean(l_Tokens(16))
        chkTHP.Checked = ConvertToBoolean(l_Tokens(17))

        ' Alignment, Z-height, board-extent, pixel and offset fields always start at "0" and are
        ' not taken from the saved defaults.
        txtAT1X.Text = "0"
        txtAT1Y.Text = "0"
        txtAT2X.Text = "0"
        txtAT2Y.Text = "0"
        txtAB1X.Text = "0"
        txtAB1Y.Text = "0"
        txtAB2X.Text = "0"
        txtAB2Y.Text = "0"

        txtUpTZ.Text = "0"
        txtDownTZ.Text = "0"
        txtUpBZ.Text = "0"
        txtDownBZ.Text = "0"

        txtTopRightX.Text = "0"
        txtTopBackY.Text = "0"
        txtTopPixelX.Text = "0"
        txtTopPixelY.Text = "0"
        txtTopOffsetX.Text = "0"
        txtTopOffsetY.Text = "0"

        txtBottomRightX.Text = "0"
        txtBottomBackY.Text = "0"
        txtBottomBackY.Text = "0"
        txtBottomPixelX.Text = "0"
        txtBottomPixelY.Text = "0"
        txtBottomOffsetX.Text = "0"
        txtBottomOffsetY.Text = "0"

        txtTopLeftX.Text = "0"
        txtTopFrontY.Text = "0"
        txtBottomLeftX.Text = "0"
        txtBottomFrontY.Text = "0"

        txtAlignTopZ1X.Text = "0"
        txtAlignTopZ1Y.Text = "0"
        txtAlignTopZ2X.Text = "0"
        txtAlignTopZ2Y.Text = "0"

        txtAlignBottomZ1X.Text = "0"
        txtAlignBottomZ1Y.Text = "0"
        txtAlignBottomZ2X.Text = "0"
        txtAlignBottomZ2Y.Text = "0"

        'External settings
        cboE1Setting0.Text = l_Tokens(18)
        cboE1Setting1.Text = l_Tokens(19)
        cboE1Setting2.Text = l_Tokens(20)
        cboE1Setting3.Text = l_Tokens(21)
        cboE1Setting4.Text = l_Tokens(22)
        cboE1Setting5.Text = l_Tokens(23)

        txtE1Text0.Text = l_Tokens(24)
        txtE1Text1.Text = l_Tokens(25)
        txtE1Text2.Text = l_Tokens(26)
        txtE1Text3.Text = l_Tokens(27)
        txtE1Text4.Text = l_Tokens(28)
        txtE1Text5.Text = l_Tokens(29)

        chkE1Boolean0.Checked = ConvertToBoolean(l_Tokens(30))
        chkE1Boolean1.Checked = ConvertToBoolean(l_Tokens(31))
        chkE1Boolean2.Checked = ConvertToBoolean(l_Tokens(32))
        chkE1Boolean3.Checked = ConvertToBoolean(l_Tokens(33))
        chkE1Boolean4.Checked = ConvertToBoolean(l_Tokens(34))
        chkE1Boolean5.Checked = ConvertToBoolean(l_Tokens(35))

        cboE2Setting0.Text = l_Tokens(36)
        cboE2Setting1.Text = l_Tokens(37)
        cboE2Setting2.Text = l_Tokens(38)
        cboE2Setting3.Text = l_Tokens(39)
        cboE2Setting4.Text = l_Tokens(40)
        cboE2Setting5.Text = l_Tokens(41)

        txtE2Text0.Text = l_Tokens(42)
        txtE2Text1.Text = l_Tokens(43)
        txtE2Text2.Text = l_Tokens(44)
        txtE2Text3.Text = l_Tokens(45)
        txtE2Text4.Text = l_Tokens(46)
        txtE2Text5.Text = l_Tokens(47)

        chkE2Boolean0.Checked = ConvertToBoolean(l_Tokens(48))
        chkE2Boolean1.Checked = ConvertToBoolean(l_Tokens(49))
        chkE2Boolean2.Checked = ConvertToBoolean(l_Tokens(50))
        chkE2Boolean3.Checked = ConvertToBoolean(l_Tokens(51))
        chkE2Boolean4.Checked = ConvertToBoolean(l_Tokens(52))
        chkE2Boolean5.Checked = ConvertToBoolean(l_Tokens(53))

        cboE3Setting0.Text = l_Tokens(54)
        cboE3Setting1.Text = l_Tokens(55)
        cboE3Setting2.Text = l_Tokens(56)
        cboE3Setting3.Text = l_Tokens(57)
        cboE3Setting4.Text = l_Tokens(58)
        cboE3Setting5.Text = l_Tokens(59)

        txtE3Text0.Text = l_Tokens(60)
        txtE3Text1.Text = l_Tokens(61)
        txtE3Text2.Text = l_Tokens(62)
        txtE3Text3.Text = l_Tokens(63)
        txtE3Text4.Text = l_Tokens(64)
        txtE3Text5.Text = l_Tokens(65)

        chkE3Boolean0.Checked = ConvertToBoolean(l_Tokens(66))
        chkE3Boolean1.Checked = ConvertToBoolean(l_Tokens(67))
        chkE3Boolean2.Checked = ConvertToBoolean(l_Tokens(68))
        chkE3Boolean3.Checked = ConvertToBoolean(l_Tokens(69))
        chkE3Boolean4.Checked = ConvertToBoolean(l_Tokens(70))
        chkE3Boolean5.Checked = ConvertToBoolean(l_Tokens(71))

        cboE4Setting0.Text = l_Tokens(72)
        cboE4Setting1.Text = l_Tokens(73)
        cboE4Setting2.Text = l_Tokens(74)
        cboE4Setting3.Text = l_Tokens(75)
        cboE4Setting4.Text = l_Tokens(76)
        cboE4Setting5.Text = l_Tokens(77)

        txtE4Text0.Text = l_Tokens(78)
        txtE4Text1.Text = l_Tokens(79)
        txtE4Text2.Text = l_Tokens(80)
        txtE4Text3.Text = l_Tokens(81)
        txtE4Text4.Text = l_Tokens(82)
        txtE4Text5.Text = l_Tokens(83)

        chkE4Boolean0.Checked = ConvertToBoolean(l_Tokens(84))
        chkE4Boolean1.Checked = ConvertToBoolean(l_Tokens(85))
        chkE4Boolean2.Checked = ConvertToBoolean(l_Tokens(86))
        chkE4Boolean3.Checked = ConvertToBoolean(l_Tokens(87))
        chkE4Boolean4.Checked = ConvertToBoolean(l_Tokens(88))
        chkE4Boolean5.Checked = ConvertToBoolean(l_Tokens(89))

        ' Eight stimulus names use tokens 90–97 and their paths use 98–105, so stimulus k's path
        ' lies 8 positions after its name.
        txtStimulusName1.Text = l_Tokens(90)
        txtStimulusName2.Text = l_Tokens(91)
        txtStimulusName3.Text = l_Tokens(92)
        txtStimulusName4.Text = l_Tokens(93)
        txtStimulusName5.Text = l_Tokens(94)
        txtStimulusName6.Text = l_Tokens(95)
        txtStimulusName7.Text = l_Tokens(96)
        txtStimulusName8.Text = l_Tokens(97)

        txtStimulusPath1.Text = l_Tokens(98)
        txtStimulusPath2.Text = l_Tokens(99)
        txtStimulusPath3.Text = l_Tokens(100)
        txtStimulusPath4.Text = l_Tokens(101)
        txtStimulusPath5.Text = l_Tokens(102)
        txtStimulusPath6.Text = l_Tokens(103)
        txtStimulusPath7.Text = l_Tokens(104)
        txtStimulusPath8.Text = l_Tokens(105)

        ' The eight stimulus instruction RTFs use tokens 106–113 and follow the same editor choice
        ' as the main instructions.
        If l_GeneralTokens.Length >= 24 AndAlso l_GeneralTokens(23) = "True" Then
            recStimulusInstructions1.Document.RtfText = l_Tokens(106)
            recStimulusInstructions2.Document.RtfText = l_Tokens(107)
            recStimulusInstructions3.Document.RtfText = l_Tokens(108)
            recStimulusInstructions4.Document.RtfText = l_Tokens(109)
            recStimulusInstructions5.Document.RtfText = l_Tokens(110)
            recStimulusInstructions6.Document.RtfText = l_Tokens(111)
            recStimulusInstructions7.Document.RtfText = l_Tokens(112)
            recStimulusInstructions8.Document.RtfText = l_Tokens(113)
        Else
            rtbStimulusInstructions1.Rtf = l_Tokens(106)
            rtbStimulusInstructions2.Rtf = l_Tokens(107)
            rtbStimulusInstructions3.Rtf = l_Tokens(108)
            rtbStimulusInstructions4.Rtf = l_Tokens(109)
            rtbStimulusInstructions5.Rtf = l_Tokens(110)
            rtbStimulusInstructions6.Rtf = l_Tokens(111)
            rtbStimulusInstructions7.Rtf = l_Tokens(112)
            rtbStimulusInstructions8.Rtf = l_Tokens(113)
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Purpose: Add a new sequence and set it up for entering data
    '-----------------------------------------------------------------------
    Private Sub btnNew_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs)
        ' The data entered is saved, and then the dialog is reset so the user can enter another
        ' sequence without closing it.
        Dim l_nRows As Long
        Try
            ' An invalid order number stops the click before anything is saved.
            If IsOrderNumber() = False Then Exit Sub
            Cursor = Cursors.WaitCursor

            ' As in btnOK_Click, only a positive result from AddSequence counts as success. A result
            ' of zero or less raises no event and keeps the user's input in the dialog.
            Dim l_res As Long = AddSequence()
            If l_res <= 0 Then Exit Sub

            ' The event fires only if the dialog was in add or insert mode. m_forEdit is read
            ' before it is cleared just below, so after an edit the dialog switches to add mode
            ' without raising the event.
            If m_forEdit = False Then
                RaiseEvent SequenceDataChanged(l_res)
            End If

            m_forEdit = False
            Me.Text = "Add New Sequence"

            g_Sequence.GetRowCount(l_nRows)
            ' The next order number is the largest existing OrderNumber plus one, the rule used in
            ' Load, so gaps in the numbering don't produce a duplicate. The row count stays when
            ' the maximum can't be read.
            Dim l_Max As Double
            If g_Sequence.GetScalar("SELECT MAX(OrderNumber) FROM Sequences", l_Max) Then l_nRows = Math.Max(CLng(l_Max), 0)
            txtOrderNumber.Text = ConvertToString(l_nRows + 1)

            'reset ID and defaults
            txtSeqId.Text = ""
            ' The sequence ID is cleared first, so the next save doesn't target the sequence that
            ' was just saved. The defaults are then reapplied before the name, instructions and
            ' file fields are blanked.
            SetSequenceDefaults()

            txtName.Text = ""
            rtbInstructions.Text = ""
            txtFile.Text = ""
            txtName.Focus()

        Catch ex As Exception
            DisplayException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    '-----------------------------------------------------------------------
    ' Purpose: When a new component is added, the Parts Count Buttons should populate from the
    ' last program.
    '------------------------------------------------------------------------------------------
    'PartsCount isn't used in PW and Trace, so we do not need btnRepeat and btnBuild button
    '------------------------------------------------------------------------------------------
    Private Sub btnRepeat_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs)
        ' All the work is delegated to g_Dorrovel, and the dialog's fields are neither read nor
        ' written.
        g_Dorrovel.RepeatData()
    End Sub
    Private Sub btnBuild_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs)
        ' This only calls g_Dorrovel.BuildData, and the form's state is unchanged.
        g_Dorrovel.BuildData()
    End Sub
    '******************************************************************************
    '   1. save to database
    '   2. raise event 
    '******************************************************************************
    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
            Handles btnOK.Click
        Dim l_res As Long

        ' The checks run in order, and each one exits before the wait cursor is set or anything is
        ' written. Finally still restores the default cursor.
        Try
            If IsOrderNumber() = False Then Exit Sub


            ' A name containing a single quote, a backquote or a double quote (Chr(34)) is refused
            ' with a message, and the dialog stays open for correction.
            If txtName.Text.Contains("'") Then
                DisplayMessage("Invalid Sequence Name, Do not use '", vbOKOnly, "Sequence", True)
                Exit Sub
            End If

            If txtName.Text.Contains("`") Then
                DisplayMessage("Invalid Sequence Name, Do not use `", vbOKOnly, "Sequence", True)
                Exit Sub
            End If

            If txtName.Text.Contains(Chr(34)) Then
                DisplayMessage("Invalid Sequence Name, Do not use " & Chr(34), vbOKOnly, "Sequence", True)
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor

            ' Only a positive result from AddSequence counts as success. That result is passed on
            ' with SequenceDataChanged and the dialog closes. A result of zero or less leaves the
            ' dialog open and raises no event.
            l_res = AddSequence()
            If l_res > 0 Then
                RaiseEvent SequenceDataChanged(l_res)
            Else
                Exit Sub
            End If
            ' Close runs before the half-second sleep, so the sleep blocks the calling thread
            ' after the form has begun closing.
            Me.Close()
            Threading.Thread.Sleep(500)

        Catch ex As Exception
            DisplayException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    '******************************************************************************
    ' check order number
    '******************************************************************************
    Private Function IsOrderNumber() As Boolean

        ' Three inputs are rejected: empty text, text longer than 10 characters (so "12345678901"
        ' fails) and text that IsNumeric refuses. Any value IsNumeric accepts, such as "1.5" or
        ' "-3", passes this check. All three tests use Or, so each one is evaluated every time.
        If (txtOrderNumber.Text = "") Or _
           (txtOrderNumber.Text.Length > 10) Or _
           (Not IsNumeric(txtOrderNumber.Text)) Then

            ' The order number box gets focus back after the message, so the user can correct it
            ' straight away.
            DisplayMessage("Invalid order number.", vbOKOnly, Nothing, True)
            txtOrderNumber.Focus()
            Return False
        End If

        Return True
    End Function

End Class
