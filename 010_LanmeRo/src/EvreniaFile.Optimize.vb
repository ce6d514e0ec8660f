Imports Scripting
Imports System.Math
Imports System.IO
Imports HWVDBDatabase
Imports AfrxComLib
Imports System.Data.OleDb

Partial Friend Class EvreniaFile



    ''' <summary>
    ''' Gives each top-side component a travel order of 1 to the top count, then numbers bottom-side
    ''' components after the top ones. Components that SideToProbe marks as both sides get no
    ''' number. It returns True, or False after DisplayError reports a runtime error.
    ''' </summary>
    Public Function OptomizeComponents(ByRef tsTopLog As TextStream, ByRef tsBottomLog As TextStream) As Boolean

        On Error GoTo PROC_ERR

        Dim BestComponentIndex As Integer


        Dim Components As Short
        Dim BotComponents As Integer
        Dim DistanceToTravel As Double
        Dim DistanceFromStart As Double
        Dim BestDistanceFromStart As Double
        Dim BestDistanceToTravel As Double
        Dim CurrentXPos As Double
        Dim CurrentYPos As Double
        Dim nextXPos As Double
        Dim nextYPos As Double
        Dim LastXPos As Double
        Dim LastYPos As Double
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim BN As Integer
        Dim sSide As String

        ' Set to True first. If an error jumps to PROC_ERR, the function returns False instead.
        OptomizeComponents = True

        ' The wait cursor is set back to the default only on the success path.
        Cursor.Current = Cursors.WaitCursor
        sSide = ""

        ' An ExportBoardNumber of -1 means every board in Boards is processed. Any other value is
        ' treated as zero-based, so it is read as item ExportBoardNumber + 1 of the one-based
        ' collection.
        If ExportBoardNumber = -1 Then
            For BN = 1 To Boards.Count

                'Get Board Type
                For j = 1 To BoardTypes.Count
                    ' Linear search for the board's type. If no BoardID matches, the loop leaves j
                    ' at BoardTypes.Count + 1, and the check below skips the board.
                    If Boards.Item(BN).BoardType = BoardTypes.Item(j).BoardID Then Exit For
                Next

                If j <= BoardTypes.Count Then
                    Components = 0
                    BotComponents = 0
                    For k = 1 To BoardTypes.Item(j).Components.Count
                        ' The first pass only counts components per side. These counts set how
                        ' many selection rounds the top and bottom loops run.
                        Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                            Case BoardSides.EvreniaBoth
                                'Do Nothing
                            Case BoardSides.EvreniaTop
                                Components = Components + 1
                            Case BoardSides.EvreniaBottom
                                BotComponents = BotComponents + 1
                        End Select
                    Next

                    'Optomize the Top Side Components
                    CurrentXPos = 0
                    CurrentYPos = 0
                    ' Each round scans every component that still has OptomizeSequence 0 and picks
                    ' one to take number i. Because a chosen component's sequence becomes
                    ' non-zero, it drops out of later rounds.
                    For i = 1 To Components
                        ' This starting value is larger than the distances the comparison expects,
                        ' so the first eligible component always becomes the first candidate.
                        BestDistanceFromStart = 9999999
                        BestDistanceToTravel = 9999999
                        LastXPos = CurrentXPos
                        LastYPos = CurrentYPos

                        For k = 1 To BoardTypes.Item(j).Components.Count

                            If BoardTypes.Item(j).Components.Item(k).OptomizeSequence = 0 Then

                                ' sSide is set for top or bottom components. For a component
                                ' probed from both sides or from neither, it is cleared so that
                                ' component joins neither selection.
                                Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                                    Case BoardSides.EvreniaBoth, BoardSides.EvreniaNone
                                        sSide = ""
                                    Case BoardSides.EvreniaTop
                                        sSide = "TOP"
                                    Case BoardSides.EvreniaBottom
                                        sSide = "BOTTOM"
                                End Select

                                If sSide = "TOP" Then

                                    ' The location of the component's first pin stands in for the
                                    ' whole component. The top side uses bMirror False, so X is
                                    ' negated before the spacers are added.
                                    nextXPos = ConvertXPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).XLoc), UnitOfMeasure, False, PanelSizeX)
                                    nextYPos = ConvertYPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).YLoc), UnitOfMeasure, PanelSizeY)
                                    DistanceToTravel = DistancePointToPoint(LastXPos, LastYPos, nextXPos, nextYPos)

                                    DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                                    ' The main rule is the smallest straight-line distance from
                                    ' the origin. For example, candidates at (3,4) and (6,8) give
                                    ' distances 5 and 10, so (3,4) wins whatever the current
                                    ' position is.
                                    If DistanceFromStart < BestDistanceFromStart Then
                                        BestDistanceToTravel = DistanceToTravel
                                        BestDistanceFromStart = DistanceFromStart
                                        BestComponentIndex = k

                                        CurrentXPos = nextXPos
                                        CurrentYPos = nextYPos

                                    Else
                                        ' Distance from the current position is used only to break
                                        ' an exact tie in distance from the origin. The closer of
                                        ' two equally distant candidates wins.
                                        If DistanceFromStart = BestDistanceFromStart Then
                                            If DistanceToTravel < BestDistanceToTravel Then
                                                BestDistanceToTravel = DistanceToTravel
                                                BestDistanceFromStart = DistanceFromStart
                                                BestComponentIndex = k

                                                CurrentXPos = nextXPos
                                                CurrentYPos = nextYPos
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next k

                        ' BestComponentIndex carries over from the previous round. If no candidate
                        ' qualifies in a round, the last chosen index is written again.
                        BoardTypes.Item(j).Components.Item(BestComponentIndex).OptomizeSequence = i
                    Next i

                    'Optimize The Bottom side Components
                    CurrentXPos = 0
                    CurrentYPos = 0
                    ' Bottom components are numbered after all top ones. With 5 top and 3 bottom
                    ' components, the bottom ones get 6, 7 and 8.
                    For i = 1 To BotComponents
                        BestDistanceFromStart = 9999999
                        BestDistanceToTravel = 9999999
                        LastXPos = CurrentXPos
                        LastYPos = CurrentYPos
                        For k = 1 To BoardTypes.Item(j).Components.Count

                            If BoardTypes.Item(j).Components.Item(k).OptomizeSequence = 0 Then

                                Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                                    Case BoardSides.EvreniaBoth, BoardSides.EvreniaNone
                                        sSide = ""
                                    Case BoardSides.EvreniaTop
                                        sSide = "TOP"
                                    Case BoardSides.EvreniaBottom
                                        sSide = "BOTTOM"
                                End Select

                                If sSide = "BOTTOM" Then

                                    ' The bottom side uses bMirror True. ConvertXPosition then
                                    ' returns the converted panel width plus X, instead of minus
                                    ' X.
                                    nextXPos = ConvertXPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).XLoc), UnitOfMeasure, True, PanelSizeX)
                                    nextYPos = ConvertYPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).YLoc), UnitOfMeasure, PanelSizeY)
                                    DistanceToTravel = DistancePointToPoint(LastXPos, LastYPos, nextXPos, nextYPos)

                                    DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                                    If DistanceFromStart < BestDistanceFromStart Then
                                        BestDistanceToTravel = DistanceToTravel
                                        BestDistanceFromStart = DistanceFromStart
                                        BestComponentIndex = k

                                        CurrentXPos = nextXPos
                                        CurrentYPos = nextYPos
                                    Else
                                        If DistanceFromStart = BestDistanceFromStart Then
                                            If DistanceToTravel < BestDistanceToTravel Then
                                                BestDistanceToTravel = DistanceToTravel
                                                BestDistanceFromStart = DistanceFromStart
                                                BestComponentIndex = k
                                                CurrentXPos = nextXPos
                                                CurrentYPos = nextYPos
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next k

                        BoardTypes.Item(j).Components.Item(BestComponentIndex).OptomizeSequence = Components + i
                    Next i
                End If
            Next BN
        Else

            'Get Board Type
            For j = 1 To BoardTypes.Count
                ' Single-board export uses the same type lookup and the same per-side selection as
                ' the all-boards branch, applied only to the chosen board.
                If Boards.Item(ExportBoardNumber + 1).BoardType = BoardTypes.Item(j).BoardID Then Exit For
            Next

            If j <= BoardTypes.Count Then
                For k = 1 To BoardTypes.Item(j).Components.Count
                    Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                        Case BoardSides.EvreniaBoth
                            'Do Nothing
                        Case BoardSides.EvreniaTop
                            Components = Components + 1
                        Case BoardSides.EvreniaBottom
                            BotComponents = BotComponents + 1
                    End Select
                Next

                'Optomize the Top Side Components
                CurrentXPos = 0
                CurrentYPos = 0
                ' Same selection as the all-boards branch. Each round picks the unsequenced top
                ' component closest to the origin, with ties broken by travel from the current
                ' point.
                For i = 1 To Components
                    BestDistanceFromStart = 9999999
                    BestDistanceToTravel = 9999999
                    LastXPos = CurrentXPos
                    LastYPos = CurrentYPos

                    For k = 1 To BoardTypes.Item(j).Components.Count

                        If BoardTypes.Item(j).Components.Item(k).OptomizeSequence = 0 Then

                            Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                                Case BoardSides.EvreniaBoth, BoardSides.EvreniaNone
                                    sSide = ""
                                Case BoardSides.EvreniaTop
                                    sSide = "TOP"
                                Case BoardSides.EvreniaBottom
                                    sSide = "BOTTOM"
                            End Select

                            If sSide = "TOP" Then

                                nextXPos = ConvertXPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).XLoc), UnitOfMeasure, False, PanelSizeX)
                                nextYPos = ConvertYPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).YLoc), UnitOfMeasure, PanelSizeY)
                                DistanceToTravel = DistancePointToPoint(LastXPos, LastYPos, nextXPos, nextYPos)

                                DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                                If DistanceFromStart < BestDistanceFromStart Then
                                    BestDistanceToTravel = DistanceToTravel
                                    BestDistanceFromStart = DistanceFromStart
                                    BestComponentIndex = k

                                    CurrentXPos = nextXPos
                                    CurrentYPos = nextYPos
                                Else
                                    If DistanceFromStart = BestDistanceFromStart Then
                                        If DistanceToTravel < BestDistanceToTravel Then
                                            BestDistanceToTravel = DistanceToTravel
                                            BestDistanceFromStart = DistanceFromStart
                                            BestComponentIndex = k
                                            CurrentXPos = nextXPos
                                            CurrentYPos = nextYPos

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next k

                    BoardTypes.Item(j).Components.Item(BestComponentIndex).OptomizeSequence = i
                Next i

                'Optimize The Bottom side Components
                CurrentXPos = 0
                CurrentYPos = 0
                ' Bottom rounds run after the top rounds, so the numbering continues from
                ' Components + 1.
                For i = 1 To BotComponents
                    BestDistanceFromStart = 9999999
                    BestDistanceToTravel = 9999999
                    LastXPos = CurrentXPos
                    LastYPos = CurrentYPos
                    For k = 1 To BoardTypes.Item(j).Components.Count

                        If BoardTypes.Item(j).Components.Item(k).OptomizeSequence = 0 Then

                            Select Case SideToProbe(BoardTypes.Item(j).Components.Item(k).Side, BoardTypes.Item(j).Components.Item(k).DeviceClass)

                                Case BoardSides.EvreniaBoth, BoardSides.EvreniaNone
                                    sSide = ""
                                Case BoardSides.EvreniaTop
                                    sSide = "TOP"
                                Case BoardSides.EvreniaBottom
                                    sSide = "BOTTOM"
                            End Select

                            If sSide = "BOTTOM" Then

                                nextXPos = ConvertXPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).XLoc), UnitOfMeasure, True, PanelSizeX)
                                nextYPos = ConvertYPosition(GetStringValue(BoardTypes.Item(j).Components.Item(k).Pins.Item(1).YLoc), UnitOfMeasure, PanelSizeY)
                                DistanceToTravel = DistancePointToPoint(LastXPos, LastYPos, nextXPos, nextYPos)

                                DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                                If DistanceFromStart < BestDistanceFromStart Then
                                    BestDistanceToTravel = DistanceToTravel
                                    BestDistanceFromStart = DistanceFromStart
                                    BestComponentIndex = k

                                    CurrentXPos = nextXPos
                                    CurrentYPos = nextYPos
                                Else
                                    If DistanceFromStart = BestDistanceFromStart Then
                                        If DistanceToTravel < BestDistanceToTravel Then
                                            BestDistanceToTravel = DistanceToTravel
                                            BestDistanceFromStart = DistanceFromStart
                                            BestComponentIndex = k
                                            CurrentXPos = nextXPos
                                            CurrentYPos = nextYPos
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next k

                    BoardTypes.Item(j).Components.Item(BestComponentIndex).OptomizeSequence = Components + i
                Next i
            End If
        End If

        Cursor.Current = Cursors.Default

        Exit Function

PROC_ERR:

        ' Errors are reported to the user and the function returns False. Any sequence numbers
        ' already assigned stay in place.
        DisplayError("LanmeRo", "Evrenia File Optimize Components")
        Return False

    End Function
    ''' <summary>
    ''' Orders TopNets and then BottomNets using the nets' own XLocation and YLocation, with no unit
    ''' or panel conversion. It writes a progress line to lbResults for each net and returns False
    ''' only after an error.
    ''' </summary>
    Public Function OptomizeNets(ByRef tsTopLog As TextStream, ByRef tsBottomLog As TextStream, lbResults As System.Windows.Forms.ListBox) As Boolean

        On Error GoTo PROC_ERR

        Dim NextDistanceFromStart As Double
        Dim NextDistanceToTravel As Double
        Dim DistanceToTravel As Double
        Dim DistanceFromStart As Double
        Dim CurrentXPos As Double
        Dim CurrentYPos As Double
        Dim nextXPos As Double
        Dim nextYPos As Double
        Dim i1Net As EvreniaNet
        Dim iNet As EvreniaNet
        Dim NextNet As EvreniaNet
        Dim curNet As EvreniaNet
        Dim index As Integer


        Cursor.Current = Cursors.WaitCursor
        OptomizeNets = True
        CurrentXPos = 0
        CurrentYPos = 0
        index = 0
        ' The outer loop runs once per net and only counts rounds. Index is the sequence number
        ' given out in each round, and the inner loop chooses which net receives it.
        For Each i1Net In TopNets
            index = index + 1

            ' Reset every round so the first unsequenced net in the inner scan always becomes the
            ' candidate.
            NextDistanceToTravel = 9999999
            NextDistanceFromStart = 9999999

            ' Refresh repaints the list box so each progress line shows while the loop is still
            ' running.
            lbResults.Items.Add("Optimizing Top Net: " & i1Net.NetName)
            lbResults.SelectedIndex = ResultsObject.Items.Count - 1
            lbResults.Refresh()

            ' Cleared every round so a round that finds no unsequenced net assigns nothing.
            NextNet = Nothing
            For Each iNet In TopNets
                If iNet.OptomizeSequence = 0 Then

                    nextXPos = iNet.XLocation
                    nextYPos = iNet.YLocation

                    DistanceToTravel = DistancePointToPoint(CurrentXPos, CurrentYPos, nextXPos, nextYPos)
                    DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                    ' Nearest to the origin wins. On an exact tie, the net closer to the current
                    ' position wins, the same rule OptomizeComponents uses.
                    If DistanceFromStart < NextDistanceFromStart Then
                        NextDistanceToTravel = DistanceToTravel
                        NextDistanceFromStart = DistanceFromStart
                        NextNet = iNet
                        CurrentXPos = nextXPos
                        CurrentYPos = nextYPos
                    Else
                        If DistanceFromStart = NextDistanceFromStart Then
                            If DistanceToTravel < NextDistanceToTravel Then
                                NextDistanceToTravel = DistanceToTravel
                                NextDistanceFromStart = DistanceFromStart
                                NextNet = iNet
                                CurrentXPos = nextXPos
                                CurrentYPos = nextYPos
                            End If
                        End If
                    End If
                End If
            Next iNet

            If NextNet IsNot Nothing Then
                NextNet.OptomizeSequence = index
            End If

        Next i1Net

        CurrentXPos = 0
        CurrentYPos = 0
        index = 0
        ' The bottom pass restarts both the current position and the index counter. Bottom nets
        ' are therefore numbered from 1 independently of the top nets.
        For Each i1Net In BottomNets
            index = index + 1

            NextDistanceToTravel = 9999999
            NextDistanceFromStart = 9999999

            lbResults.Items.Add("Optimizing Bottom Net: " & i1Net.NetName)
            lbResults.SelectedIndex = ResultsObject.Items.Count - 1
            lbResults.Refresh()

            NextNet = Nothing
            For Each iNet In BottomNets
                If iNet.OptomizeSequence = 0 Then

                    nextXPos = iNet.XLocation
                    nextYPos = iNet.YLocation

                    DistanceToTravel = DistancePointToPoint(CurrentXPos, CurrentYPos, nextXPos, nextYPos)
                    DistanceFromStart = DistancePointToPoint(0, 0, nextXPos, nextYPos)

                    If DistanceFromStart < NextDistanceFromStart Then
                        NextDistanceToTravel = DistanceToTravel
                        NextDistanceFromStart = DistanceFromStart
                        NextNet = iNet
                        CurrentXPos = nextXPos
                        CurrentYPos = nextYPos
                    Else
                        If DistanceFromStart = NextDistanceFromStart Then
                            If DistanceToTravel < NextDistanceToTravel Then
                                NextDistanceToTravel = DistanceToTravel
                                NextDistanceFromStart = DistanceFromStart
                                NextNet = iNet
                                CurrentXPos = nextXPos
                                CurrentYPos = nextYPos
                            End If
                        End If
                    End If
                End If
            Next iNet

            ' The number goes to the unsequenced net the inner loop chose.
            curNet = NextNet
            If curNet IsNot Nothing Then
                curNet.OptomizeSequence = index
            End If

        Next i1Net

        Cursor.Current = Cursors.Default

        Exit Function

