Option Strict Off
Option Explicit On

Partial Friend Class EvreniaFile

    ''' <summary>
    ''' Builds the probing sequences for the current import in one pass. It reads the hardware
    ''' spacing option, opens the two log files, and stores the XML and F2B file paths in the
    ''' workstation database. It then takes one of two branches. Component mode turns components,
    ''' vias and test points into sequence components. Net mode groups pins under one component per
    ''' net. Either branch runs for every board when ExportBoardNumber is -1, or for the single
    ''' board at ExportBoardNumber + 1. Item failures only clear bReturnValue; the function returns
    ''' False only when an exception reaches the Catch.
    ''' </summary>
    Public Function ScanFile() As Boolean

        ' Overall outcome of the build. It starts True and failed steps set it False. At the end
        ' it chooses between the success and the error summary line and decides whether the error
        ' dialog is shown. It never changes the function's own return value.
        Dim bReturnValue As Boolean

        Dim fso As Scripting.FileSystemObject

        ' X walks the one-based Boards collection and Y the one-based BoardTypes collection. When
        ' a search loop over Y ends without Exit For, Y is left at BoardTypes.Count + 1, and the
        ' later test Y <= BoardTypes.Count is how the code tells a board whose type was not found.
        Dim X As Integer, Y As Integer
        ' Position counter reused for several loops of one board: the component visiting order,
        ' then the vias, then the test points.
        Dim iNetCount As Integer
        ' Index into asNetData for the name lookups and the pin count stage; in the selected-board
        ' bottom net pass it also ends up naming the entry whose pin count is checked and
        ' increased.
        Dim iNetData As Integer

        ' Each flag is set once its sequence exists, so each side gets at most one sequence for
        ' the whole run, shared by all boards. A failed creation leaves the flag False, so the
        ' next item that needs that side tries to create the sequence again.
        Dim bTopSequenceCreated As Boolean
        Dim bBottomSequenceCreated As Boolean

        ' Both streams start as Nothing so the Catch can tell which of them was opened before an
        ' exception and close only those.
        Dim TopLogFile As Scripting.TextStream = Nothing
        Dim BottomLogFile As Scripting.TextStream = Nothing

        ' Sequence IDs and names handed to the sequence creators and then passed on to every
        ' component, via, test point and net builder. This is how each item is tied to the
        ' sequence of its side.
        Dim sTopSequenceID As String = ""
        Dim sBottomSequenceID As String = ""
        Dim sTopSequenceName As String = ""
        Dim sBottomSequenceName As String = ""
        ' The same variable is passed to every CreateNetPin call, top and bottom, for the whole
        ' run.
        Dim sTopCommonNetCompID As String = ""
        Dim sSide As String = ""
        ' Title and text for DisplayError, used both for the end-of-run error report and for the
        ' exception report in the Catch.
        Dim sMessageTitle As String
        Dim sLogText As String
        ' Holds the final summary line, which differs only in whether errors occurred.
        Dim sCommands As String = ""
        ' ID of the component that pins are being added to. Component mode passes it to
        ' CreateComponent and then to CreateComponentPins. Net mode clears it before each net, so
        ' an empty value means no component exists yet for that net.
        Dim sComponentID As String = ""
        Dim Options As String
        ' Loop variables for the TopNets and BottomNets collections. The two collections are
        ' walked in separate passes.
        Dim CommonNet As EvreniaNet
        Dim CommonNetBottom As EvreniaNet
        ' Passed to FindTopCommonNet or FindBottomCommonNet for each net and then handed to
        ' CreateNetPin. The bottom pass uses this same variable as its third argument.
        Dim CommonNetTop As EvreniaNet = Nothing

        ' Per-side table of the nets already turned into components: net name, component ID and
        ' the number of pins created so far. It is emptied before each side's pass and read back
        ' afterwards to store the pin counts and sort pins.
        Dim asNetData() As NetNameID

        ' Component index in component mode; in the selected-board top net pass it holds the
        ' asNetData index of the current net.
        Dim i As Integer
        ' Fields of the tab-separated hardware options string; field 32 selects the minimum probe
        ' spacing.
        Dim params() As String

        Try

            ' The start time goes only to the on-screen list, because the log files are not open
            ' yet.
            OutputStatus("Process Started: " & Now, ResultsObject, Nothing, Nothing)

            ' Set early so that a normal finish returns True; only the Catch sets it to False.
            ScanFile = True
            bReturnValue = True

            bTopSequenceCreated = False
            bBottomSequenceCreated = False
            Options = m_WorkstationDB.GetRegistrySetting("Options\Hardware", "Options")

            ' Minimum spacing comes from field 32 of the hardware options. Val turns the field
            ' into a number, so 0, 1 and 2 pick 100, 50 and 39 mils, each converted into
            ' UnitOfMeasure. An empty option string, fewer than 33 fields, or any other value
            ' falls back to 100 mils. For example, a field holding 1 yields 50 mils expressed in
            ' the board's unit.
            If Options <> "" Then
                params = Split(Options, vbTab)
                ' A length greater than 32 guarantees that index 32 exists; a string with exactly
                ' 32 fields takes the 100 mil default.
                If params.Length > 32 Then
                    ' Val returns 0 for text that does not start with a number, so such a field
                    ' lands in Case 0, the same 100 mils as the default.
                    Select Case Val(params(32))
                        Case 0
                            gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 100)
                        Case 1
                            gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 50)
                        Case 2
                            gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 39)
                        Case Else
                            gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 100)
                    End Select
                Else
                    gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 100)
                End If
            Else
                gMinimumSpacing = ConvertCoordnate("MILS", UnitOfMeasure, 100)
            End If

            ' The maximum spacing is set directly, without ConvertCoordnate. A two-pin prober gets
            ' 1000; otherwise 999999 leaves the maximum effectively open.
            If TwoPinProber = True Then
                gMaximumSpacing = 1000
            Else
                gMaximumSpacing = 999999
            End If

            ' Both log files are created in ExportBoardCurrentPath before any database work. If
            ' either CreateTextFile call throws, control goes to the Catch, which closes whichever
            ' stream had been opened.
            fso = New Scripting.FileSystemObject
            TopLogFile = fso.CreateTextFile(ExportBoardCurrentPath & "\" & "EvreniaTopLog.txt")
            OutputStatus("EvreniaTopLog.txt file created", ResultsObject, Nothing, Nothing)
            BottomLogFile = fso.CreateTextFile(ExportBoardCurrentPath & "\" & "EvreniaBottomLog.txt")
            OutputStatus("EvreniaBottomLog.txt file created", ResultsObject, Nothing, Nothing)
            'get the unit of measure for the board
            m_BoardUnitOfMeasure = m_WorkstationDB.GetUOM
            ' The board unit of measure is fetched into m_BoardUnitOfMeasure before any of the
            ' create calls below run.
            OutputStatus("Board Unit of Measure: " & m_BoardUnitOfMeasure, ResultsObject, Nothing, Nothing)

            ' The XML file is stored only when a path was given. Its result overwrites
            ' bReturnValue, so a failure here shows up in the final summary and the error dialog.
            If FilePath <> "" Then
                OutputStatus("Adding XML file to database...", ResultsObject, Nothing, Nothing)
                If FilePath <> "" Then
                    bReturnValue = (m_WorkstationDB.SetXMLFile(FilePath))

                    If bReturnValue = True Then
                        OutputStatus("Set " & FilePath & " To Database", ResultsObject, Nothing, Nothing)
                    Else
                        OutputStatus("XML File Not Set To Database", ResultsObject, Nothing, Nothing)
                    End If
                End If
            End If

            ' The CC file, reported as the F2B file, is stored in the same way only when a path
            ' was given, and its result also overwrites bReturnValue.
            If CCFile <> "" Then
                OutputStatus("Adding F2B file to database...", ResultsObject, Nothing, Nothing)
                bReturnValue = (m_WorkstationDB.SetCCFile(CCFile))

                If CCFile <> "" And bReturnValue = True Then
                    OutputStatus("Set " & CCFile & " To Database", ResultsObject, Nothing, Nothing)
                Else
                    OutputStatus("F2B File Not Set To Database", ResultsObject, Nothing, Nothing)
                End If
            End If

            ' Component mode. The Else branch further down builds net components instead, and the
            ' choice holds for the whole run and every board.
            If FileOutputType = OutputTypes.EvreniaComponent Then  'Create components
                ' Optimization runs once for all boards, before the board loops. When it is
                ' enabled, the loops below visit components in order of their OptomizeSequence
                ' values instead of collection order.
                If ExportOptomizeMethod = 1 Then
                    OutputStatus("Optimizing Components, this may take a few minutes...", ResultsObject, Nothing, Nothing)
                    If OptomizeComponents(TopLogFile, BottomLogFile) = False Then
                        OutputStatus("ERROR OPTIMIZING COMPONENTS", ResultsObject, Nothing, Nothing)
                        bReturnValue = False
                    End If
                End If
                ' ExportBoardNumber is -1 for all boards. Otherwise it is a zero-based board
                ' index, so the selected board is Boards.Item(ExportBoardNumber + 1); for example,
                ' 0 selects the first board.
                If ExportBoardNumber = -1 Then 'Create component for all boards
                    ' Each board is matched to its board type by comparing BoardType with BoardID.
                    ' The first match wins, and a board with no match is skipped without any
                    ' message.
                    For X = 1 To Boards.Count
                        For Y = 1 To BoardTypes.Count
                            If Boards.Item(X).BoardType = BoardTypes.Item(Y).BoardID Then
                                Exit For
                            End If
                        Next Y
                        If Y <= BoardTypes.Count Then ' Board found
                            ' Common node pins are set for the board type before any of its
                            ' components are built.
                            SetCommonNodePins(Y, mvarCommonNodeTop, mvarCommonNodeBottom)
                            ' iNetCount is the visiting position and i the component index. With
                            ' optimization, a linear search finds the component whose
                            ' OptomizeSequence equals the position, so position 3 visits whichever
                            ' component carries 3. This costs up to Count comparisons per
                            ' position. Without optimization, position and index are the same.
                            For iNetCount = 1 To BoardTypes.Item(Y).Components.Count
                                If ExportOptomizeMethod = 1 Then
                                    For i = 1 To BoardTypes.Item(Y).Components.Count
                                        If BoardTypes.Item(Y).Components(i).OptomizeSequence = iNetCount Then
                                            Exit For
                                        End If
                                    Next i
                                Else
                                    i = iNetCount
                                End If
                                ' SideToProbe decides the side from the component's side and
                                ' device class. Only Top and Bottom, with that side's export
                                ' switched on, give sSide a value. Both, None and anything else
                                ' leave it empty, and the component is then logged as not created.
                                Select Case SideToProbe(BoardTypes.Item(Y).Components(i).Side, BoardTypes.Item(Y).Components(i).DeviceClass)
                                    Case BoardSides.EvreniaTop
                                        If ExportTopSide Then
                                            sSide = "TOP"
                                            ' The top sequence is created lazily, when the first
                                            ' component that needs it appears. A run with nothing
                                            ' to probe on top therefore never creates one.
                                            If bTopSequenceCreated = False Then
                                                If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                                    ' A top sequence error is written to the top log
                                                    ' only.
                                                    OutputStatus("ERROR Creating Top Sequence " & sTopSequenceName & " ID:" & sTopSequenceID, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                    ' On failure, the rest of this board's components
                                                    ' are abandoned. The jump goes to the via and test
                                                    ' point stage of the same board.
                                                    GoTo CreatedComponent
                                                Else
                                                    bTopSequenceCreated = True
                                                End If
                                            End If
                                        Else
                                            sSide = ""
                                        End If
                                    Case BoardSides.EvreniaBottom
                                        If ExportBottomSide Then
                                            sSide = "BOTTOM"
                                            ' The bottom sequence is created lazily in the same
                                            ' way. A failure jumps past the remaining components
                                            ' and is written to the bottom log only.
                                            If bBottomSequenceCreated = False Then
                                                If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                                    OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                                    bReturnValue = False
                                                    GoTo CreatedComponent
                                                Else
                                                    bBottomSequenceCreated = True
                                                End If
                                            End If
                                        Else
                                            sSide = ""
                                        End If
                                    Case BoardSides.EvreniaBoth
                                        sSide = ""
                                    Case BoardSides.EvreniaNone
                                        sSide = ""
                                    Case Else
                                        sSide = ""
                                End Select
                                ' A component is built only when it has a side and its Test flag
                                ' is set. CreateComponent fills sComponentID, which
                                ' CreateComponentPins then uses to attach the pins. A pin failure
                                ' is logged to both logs but leaves bReturnValue unchanged.
                                If sSide <> "" Then
                                    If BoardTypes.Item(Y).Components(i).Test = True Then
                                        If CreateComponent(X, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).Components(i), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, True) = True Then
                                            ' Success messages in this branch go to the on-screen
                                            ' list only, not to either log file.
                                            OutputStatus("Created component " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, Nothing)
                                            If CreateComponentPins(X, Y, i, TopLogFile, BottomLogFile, sComponentID, sSide) = False Then
                                                OutputStatus("ERROR Creating " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Components(i).RefDes & " pins in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                            End If
                                        Else
                                            ' A component that failed to build but is marked
                                            ' Exclude is reported as excluded rather than as an
                                            ' error, so it does not mark the run as failed.
                                            If BoardTypes.Item(Y).Components(i).Exclude Then
                                                OutputStatus("Excluded " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                            Else
                                                OutputStatus("ERROR Creating " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                                bReturnValue = False
                                            End If
                                        End If
                                    Else
                                        ' Components whose Test flag is False are logged and
                                        ' skipped without counting as an error.
                                        OutputStatus("NOT CREATED TEST FALSE " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                    End If
                                Else
                                    OutputStatus("NOT CREATED NO SIDE OR SIDE DISABLED " & Boards.Item(X).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes, ResultsObject, TopLogFile, BottomLogFile)
                                End If
                            Next iNetCount
' Reached when the component loop ends, or by the jump after a failed sequence creation.
CreatedComponent:
                            ' All vias of the board go to one side: bottom when bottom export is
                            ' on, otherwise top, whatever ExportTopSide says. The sequence for
                            ' that side is created here if no component needed it yet. If creation
                            ' fails, Exit For leaves the board loop, so the remaining boards are
                            ' not processed.
                            If ExportViasAsComponents Then
                                If ExportBottomSide Then
                                    If bBottomSequenceCreated = False Then
                                        If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                            OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            bBottomSequenceCreated = True
                                        End If
                                    End If
                                    sSide = "BOTTOM"
                                Else
                                    If bTopSequenceCreated = False Then
                                        If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                            OutputStatus("ERROR Creating Top Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            bTopSequenceCreated = True
                                        End If
                                    End If
                                    sSide = "TOP"
                                End If
                                ' Each via becomes a component with one pin in a single call.
                                ' Failures are logged to both logs and do not change bReturnValue.
                                For iNetCount = 1 To BoardTypes.Item(Y).Vias.Count
                                    If CreateViaComponentAndPin(X, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).Vias(iNetCount), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, True) = True Then
                                        OutputStatus("Created Via Component " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Vias(iNetCount).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, Nothing)
                                    Else
                                        OutputStatus("ERROR Creating " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).Vias(iNetCount).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                    End If
                                Next iNetCount
                            End If
                            ' Test points follow the same side rule as vias: bottom when bottom
                            ' export is on, otherwise top. A failed sequence creation ends the
                            ' board loop.
                            If ExportTestpointsAsComponents Then 'TestPoints
                                If ExportBottomSide Then
                                    If bBottomSequenceCreated = False Then
                                        If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                            OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            bBottomSequenceCreated = True
                                        End If
                                    End If
                                    sSide = "BOTTOM"
                                Else
                                    If bTopSequenceCreated = False Then
                                        If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                            OutputStatus("ERROR Creating Top Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            bTopSequenceCreated = True
                                        End If
                                    End If
                                    sSide = "TOP"
                                End If
                                ' Each test point becomes a component with its pin in one call.
                                ' Failures are logged only and do not change bReturnValue.
                                For iNetCount = 1 To BoardTypes.Item(Y).TestPoints.Count
                                    If CreateTestpointComponentAndPin(X, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).TestPoints(iNetCount), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, True) = True Then
                                        OutputStatus("Created Testpoint Component " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).TestPoints(iNetCount).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, Nothing)
                                    Else
                                        OutputStatus("ERROR Creating " & Boards.Item(X).RefDes & " B" & X & BoardTypes.Item(Y).TestPoints(iNetCount).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                    End If
                                Next iNetCount
                            End If
                        End If
                    Next X
                Else 'Create component for selected board
                    ' Same board type search as above, for the single board
                    ' Boards.Item(ExportBoardNumber + 1).
                    For Y = 1 To BoardTypes.Count
                        If Boards.Item(ExportBoardNumber + 1).BoardType = BoardTypes.Item(Y).BoardID Then
                            Exit For
                        End If
                    Next Y
                    If Y <= BoardTypes.Count Then ' Board found
                        ' From here the steps mirror the all-boards branch for one board: common
                        ' node pins, components in visiting order, then vias and test points.
                        SetCommonNodePins(Y, mvarCommonNodeTop, mvarCommonNodeBottom)
                        For iNetCount = 1 To BoardTypes.Item(Y).Components.Count
                            If ExportOptomizeMethod = 1 Then
                                For i = 1 To BoardTypes.Item(Y).Components.Count
                                    If BoardTypes.Item(Y).Components(i).OptomizeSequence = iNetCount Then
                                        Exit For
                                    End If
                                Next i
                            Else
                                i = iNetCount
                            End If
                            ' Side selection and lazy sequence creation match the all-boards
                            ' branch. A failed creation jumps to the via and test point stage.
                            Select Case SideToProbe(BoardTypes.Item(Y).Components(i).Side, BoardTypes.Item(Y).Components(i).DeviceClass)
                                Case BoardSides.EvreniaTop
                                    If ExportTopSide Then
                                        sSide = "TOP"
                                        If bTopSequenceCreated = False Then
                                            If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                                OutputStatus("ERROR Creating Top Sequence " & sTopSequenceName & " ID:" & sTopSequenceID, ResultsObject, TopLogFile, Nothing)
                                                bReturnValue = False
                                                GoTo CreatedBoardComponent
                                            Else
                                                bTopSequenceCreated = True
                                            End If
                                        End If
                                    Else
                                        sSide = ""
                                    End If
                                Case BoardSides.EvreniaBottom
                                    If ExportBottomSide Then
                                        sSide = "BOTTOM"
                                        If bBottomSequenceCreated = False Then
                                            If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                                OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                                bReturnValue = False
                                                GoTo CreatedBoardComponent
                                            Else
                                                bBottomSequenceCreated = True
                                            End If
                                        End If
                                    Else
                                        sSide = ""
                                    End If
                                Case BoardSides.EvreniaBoth
                                    sSide = ""
                                Case BoardSides.EvreniaNone
                                    sSide = ""
                                Case Else
                                    sSide = ""
                            End Select
                            If sSide <> "" Then
                                If BoardTypes.Item(Y).Components(i).Test = True Then
                                    ' Unlike the all-boards branch, CreateComponent gets False as
                                    ' its last argument here. Success is written only to the log
                                    ' of the component's side.
                                    If CreateComponent(ExportBoardNumber + 1, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).Components(i), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, False) = True Then
                                        If sSide = "TOP" Then
                                            OutputStatus("Created component " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " sequence", ResultsObject, TopLogFile, Nothing)
                                        Else
                                            OutputStatus("Created component " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, BottomLogFile)
                                        End If
                                        If CreateComponentPins(ExportBoardNumber + 1, Y, i, TopLogFile, BottomLogFile, sComponentID, sSide) = False Then
                                            If sSide = "TOP" Then
                                                OutputStatus("Created component " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " pins in " & sSide & " sequence", ResultsObject, TopLogFile, Nothing)
                                            Else
                                                OutputStatus("Created component " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " pins in " & sSide & " sequence", ResultsObject, Nothing, BottomLogFile)
                                            End If
                                        End If
                                    Else
                                        If BoardTypes.Item(Y).Components(i).Exclude Then
                                            OutputStatus("Excluded " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                        Else
                                            OutputStatus("ERROR Creating " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                            bReturnValue = False
                                        End If
                                    End If
                                Else
                                    OutputStatus("NOT CREATED TEST FALSE " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                End If
                            Else
                                OutputStatus("NOT CREATED NO SIDE OR SIDE DISABLED " & Boards.Item(ExportBoardNumber + 1).RefDes & " " & BoardTypes.Item(Y).Components(i).RefDes, ResultsObject, TopLogFile, BottomLogFile)
                            End If
                        Next iNetCount
' With no board loop to leave, a failed sequence creation below is only recorded in bReturnValue,
' and the via loop still runs.
CreatedBoardComponent:
                        If ExportViasAsComponents Then
                            If ExportBottomSide Then
                                If bBottomSequenceCreated = False Then
                                    If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                        OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                    Else
                                        bBottomSequenceCreated = True
                                    End If
                                End If
                                sSide = "BOTTOM"
                            Else
                                If bTopSequenceCreated = False Then
                                    If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                        OutputStatus("ERROR Creating Top Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                    Else
                                        bTopSequenceCreated = True
                                    End If
                                End If
                                sSide = "TOP"
                            End If
                            ' Via messages here name the via's own RefDes, after the board RefDes,
                            ' B and the one-based board number.
                            For iNetCount = 1 To BoardTypes.Item(Y).Vias.Count
                                If CreateViaComponentAndPin(ExportBoardNumber + 1, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).Vias(iNetCount), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, True) = True Then
                                    OutputStatus("Created Via Component " & Boards.Item(ExportBoardNumber + 1).RefDes & " B" & ExportBoardNumber + 1 & BoardTypes.Item(Y).Vias(iNetCount).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, Nothing)
                                Else
                                    OutputStatus("ERROR Creating " & Boards.Item(ExportBoardNumber + 1).RefDes & " B" & ExportBoardNumber + 1 & BoardTypes.Item(Y).Vias(iNetCount).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                End If
                            Next iNetCount
                        End If
                        ' Test points use the same side rule. CreateTestpointComponentAndPin gets
                        ' False as its last argument here, where the all-boards branch passes
                        ' True.
                        If ExportTestpointsAsComponents Then 'TestPoints
                            If ExportBottomSide Then
                                If bBottomSequenceCreated = False Then
                                    If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, True) = False Then
                                        OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                    Else
                                        bBottomSequenceCreated = True
                                    End If
                                End If
                                sSide = "BOTTOM"
                            Else
                                If bTopSequenceCreated = False Then
                                    If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, True) = False Then
                                        OutputStatus("ERROR Creating Top Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                    Else
                                        bTopSequenceCreated = True
                                    End If
                                End If
                                sSide = "TOP"
                            End If
                            For iNetCount = 1 To BoardTypes.Item(Y).TestPoints.Count
                                If CreateTestpointComponentAndPin(ExportBoardNumber + 1, sTopSequenceName, sBottomSequenceName, BoardTypes.Item(Y).TestPoints(iNetCount), TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, sSide, sComponentID, False) = True Then
                                    OutputStatus("Created Testpoint Component " & Boards.Item(ExportBoardNumber + 1).RefDes & " B" & ExportBoardNumber + 1 & BoardTypes.Item(Y).TestPoints(iNetCount).RefDes & " in " & sSide & " sequence", ResultsObject, Nothing, Nothing)
                                Else
                                    OutputStatus("ERROR Creating " & Boards.Item(ExportBoardNumber + 1).RefDes & " B" & ExportBoardNumber + 1 & BoardTypes.Item(Y).TestPoints(iNetCount).RefDes & " in " & sSide & " Sequence", ResultsObject, TopLogFile, BottomLogFile)
                                End If
                            Next iNetCount
                        End If
                    End If
                End If
            Else
                ' Net mode. TopNets and BottomNets are emptied by removing item 1 as many times as
                ' the count read when each loop starts; with 4 nets that is four removals. This
                ' keeps nets from an earlier call out of this run.
                For X = 1 To TopNets.Count
                    TopNets.Remove((1))
                Next X
                For X = 1 To BottomNets.Count
                    BottomNets.Remove((1))
                Next X
                ' For every board with a known type, CreateNets builds the nets and optimization
                ' optionally runs. The top and bottom nets are then turned into components and
                ' pins.
                If ExportBoardNumber = -1 Then 'Create nets for all boards
                    For X = 1 To Boards.Count
                        For Y = 1 To BoardTypes.Count
                            If Boards.Item(X).BoardType = BoardTypes.Item(Y).BoardID Then
                                Exit For
                            End If
                        Next Y
                        If Y <= BoardTypes.Count Then ' Board found
                            OutputStatus("Creating Nets, This may take several minutes...", ResultsObject, Nothing, Nothing)
                            ' DoEvents lets the list repaint and the form respond during long
                            ' steps; other form events can also run at this point.
                            System.Windows.Forms.Application.DoEvents()
                            If CreateNets(X, BoardTypes.Item(Y)) = False Then
                                OutputStatus("ERROR Creating Nets", ResultsObject, TopLogFile, BottomLogFile)
                                bReturnValue = False
                            End If
                        End If
                        ' Net optimization runs per board, after CreateNets and before any net
                        ' component is made.
                        If ExportOptomizeMethod = 1 Then
                            OutputStatus("Optimizing Nets, This may take several minutes...", ResultsObject, Nothing, Nothing)
                            System.Windows.Forms.Application.DoEvents()
                            If OptomizeNets(TopLogFile, BottomLogFile, ResultsObject) = False Then
                                OutputStatus("ERROR Optimizing Nets", ResultsObject, TopLogFile, BottomLogFile)
                                bReturnValue = False
                            End If
                        Else
                            For Each CommonNet In TopNets
                                CommonNet.OptomizeSequence = iNetCount
                            Next CommonNet
                            For Each CommonNetBottom In BottomNets
                                CommonNetBottom.OptomizeSequence = iNetCount
                            Next CommonNetBottom
                        End If
                        ' Top nets are processed only when there are some and top export is on.
                        ' The top sequence is created lazily with False as its last argument,
                        ' where component mode passes True. A failed creation ends the board loop.
                        If TopNets.Count > 0 Then 'Top Nets
                            If ExportTopSide Then
                                If bTopSequenceCreated = False Then
                                    If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, False) = False Then
                                        OutputStatus("ERROR Creating Top Sequence " & sTopSequenceName & " ID:" & sTopSequenceID, ResultsObject, TopLogFile, Nothing)
                                        bReturnValue = False
                                        Exit For
                                    Else
                                        bTopSequenceCreated = True
                                    End If
                                End If
                                If bTopSequenceCreated = True Then
                                    ' ReDim to -1 gives an empty array, so each side's pass starts
                                    ' with no known nets.
                                    ReDim asNetData(-1)
                                    For Each CommonNet In TopNets  'Create the net components and pins
                                        ' IncludeNet filters by net name; a net it rejects
                                        ' produces no component, pin or message.
                                        If IncludeNet(CommonNet.NetName) = True Then
                                            System.Windows.Forms.Application.DoEvents()
                                            sComponentID = ""
                                            ' A net whose common net cannot be found ends the top
                                            ' pass for this board. The jump skips the remaining
                                            ' nets but still goes through the pin count and sort
                                            ' stage for the nets already created.
                                            If FindTopCommonNet(CommonNet, RefDesPrefixOrder, CommonNetTop) = True Then
                                            Else
                                                OutputStatus("Unable to Find Top Common Net: " & mvarCommonNet & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                bReturnValue = False
                                                GoTo CreatedTopNet
                                            End If
                                            ' Linear search by name, so all nodes of one net
                                            ' become pins of one component. For nodes arriving as
                                            ' A, A, B, the first A creates a component, the second
                                            ' reuses its ID, and B creates a second component.
                                            For iNetData = 0 To asNetData.Length - 1
                                                If asNetData(iNetData).sNetName = CommonNet.NetName Then
                                                    sComponentID = asNetData(iNetData).sId
                                                    Exit For
                                                End If
                                            Next iNetData
                                            If sComponentID = "" Then
                                                ' The array's upper bound becomes its old length,
                                                ' which adds one entry: length 2 grows to indices 0
                                                ' to 2, and the new net goes at index 2.
                                                If CreateNetComponent(X, CommonNet, TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, "TOP", sComponentID, True) = True Then
                                                    ReDim Preserve asNetData(asNetData.Length)
                                                    OutputStatus("Created " & Boards.Item(X).RefDes & " B" & X & CommonNet.NetName & " Net in TOP Sequence", ResultsObject, TopLogFile, Nothing)
                                                    asNetData(asNetData.Length - 1).sId = sComponentID
                                                    asNetData(asNetData.Length - 1).sNetName = CommonNet.NetName
                                                    asNetData(asNetData.Length - 1).iNumberOfPins = 0
                                                Else
                                                    OutputStatus("ERROR Creating " & CommonNet.NetName, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                End If
                                            End If

                                            ' Pins are numbered from 1 in creation order and
                                            ' capped at mvarNetNodeLimit. With a limit of 10, a
                                            ' net that already has 10 pins gets its 11th node
                                            ' logged as not created and not counted.
                                            If iNetData >= asNetData.Length Then
                                                ' The net has no component, so no pin is created for this node.
                                            ElseIf asNetData(iNetData).iNumberOfPins < mvarNetNodeLimit Then
                                                If CreateNetPin(sComponentID, asNetData(iNetData).iNumberOfPins + 1, CommonNet, TopLogFile, BottomLogFile, "TOP", sTopCommonNetCompID, CommonNetTop) = True Then
                                                    OutputStatus("Created B" & X & CommonNet.NetName & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                    asNetData(iNetData).iNumberOfPins = asNetData(iNetData).iNumberOfPins + 1
                                                Else
                                                    OutputStatus("ERROR Creating " & CommonNet.NetName & " Net at " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                End If
                                            Else
                                                OutputStatus("Not Created Due To Limit" & CommonNet.NetName & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                            End If

                                        End If
                                    Next CommonNet
' Pin counts can only be stored once every node has been visited, so they are written here, after
' UpdateComponentTable. The first failing count or sort ends this loop with Exit For, and later
' nets get no count or sort.
CreatedTopNet:
                                    Call m_WorkstationDB.UpdateComponentTable()
                                    For iNetData = 0 To asNetData.Length - 1
                                        If m_WorkstationDB.SetNetNumberOfPins(asNetData(iNetData).sId, asNetData(iNetData).iNumberOfPins) = False Then
                                            OutputStatus("ERROR Creating " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            OutputStatus("Number Of Pins " & asNetData(iNetData).sNetName & " Set to " & CStr(asNetData(iNetData).iNumberOfPins), ResultsObject, TopLogFile, Nothing)
                                            ' Pins are sorted by the RefDesPrefixOrder list only
                                            ' when OrderRefDesPrefix is set, and only after their
                                            ' count has been stored.
                                            If OrderRefDesPrefix Then
                                                If m_WorkstationDB.SortNetPins(asNetData(iNetData).sId, RefDesPrefixOrder) = False Then
                                                    OutputStatus("ERROR Sorting Net Pins Top " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                    Exit For
                                                Else
                                                    OutputStatus("Sorting Net Pins  Top " & asNetData(iNetData).sNetName, ResultsObject, TopLogFile, Nothing)
                                                End If
                                            End If
                                        End If
                                    Next iNetData
                                End If
                            End If
                        End If
                        ' Bottom nets follow the same steps as the top nets. The bottom sequence
                        ' is created lazily, and the common net is looked up by
                        ' FindBottomCommonNet, which receives CommonNetTop as its third argument.
                        If BottomNets.Count > 0 Then 'Bottom Nets
                            If ExportBottomSide Then
                                If bBottomSequenceCreated = False Then
                                    If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, False) = False Then
                                        OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                        Exit For
                                    Else
                                        bBottomSequenceCreated = True
                                    End If
                                End If
                                If bBottomSequenceCreated = True Then
                                    ' Emptied again, so a net name met on both sides gets its own
                                    ' bottom component and its own pin numbering.
                                    ReDim asNetData(-1)
                                    For Each CommonNetBottom In BottomNets  'Create the net components and pins
                                        If IncludeNet(CommonNetBottom.NetName) = True Then
                                            System.Windows.Forms.Application.DoEvents()
                                            sComponentID = ""
                                            If FindBottomCommonNet(CommonNetBottom, RefDesPrefixOrder, CommonNetTop) Then
                                                ' Name lookup as in the top pass: a net seen earlier
                                                ' in this bottom pass reuses its component ID.
                                                For iNetData = 0 To asNetData.Length - 1
                                                    If asNetData(iNetData).sNetName = CommonNetBottom.NetName Then
                                                        sComponentID = asNetData(iNetData).sId
                                                        Exit For
                                                    End If
                                                Next iNetData
                                                If sComponentID = "" Then
                                                    If CreateNetComponent(X, CommonNetBottom, TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, "BOTTOM", sComponentID, True) = True Then
                                                        ReDim Preserve asNetData(asNetData.Length)
                                                        OutputStatus("Created " & Boards.Item(X).RefDes & " B" & X & CommonNetBottom.NetName & " Net in BOTTOM Sequence", ResultsObject, Nothing, BottomLogFile)
                                                        asNetData(asNetData.Length - 1).sId = sComponentID
                                                        asNetData(asNetData.Length - 1).sNetName = CommonNetBottom.NetName
                                                        asNetData(asNetData.Length - 1).iNumberOfPins = 0
                                                    Else
                                                        OutputStatus("ERROR Creating " & CommonNetBottom.NetName, ResultsObject, Nothing, BottomLogFile)
                                                        bReturnValue = False
                                                    End If
                                                End If
                                                ' Bottom pins are capped per net by the same
                                                ' mvarNetNodeLimit as top pins.
                                                If iNetData >= asNetData.Length Then
                                                    ' The net has no component, so no pin is created for this node.
                                                ElseIf asNetData(iNetData).iNumberOfPins < mvarNetNodeLimit Then
                                                    If CreateNetPin(sComponentID, asNetData(iNetData).iNumberOfPins + 1, CommonNetBottom, TopLogFile, BottomLogFile, "BOTTOM", sTopCommonNetCompID, CommonNetTop) = True Then
                                                        OutputStatus("Created B" & X & CommonNetBottom.NetName & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                        asNetData(iNetData).iNumberOfPins = asNetData(iNetData).iNumberOfPins + 1
                                                    Else
                                                        OutputStatus("ERROR Creating " & CommonNetBottom.NetName & " Net at " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                        bReturnValue = False
                                                    End If
                                                Else
                                                    OutputStatus("Not Created Due To Limit" & CommonNetBottom.NetName & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                End If
                                                ' Selecting the last list item scrolls the list to
                                                ' the newest message, and Refresh repaints it
                                                ' without waiting for the loop to end.
                                                ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                                ResultsObject.Refresh()
                                            Else
                                                OutputStatus("Unable to Find Bottom Common Net: " & mvarCommonNet & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                bReturnValue = False
                                                GoTo CreatedBottomNet
                                            End If

                                        End If
                                    Next CommonNetBottom
' Bottom pin counts and optional sorting are stored after the pass, the same way as for the top
' nets.
CreatedBottomNet:
                                    Call m_WorkstationDB.UpdateComponentTable()
                                    For iNetData = 0 To asNetData.Length - 1
                                        If m_WorkstationDB.SetNetNumberOfPins(asNetData(iNetData).sId, asNetData(iNetData).iNumberOfPins) = False Then
                                            OutputStatus("ERROR Creating " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            OutputStatus("Number Of Pins " & asNetData(iNetData).sNetName & " Set to " & CStr(asNetData(iNetData).iNumberOfPins), ResultsObject, Nothing, BottomLogFile)
                                            If OrderRefDesPrefix Then
                                                If m_WorkstationDB.SortNetPins(asNetData(iNetData).sId, RefDesPrefixOrder) = False Then
                                                    OutputStatus("ERROR Sorting Net Pins Top " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                    Exit For
                                                Else
                                                    OutputStatus("Sorting Net Pins  Top " & asNetData(iNetData).sNetName, ResultsObject, TopLogFile, Nothing)
                                                End If
                                            End If
                                        End If
                                    Next iNetData
                                End If
                            End If
                        End If
                    Next X
                Else 'Create nets for selected board
                    ' Selected-board net mode: the same stages as above for
                    ' Boards.Item(ExportBoardNumber + 1). With no board loop, a failed sequence
                    ' creation is only recorded.
                    For Y = 1 To BoardTypes.Count
                        If Boards.Item(ExportBoardNumber + 1).BoardType = BoardTypes.Item(Y).BoardID Then
                            Exit For
                        End If
                    Next Y
                    If Y <= BoardTypes.Count Then ' Board found
                        OutputStatus("Creating Nets, This may take several minutes...", ResultsObject, Nothing, Nothing)
                        ' A CreateNets failure is recorded and shown at once, but the later stages
                        ' still run on whatever the net collections hold.
                        If CreateNets(ExportBoardNumber + 1, BoardTypes.Item(Y)) = False Then
                            OutputStatus("ERROR Creating Nets", ResultsObject, TopLogFile, BottomLogFile)
                            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                            ResultsObject.Refresh()
                            bReturnValue = False

                        End If

                        If ExportOptomizeMethod = 1 Then
                            OutputStatus("Optimizing Nets, This may take several minutes...", ResultsObject, Nothing, Nothing)
                            If OptomizeNets(TopLogFile, BottomLogFile, ResultsObject) = False Then
                                OutputStatus("ERROR Optimizing Nets", ResultsObject, TopLogFile, BottomLogFile)
                                bReturnValue = False
                            End If


                        Else
                            For Each CommonNet In TopNets
                                CommonNet.OptomizeSequence = iNetCount
                            Next CommonNet
                            For Each CommonNetBottom In BottomNets
                                CommonNetBottom.OptomizeSequence = iNetCount
                            Next CommonNetBottom
                        End If
                        If TopNets.Count > 0 Then 'Top Nets
                            If ExportTopSide Then
                                If bTopSequenceCreated = False Then
                                    If CreateTopSequence(TopLogFile, sTopSequenceID, sTopSequenceName, False) = False Then
                                        OutputStatus("ERROR Creating Top Sequence " & sTopSequenceName & " ID:" & sTopSequenceID, ResultsObject, TopLogFile, Nothing)
                                        bReturnValue = False
                                    Else
                                        bTopSequenceCreated = True
                                    End If
                                End If
                                If bTopSequenceCreated = True Then
                                    ' Here the net components get -1 and False as board and last
                                    ' argument, where the all-boards pass gives the board number
                                    ' and True.
                                    ReDim asNetData(-1)
                                    For Each CommonNet In TopNets 'Create the net components and pins
                                        If IncludeNet(CommonNet.NetName) = True Then
                                            System.Windows.Forms.Application.DoEvents()
                                            sComponentID = ""
                                            ' i holds the asNetData index of the current net:
                                            ' either the match found by the search or the newly
                                            ' added last entry. The cap check and increment use
                                            ' that index, so a net met again gets its next pin
                                            ' number.
                                            If FindTopCommonNet(CommonNet, RefDesPrefixOrder, CommonNetTop) = True Then
                                                For iNetData = 0 To asNetData.Length - 1
                                                    If asNetData(iNetData).sNetName = CommonNet.NetName Then
                                                        sComponentID = asNetData(iNetData).sId
                                                        i = iNetData
                                                        Exit For
                                                    End If
                                                Next iNetData
                                                If sComponentID = "" Then
                                                    If CreateNetComponent(-1, CommonNet, TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, "TOP", sComponentID, False) = True Then
                                                        ReDim Preserve asNetData(asNetData.Length)
                                                        OutputStatus("Created " & CommonNet.NetName & " Net in TOP Sequence", ResultsObject, TopLogFile, Nothing)
                                                        i = asNetData.Length - 1
                                                        asNetData(i).sId = sComponentID
                                                        asNetData(i).sNetName = CommonNet.NetName
                                                        asNetData(i).iNumberOfPins = 0
                                                    Else
                                                        OutputStatus("ERROR Creating " & CommonNet.NetName, ResultsObject, TopLogFile, Nothing)
                                                        bReturnValue = False
                                                    End If
                                                End If
                                                If iNetData >= asNetData.Length Then
                                                    ' The net has no component, so no pin is created for this node.
                                                ElseIf asNetData(i).iNumberOfPins < mvarNetNodeLimit Then
                                                    If CreateNetPin(sComponentID, asNetData(i).iNumberOfPins + 1, CommonNet, TopLogFile, BottomLogFile, "TOP", sTopCommonNetCompID, CommonNetTop) = True Then
                                                        OutputStatus("Created Top " & CommonNet.NetName & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                        asNetData(i).iNumberOfPins = asNetData(i).iNumberOfPins + 1
                                                    Else
                                                        OutputStatus("ERROR Creating Top " & CommonNet.NetName & " Net at " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                        bReturnValue = False
                                                    End If
                                                Else
                                                    OutputStatus("Not Created Due To Limit Top " & CommonNet.NetName & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                End If
                                            Else
                                                OutputStatus("Unable to Find Top Common Net: " & mvarCommonNet & " Net Pin at node " & CommonNet.PinName, ResultsObject, TopLogFile, Nothing)
                                                bReturnValue = False
                                                GoTo CreatedBoardTopNet
                                            End If

                                        End If
                                    Next CommonNet
' Top pin counts are stored and optionally sorted after the pass, as in the all-boards branch.
CreatedBoardTopNet:
                                    Call m_WorkstationDB.UpdateComponentTable()
                                    For iNetData = 0 To asNetData.Length - 1
                                        If m_WorkstationDB.SetNetNumberOfPins(asNetData(iNetData).sId, asNetData(iNetData).iNumberOfPins) = False Then
                                            OutputStatus("ERROR Setting Number of Pins Top " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            OutputStatus("Number Of Pins Top " & asNetData(iNetData).sNetName & " Set to " & CStr(asNetData(iNetData).iNumberOfPins), ResultsObject, TopLogFile, Nothing)
                                            If OrderRefDesPrefix Then
                                                If m_WorkstationDB.SortNetPins(asNetData(iNetData).sId, RefDesPrefixOrder) = False Then
                                                    OutputStatus("ERROR Sorting Net Pins Top " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                    Exit For
                                                Else

                                                    OutputStatus("Sorting Net Pins Top " & asNetData(iNetData).sNetName, ResultsObject, TopLogFile, Nothing)
                                                End If
                                            End If
                                        End If
                                    Next iNetData
                                End If
                            End If
                        End If

                        If BottomNets.Count > 0 Then 'Bottom Nets
                            If ExportBottomSide Then
                                If bBottomSequenceCreated = False Then
                                    If CreateBottomSequence(BottomLogFile, sBottomSequenceID, sBottomSequenceName, False) = False Then
                                        OutputStatus("ERROR Creating Bottom Sequence " & sBottomSequenceName & " ID:" & sBottomSequenceID, ResultsObject, Nothing, BottomLogFile)
                                        bReturnValue = False
                                    Else
                                        bBottomSequenceCreated = True
                                    End If
                                End If
                                If bBottomSequenceCreated = True Then
                                    ReDim asNetData(-1)
                                    For Each CommonNetBottom In BottomNets 'Create the net components and pins
                                        If IncludeNet(CommonNetBottom.NetName) = True Then
                                            System.Windows.Forms.Application.DoEvents()
                                            sComponentID = ""
                                            ' Like the top pass, but iNetData itself serves as the
                                            ' entry index. After Exit For it points at the
                                            ' matching net; for a new net it is set to the last
                                            ' entry.
                                            If FindBottomCommonNet(CommonNetBottom, RefDesPrefixOrder, CommonNetTop) = True Then
                                                For iNetData = 0 To asNetData.Length - 1
                                                    If asNetData(iNetData).sNetName = CommonNetBottom.NetName Then
                                                        sComponentID = asNetData(iNetData).sId
                                                        Exit For
                                                    End If
                                                Next iNetData
                                                If sComponentID = "" Then
                                                    If CreateNetComponent(-1, CommonNetBottom, TopLogFile, BottomLogFile, sTopSequenceID, sBottomSequenceID, "BOTTOM", sComponentID, False) = True Then
                                                        ReDim Preserve asNetData(asNetData.Length)
                                                        OutputStatus("Created " & CommonNetBottom.NetName & " Net in BOTTOM Sequence", ResultsObject, Nothing, BottomLogFile)
                                                        iNetData = asNetData.Length - 1
                                                        asNetData(iNetData).sId = sComponentID
                                                        asNetData(iNetData).sNetName = CommonNetBottom.NetName
                                                        asNetData(iNetData).iNumberOfPins = 0
                                                    Else
                                                        OutputStatus("ERROR Creating " & CommonNetBottom.NetName, ResultsObject, Nothing, BottomLogFile)
                                                        bReturnValue = False
                                                    End If
                                                End If
                                                If iNetData >= asNetData.Length Then
                                                    ' The net has no component, so no pin is created for this node.
                                                ElseIf asNetData(iNetData).iNumberOfPins < mvarNetNodeLimit Then
                                                    If CreateNetPin(sComponentID, asNetData(iNetData).iNumberOfPins + 1, CommonNetBottom, TopLogFile, BottomLogFile, "BOTTOM", sTopCommonNetCompID, CommonNetTop) = True Then
                                                        OutputStatus("Created Bottom " & CommonNetBottom.NetName & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                        asNetData(iNetData).iNumberOfPins = asNetData(iNetData).iNumberOfPins + 1
                                                    Else
                                                        OutputStatus("ERROR Creating Bottom " & CommonNetBottom.NetName & " Net at " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                        bReturnValue = False
                                                    End If
                                                Else
                                                    OutputStatus("Not Created Due To Limit Bottom " & CommonNetBottom.NetName & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                End If
                                            Else
                                                OutputStatus("Unable to Find Bottom Common Net: " & mvarCommonNet & " Net Pin at node " & CommonNetBottom.PinName, ResultsObject, Nothing, BottomLogFile)
                                                bReturnValue = False
                                                GoTo CreatedBoardBottomNet
                                            End If

                                        End If
                                    Next CommonNetBottom
' Bottom pin counts and sorting are stored after the pass, with the first failure ending the loop.
CreatedBoardBottomNet:
                                    Call m_WorkstationDB.UpdateComponentTable()
                                    For iNetData = 0 To asNetData.Length - 1
                                        If m_WorkstationDB.SetNetNumberOfPins(asNetData(iNetData).sId, asNetData(iNetData).iNumberOfPins) = False Then
                                            OutputStatus("ERROR Creating Bottom " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, Nothing, BottomLogFile)
                                            bReturnValue = False
                                            Exit For
                                        Else
                                            OutputStatus("Number Of Pins Bottom " & asNetData(iNetData).sNetName & " Set to " & CStr(asNetData(iNetData).iNumberOfPins), ResultsObject, Nothing, BottomLogFile)
                                            If OrderRefDesPrefix Then
                                                If m_WorkstationDB.SortNetPins(asNetData(iNetData).sId, RefDesPrefixOrder) = False Then
                                                    OutputStatus("ERROR Sorting Net Pins Bottom " & asNetData(iNetData).sNetName & " Net at " & asNetData(iNetData).sId, ResultsObject, TopLogFile, Nothing)
                                                    bReturnValue = False
                                                    Exit For
                                                Else
                                                    OutputStatus("Sorting Net Pins Bottom " & asNetData(iNetData).sNetName, ResultsObject, TopLogFile, Nothing)
                                                End If
                                            End If
                                        End If
                                    Next iNetData
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The summary line goes to the list and to both logs while they are still open.
            If bReturnValue = True Then
                sCommands = "Process Completed Successfully " & Now
            Else
                sCommands = "Process Completed ** WITH ERRORS ** ! " & Now
            End If
            OutputStatus(sCommands, ResultsObject, TopLogFile, BottomLogFile)

            ' The logs are closed before the error dialog tells the user to check them.
            If Not (TopLogFile Is Nothing) Then
                TopLogFile.Close()
                TopLogFile = Nothing
            End If

            If Not (BottomLogFile Is Nothing) Then
                BottomLogFile.Close()
                BottomLogFile = Nothing
            End If

            fso = Nothing

            ' DoEvents lets the list show the summary before the error dialog appears.
            System.Windows.Forms.Application.DoEvents()
            ' The dialog appears only when some step cleared bReturnValue. Either way the function
            ' returns True.
            If bReturnValue = False Then
                sMessageTitle = "LanmeRo"
                sLogText = "Errors occurred during import, Check the list and the log files"
                DisplayError(sMessageTitle, sLogText)
            End If
            ScanFile = True
        Catch e As Exception
            sMessageTitle = "LanmeRo"
            sLogText = "Evrenia File Scan File:" & vbCrLf & e.Message & vbCrLf & e.StackTrace
            DisplayError(sMessageTitle, sLogText)
            If Not (TopLogFile Is Nothing) Then
                TopLogFile.Close()
                TopLogFile = Nothing
            End If

            If Not (BottomLogFile Is Nothing) Then
                BottomLogFile.Close()
                BottomLogFile = Nothing
            End If

            ScanFile = False
        End Try
    End Function

End Class
