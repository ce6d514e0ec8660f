Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Resources


Imports DorrovelAppRTCASS
Imports DorrovelAlign
Imports DorrovelCamera
Imports TaltaRio
Imports DorrovelExternal
Imports StimulusControl

Imports DevExpress.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

#Region "Signature Functions"

    ''' <summary>
    ''' Repaints the signature views for the selected tab only. First, all four main signature
    ''' pictures get the same background from g_OptColor(4), so a colour change shows on whichever
    ''' one is viewed. Then the selected tab has its picture refreshed directly, or its panel's
    ''' children invalidated, or both.
    ''' </summary>
    Public Sub RedrawSignatures()
        Dim SigPanel As Panel
        Dim MyControl As Control
        Try
            SigPanel = Nothing
            picScanningSignature.BackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))
            picTrackerSignature.BackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))
            picScannerSignature.BackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))
            picPreviewSignature.BackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))
            ' The cases are not in index order: index 1 is the scanning panel and index 2 the TS
            ' panel. Only indices 0 and 2 rely on invalidation alone, without an immediate
            ' Refresh.
            Select Case TabControl.SelectedIndex
                Case 0
                    SigPanel = panelSig
                Case 2
                    SigPanel = panelSigTS
                Case 1
                    SigPanel = panelSigScanning
                    picScanningSignature.Refresh()
                Case 3
                    SigPanel = PanelSigTracker
                    picTrackerSignature.Refresh()
                Case 4
                    SigPanel = PanelSigScanner
                    picScannerSignature.Refresh()
                Case 5
                    SigPanel = panelSigPreview
                    ' The preview picture is enabled again each time its tab is redrawn, so
                    ' anything that disabled it is undone here.
                    picPreviewSignature.Enabled = True
                    picPreviewSignature.Refresh()
                ' External tabs are told apart by Name rather than by index. The sub then leaves
                ' early because these tabs have no panel to walk, so renaming a tab in the
                ' designer stops its picture from being refreshed.
                Case 6, 7, 8, 9
                    Select Case TabControl.SelectedTab.Name
                        Case "TabExternal1"
                            pbExternal1.Refresh()
                        Case "TabExternal2"
                            pbExternal2.Refresh()
                        Case "TabExternal3"
                            pbExternal3.Refresh()
                        Case "TabExternal4"
                            pbExternal4.Refresh()
                        Case Else
                            Exit Sub
                    End Select
                    Exit Sub
                ' Any other index, including -1 when no tab is selected, leaves without touching
                ' any panel.
                Case Else
                    Exit Sub

            End Select

            ' Invalidate only queues a repaint, so the Paint handlers of these boxes run later on
            ' the UI thread. A child that is not a PictureBox makes the implicit cast throw, and
            ' DisplayException shows the error instead.
            If SigPanel IsNot Nothing Then
                For Each MyControl In SigPanel.Controls
                    Dim MyPicture As PictureBox = MyControl
                    MyPicture.Invalidate()
                Next
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Estimates the time to scan the current sequence: either all of its components, or only those
    ''' whose CompNetId appears in saCompIds. Each matching component is costed by
    ''' EstimatedComponentScanTime, and a fixed 8000 ms is added to the sum; for example, components
    ''' of 3 s and 5 s give 16 s. On an exception the error is shown and the default zero TimeSpan
    ''' is returned.
    ''' </summary>
    Private Function EstimatedSequenceScanTime(Optional ByVal saCompIds() As String = Nothing) As TimeSpan

        Dim myDataTable As DataTable
        Dim sQuery As String
        Dim MyDataRow As DataRow
        Dim bInList As Boolean
        Dim TimeTemp As TimeSpan
        Dim TimeTotal As TimeSpan
        Dim i As Integer

        Try

            sQuery = "SELECT CompNetId, Name FROM Components " &
                "WHERE SeqId = " & g_Sequence.GetId() & " " &
                "ORDER BY OrderNumber"
            myDataTable = New DataTable
            g_Component.ExecuteQuery(sQuery, myDataTable)

            ' New TimeSpan is zero, so an empty sequence still yields just the 8000 ms overhead.
            TimeTotal = New TimeSpan

            If saCompIds Is Nothing Then
                '//Create Component List

                For Each MyDataRow In myDataTable.Rows
                    TimeTemp = TimeTotal

                    TimeTotal = TimeTemp.Add(EstimatedComponentScanTime(ConvertToString(MyDataRow.Item("CompNetId")),
                        ConvertToString(MyDataRow.Item("Name"))))
                Next

            Else

                ' Each row is checked against the whole id array with a linear search, so the cost
                ' grows with rows times ids. A repeated id in saCompIds does not count a component
                ' twice, because the test is made per row. Ids that are not in the sequence are
                ' ignored.
                For Each MyDataRow In myDataTable.Rows
                    bInList = False
                    For i = 0 To saCompIds.Length - 1
                        ' This is an exact string comparison against the converted CompNetId, so
                        ' the ids must be passed in the same text form.
                        If ConvertToString(MyDataRow.Item("CompNetId")) = saCompIds(i) Then
                            bInList = True
                            Exit For
                        End If
                    Next

                    If bInList = True Then
                        TimeTemp = TimeTotal
                        TimeTotal = TimeTemp.Add(EstimatedComponentScanTime(ConvertToString(MyDataRow.Item("CompNetId")),
                                                                            ConvertToString(MyDataRow.Item("Name"))))
                    End If
                Next
            End If

            myDataTable.Clear()
            myDataTable.Dispose()
            myDataTable = Nothing

            TimeTemp = TimeTotal
            ' The fixed 8000 ms is added once per sequence estimate, on top of the per-component
            ' times.
            TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(8000))

            Return TimeTotal
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function


    ''' <summary>
    ''' Estimates the time to continue a sequence scan from component CompNetId to the end, in
    ''' OrderNumber order. Components before the first match are skipped. Once a match is seen, that
    ''' row and every later row are added, since bInList is never reset. If the id is absent, only
    ''' the 8000 ms overhead is returned. For example, order A, B, C at 2, 3 and 4 s, continued from
    ''' B, gives 3 + 4 + 8 = 15 s.
    ''' </summary>
    Private Function EstimatedContinueSequenceScanTime(ByVal CompNetId As String) As TimeSpan
        Dim myDataTable As DataTable
        Dim sQuery As String
        Dim MyDataRow As DataRow
        Dim bInList As Boolean
        Dim TimeTemp As TimeSpan
        Dim TimeTotal As TimeSpan

        Try

            sQuery = "SELECT CompNetId, Name FROM Components " &
               "WHERE SeqId = " & g_Sequence.GetId() & " " &
               "ORDER BY OrderNumber"
            myDataTable = New DataTable
            g_Component.ExecuteQuery(sQuery, myDataTable)

            TimeTotal = New TimeSpan

            bInList = False

            For Each MyDataRow In myDataTable.Rows
                ' This test comes before the add, so the starting component itself is included in
                ' the total.
                If ConvertToString(MyDataRow.Item("CompNetId")) = CompNetId Then
                    bInList = True
                End If
                If bInList = True Then

                    TimeTemp = TimeTotal

                    TimeTotal = TimeTemp.Add(EstimatedComponentScanTime(ConvertToString(MyDataRow.Item("CompNetId")),
                                                                            ConvertToString(MyDataRow.Item("Name"))))
                End If

            Next

            myDataTable.Clear()
            myDataTable.Dispose()
            myDataTable = Nothing

            TimeTemp = TimeTotal
            TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(8000))

            Return TimeTotal
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Estimates one component's scan time from its pins and enabled ranges in the loaded sequence.
    ''' For each scan-enabled pin it adds a per-pin delay chosen by connection type, then a delay
    ''' for each enabled range. At the end it multiplies the whole sum by the number of stimuli to
    ''' run. It returns zero when no sequence row is current. On an exception the error is shown and
    ''' zero is returned.
    ''' </summary>
    Public Function EstimatedComponentScanTime(ByVal sCompNetId As String, ByVal sComponentName As String,
                                              Optional ByVal bUseConnectionType As Boolean = True) As TimeSpan
        Dim MyDataRowPin As DataRow
        Dim MyDataRowSeq As DataRow
        Dim MyDataRowComp As DataRow
        Dim MyDataRowPinOrder As DataRow
        Dim MyDataRowRange As DataRow
        Dim MyDataRowRangeOrder As DataRow
        Dim TimeTotal As TimeSpan
        Dim TimeTemp As TimeSpan
        Dim TimeTotalRange As TimeSpan
        Dim TimeTotalPin As TimeSpan
        Dim iStimulus As Integer
        Dim iInternalType As Integer
        Dim iStimIndex As Integer
        Dim iScanDelay As Integer
        Dim iRangeDelay As Integer

        Dim bUseExternal As Boolean
        Dim bStimEnabled As Boolean
        Dim sStimName As String
        Dim sStimText As String
        Dim baSignature() As Byte
        Dim myDataTable As DataTable
        Dim myDataTablePin As DataTable
        Dim myDataTableRange As DataTable

        Dim sQuery As String

        Dim bUseTracker As Boolean
        Dim bUseScanner As Boolean
        Dim bReadingFromDB As Boolean

        Dim SplitSettings() As String
        Dim sConnectionType As String
        Dim iExternalType As Integer

        Try

            '//Init Variables
            TimeTemp = TimeSpan.MinValue
            MyDataRowSeq = Nothing
            MyDataRowComp = Nothing
            MyDataRowRangeOrder = Nothing
            MyDataRowPinOrder = Nothing
            MyDataRowPin = Nothing
            iStimulus = 0
            sStimName = ""
            sStimText = ""
            baSignature = Nothing

            '//Get Delay through Analog Switches
            SplitSettings = Split(g_Defaults.GetGeneralDefaults, vbTab)

            '//Init Variables
            TimeTemp = TimeSpan.Zero

            '//Make sure theres a sequence loaded
            If g_Sequence.GetCurrentDataRow(MyDataRowSeq) Then
                '//Sequence not loaded 
                If MyDataRowSeq Is Nothing Then
                    Exit Function
                Else
                    '//Make sure theres a component loaded
                    If g_Component.GetDataRow(sCompNetId, MyDataRowComp) Then
                        If MyDataRowComp IsNot Nothing Then
                            ' With bUseConnectionType False, the scanner or tracker choice comes
                            ' straight from the component's ConnectionType column instead of from
                            ' GetConnectionTypePromptAlignment.
                            If bUseConnectionType Then
                                If GetConnectionTypePromptAlignment(MyDataRowComp, bUseScanner, bUseTracker, False) = True Then Exit Function
                            Else
                                sConnectionType = ConvertToString(MyDataRowComp.Item("ConnectionType"))

                                ' ConnectionType(0) clears both flags, (1) selects the scanner and
                                ' (2) the tracker. Any other value leaves both flags at their
                                ' False default, which falls through to the 5000 ms per-pin delay
                                ' below.
                                Select Case sConnectionType
                                    Case ConnectionType(0)
                                        bUseScanner = False
                                        bUseTracker = False
                                    Case ConnectionType(1)
                                        bUseScanner = True
                                        bUseTracker = False
                                    Case ConnectionType(2)
                                        bUseScanner = False
                                        bUseTracker = True
                                    Case Else
                                End Select

                            End If

                            ' The per-pin delay and a one-off setup time depend on the connection.
                            ' A two-head tracker adds 4000 ms once plus 1000 ms per pin; a
                            ' single-head tracker adds 2000 ms plus 500 ms per pin. A scanner
                            ' costs 100 ms per pin, and anything else 5000 ms per pin.
                            If bUseTracker Then
                                If g_Dorrovel.IsTwoHeadProber() Then
                                    TimeTemp = TimeTotal
                                    TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(4000))
                                    iScanDelay = 1000
                                Else
                                    TimeTemp = TimeTotal
                                    TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(2000))
                                    iScanDelay = 500
                                End If
                            ElseIf bUseScanner Or bUseExternal Then
                                iScanDelay = 100
                            Else
                                iScanDelay = 5000
                            End If

                            ' The multiplier iInternalType starts at zero as a local Integer. With
                            ' "All Stimulus" selected, it counts the items from index 1 onward
                            ' (item 0 is skipped) whose GetStimulusInfo call succeeds with a
                            ' non-empty name; any other selection counts as one. With three named
                            ' stimuli every time below is tripled, and with none the result
                            ' becomes zero.
                            If cboStimulus.Text = "All Stimulus" Then
                                For iStimulus = 1 To cboStimulus.Items.Count - 1
                                    iStimIndex = CType((CType(cboStimulus.Items(iStimulus), System.Data.DataRowView).Item(cboStimulus.ValueMember)), Integer)
                                    If g_Dorrovel.GetStimulusInfo(iStimIndex, iExternalType, sStimName, sStimText, bStimEnabled, baSignature) Then
                                        If sStimName <> "" Then
                                            iInternalType += 1
                                        End If
                                    End If
                                Next
                            Else
                                iInternalType = 1
                            End If

                            ' Only sequences whose Type is not "Components" use the side. On Top
                            ' or Bottom, the component's TopPin or BottomPin value "All" takes
                            ' every pin, and any other value takes the single PinNumber given.
                            ' "Components" sequences always take every pin.
                            If ConvertToString(MyDataRowSeq.Item("Type")) <> "Components" Then
                                If ConvertToString(MyDataRowSeq.Item("Side")) = "Top" Then
                                    If ConvertToString(MyDataRowComp.Item("TopPin")) = "All" Then
                                        sQuery = "SELECT Pins.PinId, Pins.ScanPin FROM Pins " &
                                            "WHERE CompNetId = " & sCompNetId
                                    Else
                                        sQuery = "SELECT Pins.PinId, Pins.ScanPin FROM Pins, Components " &
                                            "WHERE Pins.CompNetId = Components.CompNetId " &
                                            "AND Pins.CompNetId = " & sCompNetId &
                                            " AND PinNumber = " & ConvertToString(MyDataRowComp.Item("TopPin"))
                                    End If
                                Else
                                    If ConvertToString(MyDataRowComp.Item("BottomPin")) = "All" Then
                                        sQuery = "SELECT Pins.PinId, Pins.ScanPin FROM Pins " &
                                            "WHERE CompNetId = " & sCompNetId
                                    Else
                                        sQuery = "SELECT Pins.PinId, Pins.ScanPin FROM Pins, Components " &
                                            "WHERE Pins.CompNetId = Components.CompNetId " &
                                            "AND Pins.CompNetId = " & sCompNetId &
                                            " AND PinNumber = " & ConvertToString(MyDataRowComp.Item("BottomPin"))
                                    End If
                                End If
                            Else
                                sQuery = "SELECT Pins.PinId, Pins.ScanPin FROM Pins " &
                                    "WHERE CompNetId = " & sCompNetId
                            End If
                            myDataTablePin = New DataTable
                            ' If the pin query fails, nothing is added for pins. The table is
                            ' still cleared, and the multiplier is still applied to any tracker
                            ' setup time.
                            bReadingFromDB = g_Pin.ExecuteQuery(sQuery, myDataTablePin)

                            If bReadingFromDB Then

                                If myDataTablePin IsNot Nothing Then

                                    ' The status line names the component only after its pins were
                                    ' read. It is cleared near the end of the function, whichever
                                    ' path was taken.
                                    g_Dorrovel.SetStatusMessage("Estimating time for " & sComponentName, False)

                                    '//Now look at each pin and add that times
                                    For Each MyDataRowPin In myDataTablePin.Rows
                                        ' Pins with ScanPin false cost nothing, and their ranges
                                        ' are not read either.
                                        If ConvertToBoolean(MyDataRowPin.Item("ScanPin")) Then

                                            TimeTemp = TimeTotal

                                            TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(iScanDelay))

                                            '//Get Range Information for Pin
                                            sQuery = "SELECT * FROM Ranges " &
                                                "WHERE PinId = " & ConvertToString(MyDataRowPin.Item("PinId")) &
                                                " AND Enable = True"

                                            myDataTableRange = New DataTable
                                            bReadingFromDB = g_Range.ExecuteQuery(sQuery, myDataTableRange)

                                            If bReadingFromDB Then
                                                If myDataTableRange IsNot Nothing Then
                                                    For Each MyDataRowRangeOrder In myDataTableRange.Rows
                                                        iRangeDelay = 0
                                                        ' An empty Tester or "Tracker" marks an internal
                                                        ' range. It costs 250 ms to connect plus its Delay
                                                        ' column, plus the drain delay from field 16 of the
                                                        ' general defaults when Drain is set. For example,
                                                        ' Delay 50 with Drain off costs 300 ms. CInt rounds
                                                        ' halves to even, so a Delay of 12.5 adds 12.
                                                        If ConvertToString(MyDataRowRangeOrder.Item("Tester")) = "" Or
                                                            ConvertToString(MyDataRowRangeOrder.Item("Tester")) = "Tracker" Then
                                                            iRangeDelay = 250 '//Time it takes to connect circuit
                                                            '//Add in the analog switch delay
                                                            iRangeDelay += CInt(ConvertToDouble(ConvertToString(MyDataRowRangeOrder.Item("Delay"))))
                                                            If ConvertToBoolean(MyDataRowRangeOrder.Item("Drain")) Then
                                                                '//Add in the analog switch dump delay (if dump is enabled)
                                                                iRangeDelay += CInt(Val(ConvertToDouble(SplitSettings(16))))
                                                            End If
                                                        ElseIf g_External IsNot Nothing Then

                                                            ' For any other tester, the external instrument is
                                                            ' first loaded with the pin, component and range
                                                            ' settings, so that GetMeasurementTime reports the
                                                            ' time for this exact range. Its result replaces
                                                            ' iRangeDelay, and then Delay is added. This branch
                                                            ' runs only when g_External exists.
                                                            ExternalSetPinCompSeqSettings(MyDataRowRangeOrder, ConvertToLong(sCompNetId))

                                                            Dim iTesterType As Integer = GetSystemNumber(ConvertToString(MyDataRowRangeOrder.Item("Tester")))

                                                            ExternalSetRangeSettings(MyDataRowRangeOrder)

                                                            g_External.GetMeasurementTime(iTesterType, iRangeDelay)

                                                            '//Add in the analog switch delay
                                                            iRangeDelay += CInt(ConvertToDouble(ConvertToString(MyDataRowRangeOrder.Item("Delay"))))

                                                        End If
                                                        ' Each enabled range row adds the current
                                                        ' iRangeDelay to the total.
                                                        TimeTemp = TimeTotal
                                                        TimeTotal = TimeTemp.Add(System.TimeSpan.FromMilliseconds(iRangeDelay))
                                                    Next
                                                    myDataTableRange.Clear()
                                                    myDataTableRange.Dispose()
                                                    myDataTableRange = Nothing
                                                    MyDataRowRangeOrder = Nothing
                                                End If
                                            End If
                                        End If
                                    Next

                                End If
                            End If
                            myDataTablePin.Clear()
                            myDataTablePin.Dispose()
                            myDataTablePin = Nothing
                            MyDataRowPin = Nothing

                            TimeTemp = TimeTotal
                            ' The multiplier applies to the whole component total, including the
                            ' tracker setup time. For example, a single-head tracker with one
                            ' stimulus and one scan pin having one internal range (Delay 50, no
                            ' drain) gives 2000 + 500 + 300 = 2800 ms. With "All Stimulus" and
                            ' three named stimuli it becomes 8400 ms.
                            TimeTotal = TimeSpan.FromMilliseconds(TimeTemp.TotalMilliseconds * iInternalType)
                        End If
                    End If

                End If
            End If

            ' Clears the "Estimating time" status message so it does not linger after the
            ' estimate.
            g_Dorrovel.SetStatusMessage("", False)

            Return TimeTotal
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Picks and runs the signature comparison for one scanned component and returns its result.
    ''' With bMinMax set it always does a range comparison. Otherwise, field 11 of the general
    ''' defaults selects Component/Net, Pin or Range mode. In each case, an enabled tracker or no
    ''' enabled external instrument gives the internal comparison. The external variant runs only
    ''' when one of the listed activation features is licensed and at least one EnableExternal
    ''' column is set.
    ''' </summary>
    Private Function DoComparison(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long) As Double
        Dim MyDataRowSeq As DataRow = Nothing
        Dim SplitSettings() As String
        Try

            SplitSettings = Split(g_Defaults.GetGeneralDefaults, vbTab)

            g_Sequence.GetCurrentDataRow(MyDataRowSeq)

            ' The tracker takes precedence: when EnableTracker is set, the internal comparison
            ' runs even if external instruments are also enabled.
            If bMinMax Then '//Explore/Min/Max
                '//does not let Tracker, no External1, 2, 3, or 4
                If ConvertToBoolean(MyDataRowSeq.Item("EnableTracker")) Or
                    ((Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1"))) And
                    (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2"))) And
                    (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3"))) And
                    (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")))) Then
                    Return DoRangeComparison(lCompNetId, bMinMax, lScanId)

                ElseIf (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) _
                    AndAlso (ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1")) Or
                    ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2")) Or
                    ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3")) Or
                    ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4"))) Then

                    Return DoExternalRangeComparison(lCompNetId, bMinMax, lScanId)
                Else
                    ' With external instruments enabled but no qualifying feature licensed, the
                    ' function exits and returns the Double default of 0, not 999.
                    Exit Function
                End If
            Else
                ' The mode strings are matched exactly; any other value exits with 0.
                Select Case SplitSettings(11)
                    Case "Component/Net"
                        '//Only Tracker are now allow not to peform signature comparisons based on external information
                        If ConvertToBoolean(MyDataRowSeq.Item("EnableTracker")) Or
                            ((Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")))) Then

                            Return DoCompNetComparison(lCompNetId, lScanId)
                        ElseIf (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) _
                            AndAlso (ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1")) Or
                            ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2")) Or
                            ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3")) Or
                            ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4"))) Then

                            ' If neither Component/Net branch applies, control drops out of the
                            ' Select and the function returns 0. Pin and Range mode return 999 in
                            ' the same situation.
                            Return DoExternalCompNetComparison(lCompNetId, lScanId)
                        End If
                    Case "Pin"

                        If ConvertToBoolean(MyDataRowSeq.Item("EnableTracker")) Or
                            ((Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")))) Then
                            Return DoPinComparison(lCompNetId, lScanId)
                        ElseIf (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                            If ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")) Then
                                Return DoExternalPinComparison(lCompNetId, lScanId)
                            Else
                                Return 999
                            End If
                        Else
                            Return 999
                        End If
                    Case "Range"
                        If ConvertToBoolean(MyDataRowSeq.Item("EnableTracker")) Or
                            ((Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3"))) And
                            (Not ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")))) Then

                            Return DoRangeComparison(lCompNetId, bMinMax, lScanId)

                        ElseIf (Activation.GetNFSAFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetAccessRFFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                            If ConvertToBoolean(MyDataRowSeq.Item("EnableExternal1")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal2")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal3")) Or
                                ConvertToBoolean(MyDataRowSeq.Item("EnableExternal4")) Then

                                Return DoExternalRangeComparison(lCompNetId, bMinMax, lScanId)
                            Else
                                Return 999
                            End If
                        Else
                            Return 999
                        End If
                    Case Else
                        Exit Function
                End Select
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function


    ''' <summary>
    ''' Runs the range comparison for every selected pin of one component, then returns the scan
    ''' result computed by UpdateScanFromSignatures. It returns 999 before doing any work if any of
    ''' the sequence, component, pin, range or signature globals is missing. It also returns 999 if
    ''' no current sequence row or no row for the component is found.
    ''' </summary>
    Private Function DoRangeComparison(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long) As Double
        Dim myDataTable As DataTable
        Dim myDataRowPin As DataRow
        Dim myDataRowSeq As DataRow = Nothing
        Dim myDataRowComp As DataRow = Nothing
        Dim sPinQuery As String

        Try

            If g_Sequence Is Nothing Then
                Return 999
            End If
            If g_Component Is Nothing Then
                Return 999
            End If
            If g_Pin Is Nothing Then
                Return 999
            End If
            If g_Range Is Nothing Then
                Return 999
            End If
            If g_Signature Is Nothing Then
                Return 999
            End If

            g_Sequence.GetCurrentDataRow(myDataRowSeq)
            If myDataRowSeq Is Nothing Then
                Return 999
            End If
            g_Component.GetDataRow(lCompNetId.ToString, myDataRowComp)
            If myDataRowComp Is Nothing Then
                Return 999
            Else
                ' Pin selection follows the same rule as in EstimatedComponentScanTime. Here,
                ' though, every query is sorted by OrderNumber, so pins are compared in their
                ' defined order. The queries also read GetImage and Name for the per-pin
                ' comparison.
                If ConvertToString(myDataRowSeq.Item("Type")) = "Components" Then
                    sPinQuery = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                Else
                    If ConvertToString(myDataRowSeq.Item("Side")) = "Top" Then
                        If ConvertToString(myDataRowComp.Item("TopPin")) = "All" Then
                            sPinQuery = "SELECT PinNumber, PinId, GetImage, Name " &
                                        "FROM Pins " &
                                        "WHERE CompNetId = " & ConvertToString(lCompNetId) &
                                        " ORDER BY OrderNumber"
                        Else
                            sPinQuery = "SELECT PinNumber, PinId, GetImage, Name " &
                                        "FROM Pins " &
                                        "WHERE CompNetId = " & ConvertToString(lCompNetId) &
                                        " AND PinNumber = " & ConvertToString(myDataRowComp.Item("TopPin")) &
                                        " ORDER BY OrderNumber"
                        End If
                    Else
                        If ConvertToString(myDataRowComp.Item("BottomPin")) = "All" Then
                            sPinQuery = "SELECT PinNumber, PinId, GetImage, Name " &
                                        "FROM Pins " &
                                        "WHERE CompNetId = " & ConvertToString(lCompNetId) &
                                        " ORDER BY OrderNumber"
                        Else
                            sPinQuery = "SELECT PinNumber, PinId, GetImage, Name " &
                                        "FROM Pins " &
                                        "WHERE CompNetId = " & ConvertToString(lCompNetId) &
                                        " AND PinNumber = " & ConvertToString(myDataRowComp.Item("BottomPin")) &
                                        " ORDER BY OrderNumber"
                        End If
                    End If
                End If
                '//Get the Pin list to test
                g_Dorrovel.SetStatusMessage("Getting Pin Data", False)
                myDataTable = New DataTable

                g_Pin.ExecuteQuery(sPinQuery, myDataTable)
                If myDataTable IsNot Nothing Then
                    For Each myDataRowPin In myDataTable.Rows
                        ' Each pin is compared against the same sequence and component rows, which
                        ' are read once above; bMinMax is passed on unchanged.
                        DoRangePinComparison(myDataRowSeq, myDataRowComp, myDataRowPin, lScanId, bMinMax)
                    Next
                    myDataTable.Clear()
                    myDataTable.Dispose()
                    myDataTable = Nothing
                End If
            End If

            g_Dorrovel.DoEvents(False)
            ' The returned value comes from UpdateScanFromSignatures for this scan and component,
            ' after all pins were processed. The per-pin calls return nothing that is used here.
            Return UpdateScanFromSignatures(lScanId, lCompNetId)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

#End Region

End Class