PROC_ERR:

        DisplayError("LanmeRo", "Evrenia File Optimize Nets")
        Return False

    End Function

    ''' <summary>
    ''' Moves an X coordinate into the board's unit and applies the panel spacer layout selected by
    ''' ExportBoardSpacers. On a runtime error it reports the error and returns 0.
    ''' </summary>
    Public Function ConvertXPosition(ByVal dValue As Double, ByVal sUnitofMeasure As String, ByVal bMirror As Boolean, ByVal dPanelX As Double, _
                                     Optional ByVal dPanelPositionX As Double = 0, Optional ByVal dPanelPositionY As Double = 0, Optional ByVal dPanelRotation As Double = 0) As Double

        On Error GoTo PROC_ERR

        Dim dReturn As Double
        Dim dSpacer As Double
        Dim dVSpacer As Double

        ' The board's X position on the panel is added before the conversion, so multiple boards
        ' are shifted by their own offsets.
        dValue = dValue + dPanelPositionX

        ' When mirrored, the result is the converted panel width plus the value. Otherwise the
        ' value is simply negated. For example, an X of 1.5 with panel offset 0.5 becomes 2.0,
        ' then -2.0 when not mirrored, before conversion.
        If bMirror = True Then
            dReturn = ConvertCoordnate(sUnitofMeasure, m_BoardUnitOfMeasure, dPanelX) + ConvertCoordnate(sUnitofMeasure, m_BoardUnitOfMeasure, dValue)
        Else
            dReturn = ConvertCoordnate(sUnitofMeasure, m_BoardUnitOfMeasure, (-1 * dValue))
        End If

        ' Both spacer sizes are given in mils and converted into the board unit, so the added gap
        ' has the same physical size whatever unit the board uses.
        dSpacer = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, 800)
        dVSpacer = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, 2500)

        ' Modes 0 and 1 add only the absolute converted 2500 mil spacer. Modes 2 and 3 also add
        ' the 800 mil spacer. Any other mode adds nothing.
        Select Case ExportBoardSpacers

            Case 0
                ConvertXPosition = dReturn + System.Math.Abs(dVSpacer)
            Case 1
                ConvertXPosition = dReturn + System.Math.Abs(dVSpacer)
            Case 2
                ConvertXPosition = dReturn + System.Math.Abs(dVSpacer) + dSpacer
            Case 3
                ConvertXPosition = dReturn + System.Math.Abs(dVSpacer) + dSpacer
            Case Else
                ConvertXPosition = dReturn

        End Select
        Exit Function


