Partial Class EvreniaFile

    ''' <summary>
    ''' Returns True when every enabled builder succeeds, and also when ExportNetPriority is outside
    ''' 0 to 3, in which case no builder runs. Each builder gets the same board number and a side
    ''' string. A False from any builder returns at once, so later categories and the second side
    ''' never run, and nothing already built is undone here. Any exception also yields False.
    ''' </summary>
    Public Function CreateNets(ByRef iBoardNumber As Int16, ByRef btBoardType As EvreniaBoardType) As Boolean
        Dim sTopSide As String
        Dim sBottomSide As String
        Try

            ' ExportSide 0 makes TOP the first side handled; every other value, not just 1, puts
            ' BOTTOM first. The names therefore hold the first and second side rather than fixed
            ' sides.
            If Me.ExportSide = 0 Then
                sTopSide = "TOP"
                sBottomSide = "BOTTOM"
            Else
                sTopSide = "BOTTOM"
                sBottomSide = "TOP"
            End If

            ' Every case has the same shape: its category order runs once for the first side, then
            ' again for the second, and a category is skipped when its Export flag is False.
            ' Example: priority 1 with ExportSide 1 and only pins and vias enabled gives BOTTOM
            ' vias, BOTTOM pins, TOP vias, then TOP pins.
            Select Case Me.ExportNetPriority
                Case 0 'Probes->Testpoints->Pins->Vias ("PTPV")
                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sTopSide) Then
                            Return False
                        End If
                    End If

                    ' Second pass: the same category order repeated for the other side.
                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sBottomSide) Then
                            Return False
                        End If
                    End If

                Case 1 'Probes->Testpoints->Vias->Pins ("PTVP")

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sBottomSide) Then
                            Return False
                        End If
                    End If

                ' The calls below run vias, then pins, then test points, then probes on each side,
                ' and this call order decides which category is built first.
                Case 2 'Vias->Pins->Testpoints->Probes, Testpoint before probes option

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sBottomSide) Then
                            Return False
                        End If
                    End If

                ' The calls below run pins, then vias, then probes, then test points on each side.
                Case 3 'Pins->Vias->Probes->Testpoints, component before probes

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sTopSide) Then
                            Return False
                        End If
                    End If

                    If ExportPins = True Then
                        If Not CreatePinNets(iBoardNumber, btBoardType.Components, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportVias = True Then
                        If Not CreateViaNets(iBoardNumber, btBoardType.Vias, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportProbes = True Then
                        If Not CreateProbeNets(iBoardNumber, btBoardType.Probes, sBottomSide) Then
                            Return False
                        End If
                    End If

                    If ExportTestPoints = True Then
                        If Not CreateTestpointNets(iBoardNumber, btBoardType.TestPoints, sBottomSide) Then
                            Return False
                        End If
                    End If

            End Select

            ' Also reached when no case matched, so an unknown priority reports success with no
            ' nets built.
            Return True

        Catch ex As Exception
            ' The exception is discarded without logging, so the caller sees only False.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds the top sequence in three stages, and the later two need the ID returned by the
    ''' first: the Sequences row, its instructions row and its alignment rows. sTopSequenceName is
    ''' set to TOP before the insert, while sTopSequenceID is set only after the insert succeeds.
    ''' bComponentSequence chooses whether column 3 says Components or Nets. Returns True only after
    ''' all alignment rows are written; an insert error or an exception yields False.
    ''' </summary>
    Public Function CreateTopSequence(ByRef tsTopLog As Scripting.TextStream, _
                                        ByRef sTopSequenceID As String, _
                                        ByRef sTopSequenceName As String, _
                                        ByVal bComponentSequence As Boolean) As Boolean
        Dim lSequenceID As Int32
        Dim iErrorNumber As Int32
        Dim iCount As Int32
        Dim iBoardNumber As Int32
        Dim sArray() As String
        Dim sError As String
        Dim sTmpString As String
        Dim sDataBaseRtf As String
        Dim sSide As String
        Dim oSequenceData() As Object

        Try
            tsTopLog.WriteLine("Create Top Side Sequence Record")

            ' Stored sequence options are one tab-separated string read by field position, and
            ' only fields 2 to 5, 7 to 9 and 12 to 17 are used. A stored string with fewer than 18
            ' fields, or non-Boolean text where CBool is applied, throws; the Catch logs that and
            ' returns False.
            sTmpString = m_WorkstationDB.GetRegistrySetting("Options\Sequence", "Options")

            If sTmpString <> "" Then
                sArray = Split(sTmpString, vbTab)
            Else
                ' ReDim sArray(18) makes 19 slots, indices 0 to 18. The slots left unset stay
                ' Nothing and are never read. The defaults are the "True"/"False" text that CBool
                ' expects.
                ReDim sArray(18)
                sArray(2) = "False"
                sArray(3) = "True"
                sArray(4) = "False"
                sArray(5) = "False"
                sArray(7) = "Same"
                sArray(8) = "False"
                sArray(9) = "Sequence"
                sArray(11) = "0"
                sArray(12) = "True"
                sArray(13) = "False"
                sArray(14) = "False"
                sArray(15) = "False"
                sArray(16) = "False"
                ' The two-headed prober flag supplies field 17 only when no stored options exist;
                ' a stored string keeps its own value.
                If EvreniaFileClass.TwoHeadedProber = True Then
                    sArray(17) = "True"
                Else
                    sArray(17) = "False"
                End If
            End If

            ' An upper bound of GetColumnCount minus one gives one slot per Sequences column.
            ' Indices up to 24 are filled, so the table needs at least 25 columns or an assignment
            ' throws.
            ReDim oSequenceData(m_WorkstationDB.GetColumnCount("Sequences") - 1)

            ' Column 0 stays Nothing; AddSequence returns the new row's ID through lSequenceID.
            oSequenceData(0) = Nothing
            oSequenceData(1) = 1
            oSequenceData(2) = "TOP"
            sTopSequenceName = "TOP"
            tsTopLog.WriteLine("  Sequence Name: TOP")
            If bComponentSequence = True Then
                oSequenceData(3) = "Components"
            Else
                oSequenceData(3) = "Nets"
            End If
            tsTopLog.WriteLine("  Side: TOP")

            ' ExportSlotTop 0 to 3 name the slot; any other value is stored as the text Bad Slot
            ' rather than failing.
            Select Case Me.ExportSlotTop
                Case 0
                    sSide = "Top"
                Case 1
                    sSide = "Middle"
                Case 2
                    sSide = "Bottom"
                Case 3
                    sSide = "Base"
                Case Else
                    sSide = "Bad Slot"
            End Select

            oSequenceData(4) = sSide
            oSequenceData(5) = "Top"
            ' Option fields are copied by position, not in order: column 6 takes field 2 and
            ' column 9 takes field 4. Fields 7 and 9 are stored as text without CBool.
            oSequenceData(6) = CBool(sArray(2))
            oSequenceData(7) = sArray(7)
            oSequenceData(8) = CBool(sArray(8))
            oSequenceData(9) = CBool(sArray(4))
            oSequenceData(10) = ""

            'Store the type of component sequence in the database
            oSequenceData(11) = sArray(9)

            oSequenceData(12) = CBool(sArray(5))

            ' iBoardNumber indexes Boards, which is 1-based, as the later loop from 1 to Count
            ' shows. -1 means the whole panel, so board 1 supplies the location and rotation for
            ' alignment conversion. Otherwise ExportBoardNumber 0 maps to Boards.Item(1) and 2
            ' maps to Boards.Item(3).
            If Me.ExportBoardNumber = -1 Then
                iBoardNumber = 1
            Else
                iBoardNumber = Me.ExportBoardNumber + 1
            End If

            oSequenceData(13) = 0
            oSequenceData(14) = 0
            oSequenceData(15) = 0
            oSequenceData(16) = 0
            oSequenceData(17) = CBool(sArray(3))
            ' Column 18 takes the order number that the database hands out next.
            oSequenceData(18) = m_WorkstationDB.GetNextSequenceOrderNumber
            oSequenceData(19) = CBool(sArray(12))
            oSequenceData(20) = CBool(sArray(13))
            oSequenceData(21) = CBool(sArray(14))
            ' The constant equals 22, so this fills column 22, between columns 21 and 23.
            oSequenceData(NumberOfColumnInBoard) = CBool(sArray(15))
            oSequenceData(23) = CBool(sArray(16))
            oSequenceData(24) = CBool(sArray(17))

            ' A zero return means the row was added and lSequenceID holds its ID; any other value
            ' is an error code that the Else branch looks up.
            iErrorNumber = m_WorkstationDB.AddSequence(oSequenceData, lSequenceID)
            If iErrorNumber = 0 Then
                sTopSequenceID = lSequenceID.ToString
                For iCount = 0 To UBound(oSequenceData)
                    oSequenceData(iCount) = Nothing
                Next iCount

                ' This array is sized with the full column count, not minus one, so it has one
                ' more slot than SequenceInstructions has columns; only indices 1 and 2 are
                ' filled.
                ReDim oSequenceData(m_WorkstationDB.GetColumnCount("SequenceInstructions"))

                ' Instructions are RTF lines joined by \par. For the whole panel each reference
                ' designator gets a B1 prefix that points at board 1. For example, RefDes U5 and
                ' pin 3 give Align 1 = B1U5.3, against Align 1 = U5.3 for a single board.
                If EvreniaFileClass.ExportBoardNumber = -1 Then
                    sDataBaseRtf = " Align 1 = B1" & ExportTopAlign1RefDes & "." & _
                        ExportTopAlign1Pin
                    sDataBaseRtf = sDataBaseRtf & " \par Align 2 = B1" & _
                        ExportTopAlign2RefDes & "." & _
                        ExportTopAlign2Pin
                    sDataBaseRtf = sDataBaseRtf & " \par Align Z = B1" & _
                        ExportTopAlignZRefDes & "." & _
                        ExportTopAlignZPin
                Else
                    sDataBaseRtf = " Align 1 = " & ExportTopAlign1RefDes & "." & _
                        ExportTopAlign1Pin
                    sDataBaseRtf = sDataBaseRtf & " \par Align 2 = " & _
                        ExportTopAlign2RefDes & "." & _
                        ExportTopAlign2Pin
                    sDataBaseRtf = sDataBaseRtf & " \par Align Z = " & _
                        ExportTopAlignZRefDes & "." & _
                        ExportTopAlignZPin
                End If

                sDataBaseRtf = sDataBaseRtf & " \par Top Side Slot: "

                ' Unlike the sequence column, an out-of-range slot adds no name here and leaves
                ' the label empty.
                Select Case Me.ExportSlotTop
                    Case 0
                        sDataBaseRtf = sDataBaseRtf & "Top "
                    Case 1
                        sDataBaseRtf = sDataBaseRtf & "Middle "
                    Case 2
                        sDataBaseRtf = sDataBaseRtf & "Bottom "
                    Case 3
                        sDataBaseRtf = sDataBaseRtf & "Base "
                End Select

                sDataBaseRtf = sDataBaseRtf & " \par Two Headed Prober: " & _
                    EvreniaFileClass.TwoHeadedProber.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Two Pin Prober: " & _
                    EvreniaFileClass.TwoPinProber.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Common Lead: " & _
                    EvreniaFileClass.CommonLead.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Common Net: " & _
                    EvreniaFileClass.CommonNet

                sDataBaseRtf = sDataBaseRtf & " \par Excluded Component: " & _
                    Me.ExportExcludedComponents.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Test Points As Components: " & _
                    Me.ExportTestpointsAsComponents.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Vias as Components: " & _
                    Me.ExportViasAsComponents.ToString

                sDataBaseRtf = sDataBaseRtf & " \par 2 and 3 Pin Components " & _
                  "Pin to Pin: " & EvreniaFileClass.PinToPin.ToString

                sDataBaseRtf = sDataBaseRtf & " \par 2 and 3 Pin Components " & _
                    "to Common: " & EvreniaFileClass.PinToGround.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Pins: " & _
                    Me.ExportPins.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Vias: " & _
                    Me.ExportVias.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Test Points: " & _
                    Me.ExportTestPoints.ToString

                ' ExportOneNode 1 is reported as All Nodes True; every other value reads False.
                If EvreniaFileClass.ExportOneNode = 1 Then
                    sDataBaseRtf = sDataBaseRtf & " \par All Nodes: True"
                Else
                    sDataBaseRtf = sDataBaseRtf & " \par All Nodes: False"
                End If

                ' The vbCrLf sits inside the RTF body, where RTF readers ignore bare CR and LF, so
                ' visible line breaks come only from \par.
                sDataBaseRtf = sDataBaseRtf & vbCrLf & " \par Node Limit: " & EvreniaFileClass.NetNodeLimit.ToString

                ' Net priority and preferred side are written only for EvreniaNet output. Their
                ' texts follow the same 0 to 3 mapping and the same 0-or-other side rule used by
                ' CreateNets, and an unknown priority leaves the label empty.
                If Me.FileOutputType = EvreniaFile.OutputTypes.EvreniaNet Then
                    sDataBaseRtf = sDataBaseRtf & " \par Net Priority: "
                    Select Case ExportNetPriority
                        Case 0
                            sDataBaseRtf = sDataBaseRtf & "Probes->Testpoints->" & _
                                "Pins->Vias "
                        Case 1
                            sDataBaseRtf = sDataBaseRtf & "Probes->Testpoints->" & _
                                "Vias->Pins "
                        Case 2
                            sDataBaseRtf = sDataBaseRtf & "Vias->Pins->" & _
                                "Testpoints->Probes "
                        Case 3
                            sDataBaseRtf = sDataBaseRtf & "Pins->Vias->" & _
                                "Probes->Testpoints "
                    End Select

                    sDataBaseRtf = sDataBaseRtf & " \par Preferred Side: "

                    If Me.ExportSide = 0 Then
                        sDataBaseRtf = sDataBaseRtf & "TOP "
                    Else
                        sDataBaseRtf = sDataBaseRtf & "BOTTOM "
                    End If
                End If

                sDataBaseRtf = sDataBaseRtf & " \par Order Ref Des Prefix: " & _
                    OrderRefDesPrefix.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Included Component " & _
                    "Nets: " & Me.ExportIncludedComponentNets.ToString

                sDataBaseRtf = sDataBaseRtf & " \par Excluded Nets: " & _
                    Me.ExportExcludedNets.ToString

                ' The body is wrapped as {\rtf1 ...} and stored in column 2 as UTF-16 bytes from
                ' Encoding.Unicode. Column 1 holds the new sequence ID, which links this record to
                ' the row added above.
                sDataBaseRtf = "{\rtf1" & sDataBaseRtf & "}"
                oSequenceData(1) = CInt(sTopSequenceID)
                oSequenceData(2) = System.Text.Encoding.Unicode.GetBytes(sDataBaseRtf)

                tsTopLog.WriteLine("  Instructions: " & sDataBaseRtf)

                iErrorNumber = m_WorkstationDB.AddSequenceInstructions(oSequenceData, lSequenceID)
                If iErrorNumber <> 0 Then
                    tsTopLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iErrorNumber) & " Create Top Side Sequence Record FAILED***")
                    Return False
                End If

                For iCount = 0 To UBound(oSequenceData)
                    oSequenceData(iCount) = Nothing
                Next

                ' The same array serves all four alignment rows. ReDim clears it once, and each
                ' row overwrites indices 1 to 4 before its insert, so column 0 and any higher
                ' columns stay Nothing.
                ReDim oSequenceData(m_WorkstationDB.GetColumnCount("SequenceAlignments"))

                oSequenceData(1) = CInt(sTopSequenceID)
                oSequenceData(2) = "Top1"
                ' Each coordinate passes through ConvertXPosition or ConvertYPosition with the
                ' unit of measure, the panel size, and the X, Y and rotation of the board at
                ' iBoardNumber, so every point is placed against that same board. The X call takes
                ' an extra False argument that the Y call lacks.
                oSequenceData(3) = ConvertXPosition(Me.ExportTopAlign1X, _
                    Me.UnitOfMeasure, False, Me.PanelSizeX, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)
                oSequenceData(4) = ConvertYPosition(Me.ExportTopAlign1Y, _
                    Me.UnitOfMeasure, Me.PanelSizeY, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)

                iErrorNumber = m_WorkstationDB.AddSequenceAlignment(oSequenceData, lSequenceID)
                If iErrorNumber <> 0 Then
                    tsTopLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iErrorNumber) & " Create Top Side Sequence Record FAILED***")
                    Return False
                End If

                oSequenceData(1) = CInt(sTopSequenceID)
                oSequenceData(2) = "Top2"
                oSequenceData(3) = ConvertXPosition(Me.ExportTopAlign2X, _
                    Me.UnitOfMeasure, False, Me.PanelSizeX, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)
                oSequenceData(4) = ConvertYPosition(Me.ExportTopAlign2Y, _
                    Me.UnitOfMeasure, Me.PanelSizeY, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)

                iErrorNumber = m_WorkstationDB.AddSequenceAlignment(oSequenceData, lSequenceID)
                If iErrorNumber <> 0 Then
                    tsTopLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iErrorNumber) & " Create Top Side Sequence Record FAILED***")
                    Return False
                End If

                oSequenceData(1) = CInt(sTopSequenceID)
                ' TopZ1 and TopZ2 both use the Z alignment coordinates, so the two rows get
                ' identical positions.
                oSequenceData(2) = "TopZ1"
                oSequenceData(3) = ConvertXPosition(Me.ExportTopAlignZX, _
                    Me.UnitOfMeasure, False, Me.PanelSizeX, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)
                oSequenceData(4) = ConvertYPosition(Me.ExportTopAlignZY, _
                    Me.UnitOfMeasure, Me.PanelSizeY, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)

                iErrorNumber = m_WorkstationDB.AddSequenceAlignment(oSequenceData, lSequenceID)
                If iErrorNumber <> 0 Then
                    tsTopLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iErrorNumber) & " Create Top Side Sequence Record FAILED***")
                    Return False
                End If

                oSequenceData(1) = CInt(sTopSequenceID)
                oSequenceData(2) = "TopZ2"
                oSequenceData(3) = ConvertXPosition(Me.ExportTopAlignZX, _
                    Me.UnitOfMeasure, False, Me.PanelSizeX, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)
                oSequenceData(4) = ConvertYPosition(Me.ExportTopAlignZY, _
                    Me.UnitOfMeasure, Me.PanelSizeY, Me.Boards.Item(
                    iBoardNumber).XLocation, Me.Boards.Item(iBoardNumber).YLocation, _
                    Me.Boards.Item(iBoardNumber).Rotation)

                iErrorNumber = m_WorkstationDB.AddSequenceAlignment(oSequenceData, lSequenceID)
                If iErrorNumber <> 0 Then
                    tsTopLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iErrorNumber) & " Create Top Side Sequence Record FAILED***")
                    Return False
                End If

                ' For the whole panel the log line lists each board as B, its index, = and its
                ' RefDes, followed by a colon; two boards J1 and J2 give Boards Imported:
                ' B1=J1:B2=J2:. For a single board the string still holds the RTF instructions, so
                ' the log line repeats them.
                If Me.ExportBoardNumber = -1 Then
                    sDataBaseRtf = "  Boards Imported: "
                    For iCount = 1 To Me.Boards.Count
                        sDataBaseRtf = sDataBaseRtf & "B" & iCount & "=" & _
                            Me.Boards.Item(iCount).RefDes & ":"
                    Next
                End If

                tsTopLog.WriteLine(sDataBaseRtf)

                Return True
            Else
                ' The error code is turned into its message. The failure is logged, and control
                ' falls through to the final Return.
                sError = m_WorkstationDB.ErrorMessage(
                    iErrorNumber)

                tsTopLog.WriteLine("Error: " & sError & " Create Top Side " & _
                    "Sequence Record FAILED***")
            End If

        Catch ex As Exception
            tsTopLog.WriteLine("Evrenia File Create Top Sequence: " & ex.Message)
            Return False
        End Try

        ' Reached only from the error branch. Nothing converted to Boolean is False, so a failed
        ' insert reports False, leaves sTopSequenceID unchanged and has already set
        ' sTopSequenceName to TOP.
        Return Nothing
    End Function

End Class
