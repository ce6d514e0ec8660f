Imports TrackerClass

''' <summary>Form used to short check the Kelvin component</summary>
''' <summary>
''' Dialog that scans a component's pins through g_Tracker, reusing one pin table for both the scan
''' and the stored-shorts list; whatever it finds is kept in m_ShortedPins for Store and in m_Shorts
''' for Close.
''' </summary>
Public Class FormShortCheck
    'Win32 Messaging
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Left-button-down message that Load posts to btnRescan so that the scan starts through the
    ''' button's MouseDown handler.
    ''' </summary>
    Const WM_LBUTTONDOWN As Integer = &H201

    ''' <summary>
    ''' Component key placed directly into the Pins query text, so only that component's pins are
    ''' loaded.
    ''' </summary>
    Private m_CompNetId As Long
    ''' <summary>
    ''' Scan mode passed in by the caller; DoShortCheck only handles "All" and "Adjacent", and any
    ''' other value runs no tests.
    ''' </summary>
    Private m_ShortCheck As String
    ''' <summary>
    ''' Pins ordered by PinNumber; a row's index is also its slot in m_ShortedPins and, plus one,
    ''' the position shown in the pin text boxes.
    ''' </summary>
    Private m_dtPins As DataTable
    ''' <summary>
    ''' Shorts found by the last scan in slash-separated form, copied to g_Shorts only when Close is
    ''' clicked.
    ''' </summary>
    Private m_Shorts As String
    ''' <summary>
    ''' Set by Stop and cleared when a scan starts; while True, EnableButtons keeps Close and Store
    ''' disabled, so an unfinished scan can't be stored or handed back.
    ''' </summary>
    Private m_Stop As Boolean
    ''' <summary>
    ''' One entry per pin row with the pins shorted to it, joined by ", " as LoadStoredShorts splits
    ''' them; Store writes these to ShortsLong.
    ''' </summary>
    Private m_ShortedPins() As String

    ''' <summary>
    ''' Leaves m_CompNetId at 0 and m_ShortCheck at Nothing, so Load queries CompNetId = 0 and a
    ''' scan tests no pins.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The mode string is both stored and added to the caption, for example "Short Check -
    ''' Adjacent".
    ''' </summary>
    Public Sub New(ByVal lCompNetId As Long, ByVal strShortCheck As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_CompNetId = lCompNetId
        Me.m_ShortCheck = strShortCheck
        Me.Text = Me.Text & " - " & strShortCheck
    End Sub

    ''' <summary>
    ''' Releases the pin table when the dialog closes and sets it to Nothing, so no later code works
    ''' on disposed data.
    ''' </summary>
    Private Sub FormShortCheck_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not (m_dtPins Is Nothing) Then
            m_dtPins.Clear()
            m_dtPins.Dispose()
            m_dtPins = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Builds the pin table, fills the stored list, then queues the first scan rather than running
    ''' it here.
    ''' </summary>
    Private Sub FormShortCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            '---------------------------------------------
            'Initialize Data Layer
            '--------------------------------------------
            m_dtPins = New DataTable()
            LoadStoredShorts()

            'Start the short check
            m_Stop = False
            ' Posting instead of calling means the scan runs only after Load returns and the
            ' dialog is on screen; a failure in LoadStoredShorts skips this, so no scan starts.
            PostMessage(btnRescan.Handle, WM_LBUTTONDOWN, 0, 0)

        Catch eX As Exception
            DisplayException(eX)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the component's pins into m_dtPins and shows each pin's stored shorts as
    ''' "pin-short-short"; for example PinNumber 3 with ShortsLong "5, 7" is listed as "3-5-7".
    ''' </summary>
    Private Sub LoadStoredShorts()
        lstStoredShorts.Items.Clear()

        '-------------------------------------------------
        'Load the pins for the specified component
        'and add to the stored list of shorts
        '-------------------------------------------------
        Dim strSQL As String = "SELECT RelayNumber, Name, Channel, ShortsLong, PinNumber, PinId, CompNetId" & _
                                " FROM Pins" & _
                                " WHERE CompNetId = " & m_CompNetId & _
                                " ORDER BY PinNumber"

        'Get all the pins of the component
        m_dtPins.Clear()
        ' m_dtPins is cleared first, so a reload after Store replaces the rows instead of adding
        ' to them.
        g_Pin.ExecuteQuery(strSQL, m_dtPins)


        'Check for a valid Kelvin component
        If m_dtPins.Rows.Count <= 0 Then
            ' Setting DialogResult closes a modal dialog once control returns to the message loop,
            ' but this method keeps running; with no rows the loop below adds nothing.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        Dim iIndex As Integer
        Dim row As DataRow
        Dim strShorts As String

        Dim strTemp() As String = Nothing
        ' Pins whose ShortsLong is empty get no entry, because strShorts stays Nothing.
        For Each row In m_dtPins.Rows

            'Set defaults
            strShorts = Nothing
            ' Splits on comma plus space, the same separator DoShortCheck uses when it builds the
            ' stored text.
            strTemp = Split(ConvertToString(row("ShortsLong")), ", ")

            'Get the list of shorts
            For iIndex = 0 To strTemp.Length - 1
                ' Empty pieces are skipped so they add no extra dashes.
                If strTemp(iIndex) <> "" Then
                    If iIndex = strTemp.Length - 1 Then
                        strShorts += strTemp(iIndex)
                    Else : strShorts += strTemp(iIndex) & "-"
                    End If
                End If
            Next

            'Update the short list
            If strShorts IsNot Nothing Then
                ' Prefixing the pin's own number gives the same "common-test-test" form that
                ' DoShortCheck builds, so ShowDifference can compare the two strings directly.
                strShorts = ConvertToString(row("PinNumber")) & "-" & strShorts
                lstStoredShorts.Items.Add(strShorts)
            End If


        Next row

    End Sub
    ''' <summary>
    ''' True means idle: Exit and Rescan are on and Stop is off; False means scanning: only Stop is
    ''' on. Close and Store also need m_Stop to be False.
    ''' </summary>
    Private Sub EnableButtons(ByVal flag As Boolean)

        btnClose.Enabled = flag And Not (m_Stop)
        btnExit.Enabled = flag
        btnStore.Enabled = flag And Not (m_Stop)
        btnStop.Enabled = Not (flag)
        btnRescan.Enabled = flag

    End Sub

    ''' <summary>
    ''' Runs on MouseDown, which also receives the message Load posts; the whole scan runs inside
    ''' this handler.
    ''' </summary>
    Private Sub btnRescan_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRescan.MouseDown
        '------------------------------------------------------
        'Re-scan all the Kelvin pins
        '-----------------------------------------------------
        lstShorts.Items.Clear()
        ' Focus moves to Stop before the buttons are disabled, so it is on a control that stays
        ' usable during the scan.
        btnStop.Focus()
        Try
            m_Stop = False
            EnableButtons(False)

            'Do ShortCheck
            DoShortCheck()

            'Enable buttons
            EnableButtons(True)

        Catch eX As Exception
            DisplayException(eX)
        End Try
    End Sub

    ''' <summary>
    ''' While a scan runs, this takes effect the next time the scan loop checks m_Stop. Close and
    ''' Store stay disabled afterwards until a Rescan that is not stopped finishes.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        '------------------------------------------
        'Stop the short check
        '-----------------------------------------
        m_Stop = True
        EnableButtons(True)
    End Sub

    ''' <summary>
    ''' Passes the slash-separated list from the last finished scan to the caller through g_Shorts
    ''' and ends the dialog with OK.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '--------------------------------------------------------
        'Store the string of shorts to be evaluated in Operations
        '---------------------------------------------------------
        g_Shorts = m_Shorts

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Writes every row's m_ShortedPins entry into ShortsLong, then saves once with UpdateDataSet.
    ''' Rows with no shorts found get Nothing written, which replaces whatever was stored before.
    ''' </summary>
    Private Sub btnStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStore.Click
        '------------------------------------
        'Store the shorts to the database
        '------------------------------------
        Dim drRow As DataRow = Nothing
        Dim iIndex As Integer
        For iIndex = 0 To m_dtPins.Rows.Count - 1
            drRow = Nothing
            'Change kelvin flag
            g_Pin.GetDataRow(m_dtPins.Rows(iIndex)("PinId").ToString, drRow)

            ' Uses the same index as m_dtPins, which holds because DoShortCheck sized
            ' m_ShortedPins from this table's row count.
            drRow("ShortsLong") = m_ShortedPins(iIndex)
            g_Pin.UpdateDataRow(m_dtPins.Rows(iIndex)("PinId").ToString, drRow.ItemArray)
        Next
        ' The edited rows are saved in one call after the loop.
        g_Pin.UpdateDataSet()


        'Reload the pins to the board
        g_Dorrovel.LoadPin()
        ' Disabled after saving so the same scan result is not written twice; Store comes back on
        ' only after another full scan.
        btnStore.Enabled = False

        'Reload the list of shorted pins
        LoadStoredShorts()
    End Sub

    ''' <summary>
    ''' Every g_Tracker setter here treats a True result as failure and reports it in a message
    ''' instead of throwing, so the scan goes on after a failed setting.
    ''' </summary>
    Public Sub SetVRF(ByVal v As String, ByVal r As String, ByVal f As String)
        If (g_Tracker.SetVRF(v, r, f)) Then
            DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", vbCritical, "Set VRF", True)
        End If
    End Sub
    ''' <summary>
    ''' Only the delay and sample count vary; the other four arguments are always passed as 0, 1, 0,
    ''' 0.
    ''' </summary>
    Public Sub SetSignatureSettings(ByVal iDelay As Short, ByVal iMaxSamples As Short)
        If (g_Tracker.SetSignatureSettings(0, 1, 0, 0, iDelay, iMaxSamples)) Then
            DisplayMessage("Cannot set signature settings on Tracker.", vbCritical, "Set Signature Settings", True)
        End If
    End Sub
    ''' <summary>
    ''' Maps the mode and polarity strings to a tracker pulse type; DoShortCheck always passes
    ''' "Off".
    ''' </summary>
    Private Sub SetPulseGenerator(ByVal iDutyCycle As Short, ByVal dPulseLevel As Double, ByVal strPulse As String, ByVal strPulseType As String)
        Dim emTrackerPulseType As DorrovelTracker.PulseType


        ' A mode or polarity not listed here, such as "DC" with "+-", leaves the pulse type at its
        ' default value of zero.
        Select Case strPulse
            Case "Off"
                emTrackerPulseType = DorrovelTracker.PulseType.AllOff

            Case "Pulse"

                'Set the output level
                Select Case strPulseType
                    Case "+"
                        emTrackerPulseType = DorrovelTracker.PulseType.PosClampRet

                    Case "-"
                        emTrackerPulseType = DorrovelTracker.PulseType.NegClampRet

                    Case "+-"
                        emTrackerPulseType = DorrovelTracker.PulseType.BiClampRet

                End Select

            Case "DC"

                'Set the output
                Select Case strPulseType
                    Case "+"
                        emTrackerPulseType = DorrovelTracker.PulseType.PosClampNoRet

                    Case "-"
                        emTrackerPulseType = DorrovelTracker.PulseType.NegClampNoRet


                End Select
        End Select

        If (g_Tracker.SetPulseGenerator(iDutyCycle, dPulseLevel, emTrackerPulseType)) Then
            DisplayMessage("Cannot set Pulse Generator on Tracker.", vbCritical, "Set Pulse Generator", True)
        End If

    End Sub
    ''' <summary>
    ''' Only the first common relay is used by this dialog; TestShort passes 0 as the second.
    ''' </summary>
    Private Sub SetCommonRelays(ByVal iCommonPin1 As Short, ByVal iCommonPin2 As Short)
        If (g_Tracker.SetCommonRelays(iCommonPin1, iCommonPin2)) Then
            DisplayMessage("Cannot set common relays on Tracker.", vbCritical, "Set Common Relays", True)
        End If
    End Sub
    Private Sub SetTestRelay(ByVal iTestPin As Short)
        If (g_Tracker.SetTestRelay(iTestPin)) Then
            DisplayMessage("Cannot set test relay on Tracker.", vbCritical, "Set Test Relay", True)
        End If
    End Sub
    ''' <summary>
    ''' Any channel string other than "A" or "B", including an empty one, selects channel A.
    ''' </summary>
    Public Sub SetOutput(ByVal strChannel As String)
        Dim emTrackerChannelType As DorrovelTracker.ChannelType

        'Set the channel
        Select Case strChannel
            Case "A"
                emTrackerChannelType = DorrovelTracker.ChannelType.ChanA
            Case "B"
                emTrackerChannelType = DorrovelTracker.ChannelType.ChanB
            Case Else : emTrackerChannelType = DorrovelTracker.ChannelType.ChanA
        End Select

        If (g_Tracker.SetOutput(emTrackerChannelType, 1, False, False, False, False, True, True)) Then
            DisplayMessage("Cannot set output on Tracker.", vbCritical, "Set Output", True)
        End If
    End Sub

    ''' <summary>
    ''' Fills the caller's buffer in place; TestShort reads the trace back from the same array.
    ''' </summary>
    Public Sub QuerySignature(ByVal b() As Byte, ByVal bFilter As Boolean)

        If (g_Tracker.QuerySignature(b, True, True, True, bFilter, True)) Then
            DisplayMessage("Cannot get signature data from Tracker.", vbCritical, "Get Signature Data", True)
        End If
    End Sub

    ''' <summary>
    ''' Sets the relays and channel, reads one signature, and treats the pair as shorted when the
    ''' trace's largest distance from 128 lies within the general defaults' fields 4 and 5, widened
    ''' by 5 on each side.
    ''' </summary>
    Private Function TestShort(ByVal iCommonPin As Short, ByVal iTestPin As Short, ByVal strChannel As String) As Boolean
        '----------------------------------------------------------------------------------------------------------------------------
        'Comments   : Checks to see if Common pin and Test pin are shorted
        'Parameters : iCommonPin - Common relay number
        '             iTestPin - Test relay number
        '             strChannel - Channel to check on
        'Returns    : True/False if pins are shorted
        'Notes      : 1. Compares the max/min to the general defaults
        '----------------------------------------------------------------------------------------------------------------------------
        Dim bData() As Byte
        ' Short is wide enough for the 0-to-99 loop below.
        Dim iIndex As Short
        Dim iMaxVal As Short = 0
        ' Min starts at the byte maximum and max at zero, so the first sample sets both.
        Dim iMinVal As Short = 255

        Dim strDefaults() As String

        'Set the common relay first
        SetCommonRelays(iCommonPin, 0)

        'Set the test relay
        SetTestRelay(iTestPin)

        'Set the channel
        SetOutput(strChannel)

        'Get the trace
        ReDim bData(200)
        ' The buffer holds 201 bytes because ReDim uses an upper bound of 200, but only the first
        ' 100 are examined below.
        QuerySignature(bData, False)

        For iIndex = 0 To 99
            'Get the max/min values
            iMaxVal = CShort(Math.Max(bData(iIndex), iMaxVal))
            ' Byte values are widened to Short so the subtractions below can go negative without
            ' overflow.
            iMinVal = CShort(Math.Min(bData(iIndex), iMinVal))
        Next

        'Get the general defaults
        strDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

        'Determine if pins are shorted
        TestShort = (((Math.Abs(Math.Max(iMaxVal - 128, 128 - iMinVal)) <= ConvertToInteger(strDefaults(5)) + 5) And (Math.Abs(Math.Max(iMaxVal - 128, 128 - iMinVal)) >= ConvertToInteger(strDefaults(4)) - 5)))

    End Function

    ''' <summary>
    ''' Adds the scanned short string to the Shorts list unless the difference box is checked and an
    ''' exactly equal string is already in the stored list; with the box unchecked or no stored
    ''' shorts, every short is listed.
    ''' </summary>
    Private Sub ShowDifference(ByVal strShorts As String)
        '------------------------------------------------------------------------------------------------
        'Comments   : Compares the stored shorts to the scanned shorts.  If the configuration for
        '             Show Difference is checked, only those new shorts are shown so the user
        '             doesn’t have to scan through the list of shorts.
        'Parameters : strShorts-Current shorts detected
        '------------------------------------------------------------------------------------------------
        Dim bFound As Boolean
        ' Index into the stored list; the comparison is case-sensitive and needs the whole string
        ' to match, so "3-5-7" does not match "3-5".
        Dim iIndex As Integer


        'Exit if nothing was found
        If (strShorts Is Nothing) Then Exit Sub

        'Set defaults
        bFound = False

        'Compare to the list of stored items
        If ((chkShowDifference.Checked) AndAlso (lstStoredShorts.Items.Count > 0)) Then

            For iIndex = 0 To lstStoredShorts.Items.Count - 1

                'See if shorts match
                If (String.Compare(strShorts, DirectCast(lstStoredShorts.Items(iIndex), String)) = 0) Then
                    'Short was found in the stored list
                    bFound = True
                    ' One match is enough to hide the short.
                    Exit For
                End If
            Next
        End If

        'Add the found shorts
        If Not (bFound) Then
            'Add the shorts in the number order and display it
            lstShorts.Items.Add((strShorts))
            ' Selecting the new last item scrolls the list to it during a long scan.
            lstShorts.SelectedIndex = lstShorts.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Configures the tracker, then tests pin pairs by mode, filling m_ShortedPins and m_Shorts and
    ''' sending each common pin's short string to ShowDifference.
    ''' </summary>
    Private Sub DoShortCheck()
        '-----------------------------------------------------------------------------------------------------
        'Comments   : Runs the algorithm for checking the shorts.  The shorts are compared to what is 
        '             stored in the database
        '------------------------------------------------------------------------------------------------
        Dim iCommonPin As Integer
        Dim iTestPin As Integer
        Dim bIsShorted As Boolean
        Dim strShort As String

        Dim strShortedPins As String


        'Set voltage, resistance, frequency, pulse, signature for Tracker
        ReDim m_ShortedPins(m_dtPins.Rows.Count)
        ' The same fixed tracker settings are sent before every scan.
        SetVRF("2", "50", "200")
        SetSignatureSettings(0, 1)
        SetPulseGenerator(0, 0, "Off", "")

        'Start the check
        strShort = Nothing
        ' Cleared so m_Shorts describes only this scan.
        m_Shorts = Nothing

        Select Case m_ShortCheck
            ' Tests every pair once, each pin against all later pins. With pins 1, 2 and 3 and
            ' shorts 1-2, 1-3 and 2-3: pin 1 builds "1-2-3" and stores "2, 3", and m_Shorts
            ' becomes "1/2/3,2/3".
            Case "All"

                ' Ends at the next-to-last row because the last pin has no later partner; its slot
                ' in m_ShortedPins stays Nothing.
                For iCommonPin = 0 To m_dtPins.Rows.Count - 2
                    'Call DoEvents to scroll dialog
                    g_Dorrovel.DoEvents(False)
                    'Check for an abort
                    If (m_Stop) Then
                        ' m_Stop is checked right after each g_Dorrovel.DoEvents call, so a Stop
                        ' click handled there ends the loop before the next pair.
                        Exit For
                    End If


                    'Set defaults
                    strShort = Nothing

                    'Set the current common pin
                    txtCommonPin.Text = ConvertToString(iCommonPin + 1)

                    'Set the Kelvin pin to the next available and test if they are shorted
                    strShortedPins = Nothing
                    ' Only later pins are tested, so each pair is tested once.
                    For iTestPin = iCommonPin + 1 To m_dtPins.Rows.Count - 1


                        'Call DoEvents to scroll dialog
                        g_Dorrovel.DoEvents(False)
                        'Check for an abort
                        If (m_Stop) Then
                            ' Leaves only the inner loop; the outer loop then saves this pin's
                            ' partial results and stops at its own check.
                            Exit For
                        End If

                        'Set the current pin
                        txtTestPin.Text = ConvertToString(iTestPin + 1)

                        'Check if pins are shorted
                        bIsShorted =
                        TestShort(ConvertToShort(m_dtPins.Rows(iCommonPin)("RelayNumber")),
                                    ConvertToShort(m_dtPins.Rows(iTestPin)("RelayNumber")),
                                    ConvertToString(m_dtPins.Rows(iTestPin)("Channel")))

                        If (bIsShorted) Then
                            'Set the Short value
                            If (strShort Is Nothing) Then
                                ' Uses PinNumber values, not table positions, so the text matches
                                ' the format LoadStoredShorts builds.
                                strShort = Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber"))) &
                                "-" & Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            Else
                                strShort += "-" & Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            End If

                            'Add to global shorts
                            If m_Shorts Is Nothing Then
                                m_Shorts = Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber"))) & "/" &
                                                Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            Else
                                ' A comma and the common pin are added for the common pin's first
                                ' short; otherwise only "/test" is appended to the group already
                                ' open.
                                If strShortedPins Is Nothing Then
                                    m_Shorts &= "," & Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber")))
                                End If
                                m_Shorts &= "/" &
                                            Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            End If

                            'Save appended list for the storage of the shorts
                            If strShortedPins Is Nothing Then
                                strShortedPins = Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            Else
                                strShortedPins &= ", " & Trim(ConvertToString(m_dtPins.Rows(iTestPin)("PinNumber")))
                            End If
                        End If
                    Next iTestPin

                    'Save the string to the database
                    m_ShortedPins(iCommonPin) = strShortedPins

                    'Check for if to display this short
                    ShowDifference(strShort)

                Next iCommonPin

            ' Tests each pin against the next one and the last pin against the first. With four
            ' rows, row index 3 is tested against index 0 and txtTestPin shows "1".
            Case "Adjacent"

                ' With a single row, that row is tested against itself through the wraparound
                ' branch.
                For iCommonPin = 0 To m_dtPins.Rows.Count - 1

                    'Call DoEvents to scroll dialog
                    g_Dorrovel.DoEvents(False)

                    'Check for an abort
                    If (m_Stop) Then
                        Exit For
                    End If

                    'Set the current common pin
                    txtCommonPin.Text = ConvertToString(iCommonPin + 1)

                    'Set the Kelvin pin to the next available and test if they are shorted
                    If (iCommonPin = m_dtPins.Rows.Count - 1) Then
                        ' Wraparound pair: the last row and row 0.
                        bIsShorted = TestShort(ConvertToShort(m_dtPins.Rows(iCommonPin)("RelayNumber")),
                                                ConvertToShort(m_dtPins.Rows(0)("RelayNumber")),
                                                ConvertToString(m_dtPins.Rows(0)("Channel")))
                        txtTestPin.Text = "1"
                    Else
                        bIsShorted = TestShort(ConvertToShort(m_dtPins.Rows(iCommonPin)("RelayNumber")),
                                                ConvertToShort(m_dtPins.Rows(iCommonPin + 1)("RelayNumber")),
                                                ConvertToString(m_dtPins.Rows(iCommonPin + 1)("Channel")))
                        txtTestPin.Text = ConvertToString(iCommonPin + 2)
                    End If

                    If (bIsShorted) Then
                        ' The test row index is read back from txtTestPin, which was just set to
                        ' the test pin's position, so subtracting 1 gives its row index.
                        strShort = Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber"))) & "-" & Trim(ConvertToString(m_dtPins.Rows(ConvertToInteger(txtTestPin.Text) - 1)("PinNumber")))
                        If (m_Shorts Is Nothing) Then
                            ' In this mode groups are joined with comma plus space, for example
                            ' "1/2, 2/3".
                            m_Shorts = Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber"))) & "/" & Trim(ConvertToString(m_dtPins.Rows(ConvertToInteger(txtTestPin.Text) - 1)("PinNumber")))
                        Else : m_Shorts &= ", " & Trim(ConvertToString(m_dtPins.Rows(iCommonPin)("PinNumber"))) & "/" & Trim(ConvertToString(m_dtPins.Rows(ConvertToInteger(txtTestPin.Text) - 1)("PinNumber")))
                        End If
                        'Save appended list for the storage of the shorts
                        m_ShortedPins(iCommonPin) = Trim(ConvertToString(m_dtPins.Rows(ConvertToInteger(txtTestPin.Text) - 1)("PinNumber")))
                    End If

                    'Check for if to display this short
                    ShowDifference(strShort)
                    ' Reset so a short from one pin is not passed to ShowDifference again for the
                    ' next pin.
                    strShort = Nothing
                Next iCommonPin
        End Select

        'Set as done
        txtTestPin.Text = "Done"
        ' Both boxes show "Done" whether the scan finished or was stopped.
        txtCommonPin.Text = "Done"

    End Sub

    ''' <summary>
    ''' Opens the help file in the application's startup folder at a fixed topic id; a failure is
    ''' shown through DisplayException instead of being raised.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            '----------------------------------
            'Help
            '----------------------------------
            Help.ShowHelp(Me, System.Windows.Forms.Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2477")
        Catch eX As Exception
            DisplayException(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Ends the dialog with Cancel and leaves g_Shorts unchanged, unlike Close.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '--------------------------------------------
        'Close the dialog and abort the scan
        '--------------------------------------------
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