PROC_ERR:
        DisplayError("LanmeRo", "Evrenia File Convert X Position")
        Exit Function
    End Function

    ''' <summary>
    ''' Flips Y by measuring down from the panel's height, then adds the spacer layout selected by
    ''' ExportBoardSpacers. On an error it returns Nothing, which a Double reads as 0.
    ''' </summary>
    Public Function ConvertYPosition(ByVal dValue As Double, ByVal sUnitofMeasure As String, ByVal dPanelSizeY As Double, _
                                     Optional ByVal dPanelPositionX As Double = 0, Optional ByVal dPanelPositionY As Double = 0, Optional ByVal dPanelRotation As Double = 0) As Double

        On Error GoTo PROC_ERR

        Dim dReturn As Double
        Dim dSpacer As Double
        Dim dHSpacer As Double

        ' The board's Y position on the panel is added before the conversion.
        dValue = dValue + dPanelPositionY

        ' Both the panel height and the value are converted before the subtraction. For example, a
        ' height of 10 and a Y of 3 give 7 in board units.
        dReturn = ConvertCoordnate(sUnitofMeasure, m_BoardUnitOfMeasure, dPanelSizeY) - ConvertCoordnate(sUnitofMeasure, m_BoardUnitOfMeasure, dValue)

        dSpacer = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, 800)
        dHSpacer = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, 200)

        'Now add the horizontal panel gap between boards.

        Select Case ExportBoardSpacers

            ' Every listed mode adds the 200 mil spacer. Modes 1 and 3 also add the 800 mil
            ' spacer, so these vertical offsets differ from the X modes, where 2 and 3 add it.
            Case 0
                'Both boards
                ConvertYPosition = dReturn + dHSpacer
            Case 1
                ConvertYPosition = dReturn + dHSpacer + dSpacer
            Case 2
                ConvertYPosition = dReturn + dHSpacer
            Case 3
                ConvertYPosition = dReturn + dHSpacer + dSpacer

            Case Else
                ConvertYPosition = dReturn

        End Select
        Exit Function


PROC_ERR:

        DisplayError("LanmeRo", "Evrenia File Convert Y Position")
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one Components record for a component that is tested and not excluded, writes a
    ''' summary to the top or bottom log, and adds the record through m_WorkstationDB. On success,
    ''' sComponentId receives the new id. Other components return the default False without writing
    ''' anything.
    ''' </summary>
    Public Function CreateComponent(ByRef iBoardNumber As Short, ByRef sTopSequenceName As String, ByRef sBottomSequenceName As String, ByRef cComponent As EvreniaComponent, ByRef tsTopLog As TextStream, ByRef tsBottomLog As TextStream, ByRef sTopSequenceID As String, ByRef sBottomSequenceId As String, ByRef sSide As String, ByRef sComponentId As String, ByVal bMultipleBoards As Boolean) As Boolean

        Dim iReturn As Integer
        Dim dPartOffset As Double
        Dim sOptions As String
        Dim sOption() As String
        Dim tsLog As TextStream
        Dim o() As Object
        Dim sOffset As String

        Try
            If cComponent.Test = True And cComponent.Exclude = False Then
                ' The options are a single tab-separated registry string. Its positions 3 to 10
                ' drive the offset, recheck, marker, testing flags and the two numeric limits used
                ' below.
                sOptions = m_WorkstationDB.GetRegistrySetting("Options\Component", "Options")

                If sOptions <> "" Then
                    sOption = Split(sOptions, vbTab)
                Else
                    ' When the registry has no options, an 11-element array is filled with
                    ' defaults. Slot 8 is left empty, and later code reads only slots 3 to 7, 9
                    ' and 10.
                    ReDim sOption(10)
                    sOption(3) = "0"
                    sOption(4) = "Recheck"
                    sOption(5) = "None"
                    sOption(6) = "True"
                    sOption(7) = "False"
                    sOption(9) = "3"
                    sOption(10) = "100"
                End If

                ' The record array is sized from the table's column count. Each slot below is
                ' filled by position, so its order must match the Components table's columns.
                ReDim o(m_WorkstationDB.GetColumnCount("Components") - 1)

                Dim componentId As Integer

                o(0) = Nothing
                ' Any side other than the exact text "TOP" is handled as bottom, for both the log
                ' and the sequence id.
                If sSide = "TOP" Then
                    tsLog = tsTopLog
                    o(1) = CLng(sTopSequenceID)
                Else

                    tsLog = tsBottomLog
                    o(1) = CLng(sBottomSequenceId)
                End If

                ' With several boards, the board number is put in front of the reference so that
                ' components on different boards stay distinct. For example, board 2 and R5 give
                ' "B2R5".
                If bMultipleBoards = True Then
                    tsLog.WriteLine("Component: B" & iBoardNumber & cComponent.RefDes)
                    o(2) = "B" & iBoardNumber & cComponent.RefDes
                Else
                    tsLog.WriteLine("Component: " & cComponent.RefDes)
                    o(2) = cComponent.RefDes
                End If
                o(3) = cComponent.DeviceClass
                tsLog.WriteLine("  Type: " & cComponent.DeviceClass)
                o(4) = cComponent.PartNumber
                tsLog.WriteLine("  Replacement: " & cComponent.PartNumber)
                o(5) = ""

                ' If prober then marker can only be prober
                o(6) = "Multi"
                o(7) = cComponent.PartNumber
                tsLog.WriteLine("  Part Number: " & cComponent.PartNumber)
                o(8) = cComponent.Package
                tsLog.WriteLine("  Part Package: " & cComponent.Package)
                '' Set Part Marker as prober
                o(9) = sOption(5)

                ' An empty pin count is filled from the number of pins in the collection, and the
                ' value is saved back onto the component.
                If cComponent.NumberOfPins = "" Then cComponent.NumberOfPins = cComponent.Pins.Count.ToString
                o(10) = cComponent.NumberOfPins
                tsLog.WriteLine("  Number Of Pins: " & cComponent.NumberOfPins)
                '' Set the Prober Option
                o(11) = "Prober"
                o(12) = sOption(4)
                ' Option 3 selects a part offset in mils, 8, 16, 24 or 48 for 0 to 3, and 0 for
                ' anything else. For example, "2" gives 24 mils, which is then converted into the
                ' board unit.
                Select Case sOption(3)
                    Case 0 : dPartOffset = 8
                    Case 1 : dPartOffset = 16

                    Case 2 : dPartOffset = 24
                    Case 3 : dPartOffset = 48
                    Case Else : dPartOffset = 0
                End Select

                dPartOffset = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, dPartOffset)
                ' Up to five decimal places are kept, with trailing zeros dropped, so a whole
                ' number is written without a decimal part.
                sOffset = Format(dPartOffset, "0.#####")

                o(13) = sOffset
                ' The option strings must read as "True" or "False", or CBool raises an error that
                ' ends in the Catch block.
                o(14) = CBool(sOption(7)) ' Optimise pins
                o(15) = CBool(sOption(6)) ' Resistance Testing

                o(16) = cComponent.Value
                tsLog.WriteLine("  Value: " & cComponent.Value)
                o(17) = cComponent.PTol
                o(18) = cComponent.NTol
                ' Val reads the option's leading number, so the default "100" gives 100 and "3"
                ' gives 3. Text with no number gives 0.
                o(19) = CInt(Val(sOption(10)))
                o(20) = CInt(Val(sOption(9)))
                ' Bottom-side X is mirrored, as for the pins; both branches pass this board's
                ' panel position and rotation.
                If sSide = "TOP" Then
                    o(21) = ConvertXPosition(GetStringValue(cComponent.XLoc), UnitOfMeasure, False, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                    o(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(cComponent.YLoc), UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                    o(23) = 0
                Else
                    o(21) = ConvertXPosition(GetStringValue(cComponent.XLoc), UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                    o(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(cComponent.YLoc), UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                    o(23) = 0
                End If

                ' Each side keeps its own counter, so top and bottom components are numbered 1, 2,
                ' 3 separately in the order they are created.
                If sSide = "TOP" Then
                    m_TopComponentOrderNumber = m_TopComponentOrderNumber + 1
                    o(24) = m_TopComponentOrderNumber
                Else
                    m_BottomComponentOrderNumber = m_BottomComponentOrderNumber + 1
                    o(24) = m_BottomComponentOrderNumber
                End If
                o(25) = "Component"
                o(26) = System.DBNull.Value
                o(27) = System.DBNull.Value
                o(28) = False
                o(29) = "" '''notes
                o(NumberOfColumnInPin) = cComponent.Side
                o(31) = ""
                o(32) = True '''test


                'Update the Component database table
                iReturn = m_WorkstationDB.AddComponent(o, componentId)
                ' The call counts as failed when it returns non-zero, or when it returns 0 with a
                ' component id of -1. Only the -1 case is written to the log.
                If iReturn = 0 Then
                    sComponentId = componentId.ToString
                    m_PinOrderNumber = 0
                    ' The pin order counter has already been reset before this check, even when
                    ' the id turns out to be -1.
                    If CDbl(sComponentId) = -1 Then
                        If bMultipleBoards = True Then
                            tsLog.WriteLine("Unable to add Component: B" & iBoardNumber & cComponent.RefDes)
                        Else
                            tsLog.WriteLine("Unable to add Component: " & cComponent.RefDes)
                        End If
                        CreateComponent = False
                        Exit Function 'goto next component.
                    End If
                Else
                    CreateComponent = False
                    Exit Function 'goto next component.
                End If

                CreateComponent = True
            End If

        Catch ex As Exception
            ' The log is picked again here because the error may happen before tsLog was assigned
            ' in the Try block.
            If sSide = "TOP" Then
                tsLog = tsTopLog
            Else
                tsLog = tsBottomLog
            End If
            tsLog.WriteLine("Evrenia File Create Component: " & ex.Message)
            CreateComponent = False
            Exit Function
        End Try

    End Function

End Class
