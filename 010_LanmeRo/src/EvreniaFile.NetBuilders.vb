Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms

Partial Friend Class EvreniaFile


#Region "CreateTestpointNets - Create and add the testpoint nets to the database."
    ''' <summary>
    ''' Walks the test points of one board and adds each to TopNets or BottomNets, but only to the
    ''' list named by sSide. Coordinates are converted using that board's panel location and
    ''' rotation. A test point with no side but with a net name takes its side from the board-type
    ''' component whose RefDes equals the test point's PinNumber. It returns True only if every test
    ''' point was handled without an exception.
    ''' </summary>
    Public Function CreateTestpointNets(ByRef iBoardNumber As Short, ByRef tpTestPoints As TestPoints, ByRef sSide As String) As Boolean
        '----------------------------------------------------------------
        ' Purpose : Create and add the testpoint nets to the database.
        ' Inputs  : iBoardNumber - the number of the board you want to
        '                          add this testpoint to.,tpTestPoints - the testpoints to add
        '                          to the file.
        ' Return  : True - successfully created the testpoint.
        '           False - unsuccessful.
        '----------------------------------------------------------------

        Dim dXPosition, dYPosition As Double
        Dim i, j As Integer
        Dim sNetName As String
        Dim bDupe As Boolean
        Dim exErr As Exception
        Try

            ' The collections are 1-based, so the loop runs from 1 through Count. An empty
            ' collection adds nothing and still returns True.
            For j = 1 To tpTestPoints.Count
                bDupe = False
                Cursor.Current = Cursors.WaitCursor
                ' The net name is the test point RefDes with a "TP:" prefix, so RefDes "5" becomes
                ' "TP:5". Pin nets and via nets use no such prefix.
                sNetName = "TP:" & tpTestPoints.Item(j).RefDes
                OutputStatus("Creating Test Point Net: " & sNetName, ResultsObject, Nothing, Nothing)
                ' Side inference runs only when Side is empty and NetName is not. A test point
                ' with an explicit side keeps it, and one with neither a side nor a net name stays
                ' blank and is skipped below.
                If tpTestPoints.Item(j).Side = "" _
                    AndAlso tpTestPoints.Item(j).NetName <> "" Then

                    'The side of board which component is on.
                    bDupe = False
                    ' Linear search of the board type's components for a RefDes equal to the test
                    ' point's PinNumber. Exit For leaves i on the match, which the Select below
                    ' relies on.
                    For i = 1 To BoardTypes.Item(iBoardNumber).Components.Count
                        If BoardTypes.Item(iBoardNumber).Components.Item(i).RefDes _
                            = tpTestPoints.Item(j).PinNumber Then
                            'Found a component
                            bDupe = True
                            Exit For
                        End If
                    Next

                    ' When no component matches, i has run past Count and is not used. Side stays
                    ' empty, so the point matches no case below and no net is created.
                    If bDupe Then

                        ' The side is written back onto the test point itself. A later call for
                        ' the other side therefore sees TOP or BOTTOM and skips this lookup. Both,
                        ' None and any other result leave Side empty, so those points are never
                        ' added to either list.
                        Select Case SideToProbe(BoardTypes.Item(iBoardNumber).Components.Item(i).Side,
                                                BoardTypes.Item(iBoardNumber).Components.Item(i).DeviceClass)

                            Case BoardSides.EvreniaTop
                                tpTestPoints.Item(j).Side = "TOP"

                            Case BoardSides.EvreniaBottom
                                tpTestPoints.Item(j).Side = "BOTTOM"

                            Case BoardSides.EvreniaBoth
                                tpTestPoints.Item(j).Side = ""

                            Case BoardSides.EvreniaNone
                                tpTestPoints.Item(j).Side = ""

                            Case Else
                                tpTestPoints.Item(j).Side = ""

                        End Select
                    End If
                End If

                'Create the net.
                Select Case UCase(tpTestPoints.Item(j).Side)

                    ' The point's side is upper-cased before matching, but sSide is compared
                    ' exactly. The caller must therefore pass "TOP" or "BOTTOM" in capitals, or
                    ' nothing is added.
                    Case "TOP"
                        If sSide = "TOP" Then

                            ' An empty location becomes 0 directly, without the board offset or
                            ' rotation applied to non-empty values. A blank coordinate therefore
                            ' lands at 0 whatever the board position.
                            If tpTestPoints.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                ' For top-side nets the Boolean passed to ConvertXPosition is
                                ' False, and for bottom-side nets it is True. That flag is the
                                ' only difference between the two X conversions. ConvertYPosition
                                ' takes no side flag.
                                dXPosition = ConvertXPosition(GetStringValue(tpTestPoints.Item(j).XLoc),
                                                              UnitOfMeasure, False, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If tpTestPoints.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(tpTestPoints.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            ' The net is stored under the test point's NetName, with the
                            ' TP-prefixed name, the converted position and an empty last argument.
                            TopNets.Add(tpTestPoints.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If
                    Case "BOTTOM"
                        If sSide = "BOTTOM" Then

                            If tpTestPoints.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                ' Same conversion as the top case, except the Boolean argument is
                                ' True for the bottom side.
                                dXPosition = ConvertXPosition(GetStringValue(tpTestPoints.Item(j).XLoc),
                                                              UnitOfMeasure, True, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If tpTestPoints.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(tpTestPoints.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            BottomNets.Add(tpTestPoints.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If
                    ' A BOTH point goes into whichever list sSide selects. Calling once with "TOP"
                    ' and once with "BOTTOM" therefore puts it in both lists, with the X position
                    ' converted differently each time.
                    Case "BOTH"
                        If sSide = "TOP" Then

                            If tpTestPoints.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(tpTestPoints.Item(j).XLoc),
                                                              UnitOfMeasure, False, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If tpTestPoints.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(tpTestPoints.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            TopNets.Add(tpTestPoints.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If

                        If sSide = "BOTTOM" Then

                            If tpTestPoints.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(tpTestPoints.Item(j).XLoc),
                                                              UnitOfMeasure, True, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If tpTestPoints.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(tpTestPoints.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            BottomNets.Add(tpTestPoints.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If

                    ' NONE, like any unrecognised or empty side, creates no net.
                    Case "NONE"

                End Select

            Next
            ' True is set only after the whole loop completes.
            CreateTestpointNets = True

        Catch exErr
            ' Any exception stops the loop at the current test point and returns False. Nets
            ' already added to TopNets or BottomNets stay there, and the cursor is not reset here.
            CreateTestpointNets = False
        End Try
    End Function
#End Region
#Region "CreatePinNets - Create all of the component pins as nets."
    ''' <summary>
    ''' Adds a net for every pin of every component that is not excluded and is marked Test, placing
    ''' it in TopNets or BottomNets according to SideToProbe for that component. Only pins whose
    ''' side matches sSide are added. Components probed from both sides get no pin nets. Coordinates
    ''' use the same board offset and rotation conversion as the test point and via methods.
    ''' </summary>
    Public Function CreatePinNets(ByRef iBoardNumber As Short, ByRef EvreniaComponents As Components, ByRef sSide As String) As Boolean
        '-------------------------------------------------------------------------
        ' Purpose : Create all of the component pins as nets.
        ' Inputs  : iBoardNumber - the number of the board you want to
        '                          add these pins to.,EvreniaComponents - the components
        '                          whose pins to add to the file.
        ' Return  : True - successfully created the pin nets.
        '           False - unsuccessful.
        '-------------------------------------------------------------------------
        Dim dXPosition, dYPosition As Double
        Dim i, j As Integer
        Dim sNetName As String
        Dim exErr As Exception

        Try

            ' The component loop is 1-based. Exclude is checked first, so an excluded component's
            ' pins are neither named nor reported.
            For i = 1 To EvreniaComponents.Count
                'We don't create nets for components that are marked excluded.
                If Not EvreniaComponents.Item(i).Exclude Then

                    'Loop through the pins of the component.
                    For j = 1 To EvreniaComponents.Item(i).Pins.Count
                        Cursor.Current = Cursors.WaitCursor

                        ' The pin net name joins RefDes and PinName with a hyphen, so pin 3 of U1
                        ' becomes "U1-3".
                        sNetName = EvreniaComponents.Item(i).RefDes & "-" & EvreniaComponents.Item(i).Pins.Item(j).PinName

                        ' A status line is written for every pin of a non-excluded component, even
                        ' when the component is not marked Test and no net follows.
                        OutputStatus("Creating Pin Net: " & sNetName, ResultsObject, Nothing, Nothing)

                        'Create the net.
                        If EvreniaComponents.Item(i).Test Then

                            'The side of board which component is on.
                            Select Case SideToProbe(EvreniaComponents.Item(i).Side, EvreniaComponents.Item(i).DeviceClass)

                                ' Unlike test points and vias, a component's side here comes only
                                ' from SideToProbe of the component's own side and device class,
                                ' not from any per-pin value.
                                Case BoardSides.EvreniaTop
                                    If sSide = "TOP" Then

                                        If EvreniaComponents.Item(i).Pins.Item(j).XLoc = "" Then
                                            dXPosition = 0
                                        Else
                                            ' An empty pin location becomes 0 with no board
                                            ' offset. Otherwise the value is converted with the
                                            ' top-side flag False.
                                            dXPosition = ConvertXPosition(
                                                GetStringValue(EvreniaComponents.Item(i).Pins.Item(j).XLoc),
                                                UnitOfMeasure, False, PanelSizeX, Boards.Item(iBoardNumber).XLocation,
                                                Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                                        End If
                                        If EvreniaComponents.Item(i).Pins.Item(j).YLoc = "" Then
                                            dYPosition = 0
                                        Else
                                            dYPosition = ConvertYPosition(
                                                GetStringValue(EvreniaComponents.Item(i).Pins.Item(j).YLoc),
                                                UnitOfMeasure, PanelSizeY,
                                                Boards.Item(iBoardNumber).XLocation,
                                                Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                                        End If
                                        ' The pin's own NetName is the key, so several pins on the
                                        ' same electrical net each add their own entry under that
                                        ' net name.
                                        TopNets.Add(EvreniaComponents.Item(i).Pins.Item(j).NetName, sNetName, dXPosition,
                                                    dYPosition, "")

                                    End If

                                ' This is the bottom-side case: it runs only when sSide is
                                ' "BOTTOM", and the X conversion passes True instead of False.
                                Case BoardSides.EvreniaBottom
                                    If sSide = "BOTTOM" Then

                                        If EvreniaComponents.Item(i).Pins.Item(j).XLoc = "" Then
                                            dXPosition = 0
                                        Else
                                            dXPosition = ConvertXPosition(
                                                GetStringValue(EvreniaComponents.Item(i).Pins.Item(j).XLoc), UnitOfMeasure,
                                                True, PanelSizeX, Boards.Item(iBoardNumber).XLocation,
                                                Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                                        End If
                                        If EvreniaComponents.Item(i).Pins.Item(j).YLoc = "" Then
                                            dYPosition = 0
                                        Else
                                            dYPosition = ConvertYPosition(
                                                GetStringValue(EvreniaComponents.Item(i).Pins.Item(j).YLoc), UnitOfMeasure,
                                                PanelSizeY,
                                                Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation,
                                                Boards.Item(iBoardNumber).Rotation)
                                        End If
                                        BottomNets.Add(EvreniaComponents.Item(i).Pins.Item(j).NetName, sNetName,
                                                       dXPosition, dYPosition, "")

                                    End If

                                ' Components probed from both sides, and any other SideToProbe
                                ' result, produce no pin nets on either side.
                                Case BoardSides.EvreniaBoth

                            End Select

                            ' The cursor is reset only for tested components. For untested ones it
                            ' stays the wait cursor set at the top of the pin loop.
                            Cursor.Current = Cursors.Default
                        End If
                    Next
                End If

            Next
            ' Returns True only once every component and pin has been visited.
            CreatePinNets = True

        Catch exErr
            ' An exception ends both loops and returns False. Nets added before the failure remain
            ' in the lists.
            CreatePinNets = False
        End Try
    End Function
#End Region


#Region "CreateViaNets - Create all of the Vias as nets."
    ''' <summary>
    ''' Adds each via as a net in TopNets or BottomNets, depending on the via's own Side and on
    ''' sSide. It uses the same coordinate conversion as the test point method: empty locations
    ''' become 0, and the X flag is False on top and True on bottom. Unlike test points, a via with
    ''' no side is never inferred and is skipped.
    ''' </summary>
    Public Function CreateViaNets(ByRef iBoardNumber As Short, ByRef vVias As Vias, ByRef sSide As String) As Boolean
        '-------------------------------------------------------------------------
        ' Purpose : Create all of the Vias as nets.
        ' Inputs  : iBoardNumber - the number of the board you want to
        '                          add these vias to.,vVias - the vias to add
        '                          to the file.
        ' Return  : True - successfully created the via.
        '           False - unsuccessful.
        '-------------------------------------------------------------------------
        Dim bFoundNet As Boolean
        Dim dXPosition, dYPosition As Double
        Dim j As Integer
        Dim sNetName As String
        Dim exErr As Exception
        Try

            For j = 1 To vVias.Count

                bFoundNet = False

                Cursor.Current = Cursors.WaitCursor

                ' The via RefDes is used unchanged as the net name, with no prefix.
                sNetName = vVias.Item(j).RefDes

                OutputStatus("Creating Via Net: " & sNetName, ResultsObject, Nothing, Nothing)

                ' The via's side is upper-cased before matching, so "top" and "Top" both count as
                ' TOP. An empty side matches no case and the via is dropped.
                Select Case UCase(vVias.Item(j).Side)

                    Case "TOP"
                        If sSide = "TOP" Then

                            If vVias.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(vVias.Item(j).XLoc),
                                                              UnitOfMeasure, False, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If vVias.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(vVias.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            TopNets.Add(vVias.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If

                    Case "BOTTOM"
                        If sSide = "BOTTOM" Then

                            If vVias.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(vVias.Item(j).XLoc),
                                                              UnitOfMeasure, True, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If vVias.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(vVias.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            BottomNets.Add(vVias.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If
                    ' A BOTH via is added to whichever list matches sSide, so running once per
                    ' side records it on both sides.
                    Case "BOTH"
                        If sSide = "TOP" Then

                            If vVias.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(vVias.Item(j).XLoc),
                                                              UnitOfMeasure, False, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If vVias.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(vVias.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            TopNets.Add(vVias.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If

                        If sSide = "BOTTOM" Then

                            If vVias.Item(j).XLoc = "" Then
                                dXPosition = 0
                            Else
                                dXPosition = ConvertXPosition(GetStringValue(vVias.Item(j).XLoc),
                                                              UnitOfMeasure, True, PanelSizeX,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If
                            If vVias.Item(j).YLoc = "" Then
                                dYPosition = 0
                            Else
                                dYPosition = ConvertYPosition(GetStringValue(vVias.Item(j).YLoc),
                                                              UnitOfMeasure, PanelSizeY,
                                                              Boards.Item(iBoardNumber).XLocation,
                                                              Boards.Item(iBoardNumber).YLocation,
                                                              Boards.Item(iBoardNumber).Rotation)
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            BottomNets.Add(vVias.Item(j).NetName, sNetName, dXPosition, dYPosition, "")

                            Cursor.Current = Cursors.Default
                        End If

                    ' NONE, and any other side text, creates no via net.
                    Case "NONE"

                End Select

            Next
            CreateViaNets = True

        Catch exErr
            ' Unlike the test point and pin methods, this one restores the default cursor before
            ' returning False on an exception.
            Cursor.Current = Cursors.Default
            CreateViaNets = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Builds one row for the Components table describing a probe net and adds it through
    ''' m_WorkstationDB, returning the new row id in sNetId. Probing options come from a
    ''' tab-separated registry setting or from built-in defaults. The probe-side columns 26 and 27
    ''' depend on the export mode fields and, for the side that is not primary, on whether the same
    ''' net name is already in the other side's list. That comparison only works if TopNets and
    ''' BottomNets are filled before these rows are created.
    ''' </summary>
    Public Function CreateNetComponent(ByRef iBoardNumber As Short, ByRef nNet As EvreniaNet, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sTopSequenceID As String, ByRef sBottomSequenceId As String, ByRef sSide As String, ByRef sNetId As String, ByVal bMultipleBoards As Boolean) As Boolean
        '-------------------------------------------------------------------------
        ' Purpose : Create a Net Component in the database.
        ' Inputs  : nNet - the net to add, sSide - the side being converted.
        '----------------------------------------------------------------
        Dim aNetCheck As EvreniaNet
        Dim bFound As Boolean
        Dim sDefaultOptions As String
        Dim sDefaultOptionsArray() As String
        Dim fNailSize As Double
        Dim sTempNailSize As String
        Dim iNewComponentId As Integer
        Dim tsLog As Scripting.TextStream

        Try
            ' An excluded net leaves the function before anything is written. It returns False, no
            ' order number is consumed and nothing is logged.
            If nNet.Exclude Then Exit Function 'Don't create a net for this one.
            ' Any sSide other than "TOP" is treated as bottom, both for the log and for the order
            ' counter and probe columns below.
            If sSide = "TOP" Then
                tsLog = tsTopLog
            Else
                tsLog = tsBottomLog
            End If

            ' The setting is expected to hold tab-separated fields. Only indexes 2 to 5 are read
            ' below, so a non-empty value with fewer than six fields throws on indexing, and the
            ' catch returns False.
            sDefaultOptions = m_WorkstationDB.GetRegistrySetting("Options\Net", "Options")

            If sDefaultOptions <> "" Then
                'Some options specified
                sDefaultOptionsArray = Split(sDefaultOptions, vbTab)
            Else
                'No options specified, use some global defaults
                ReDim sDefaultOptionsArray(5)
                ' With no stored options, nail code 0 gives an 8 mil nail, "Recheck" goes to
                ' column 12, 3 goes to column 20 and "False" to column 14. Indexes 0 and 1 are
                ' left unset because nothing reads them.
                sDefaultOptionsArray(2) = 0
                sDefaultOptionsArray(3) = "Recheck"
                sDefaultOptionsArray(4) = 3
                sDefaultOptionsArray(5) = "False"

            End If

            ' The row is sized from the table's column count, while indexes up to 32 are written
            ' below. The Components table must therefore have at least 33 columns, or the
            ' assignments throw and the net is not added.
            Dim comPadObject(m_WorkstationDB.GetColumnCount("Components") - 1) As Object

            ' Column 1 takes the sequence id of the side being converted. CLng throws on
            ' non-numeric text, which the catch turns into a logged False.
            comPadObject(0) = Nothing
            If sSide = "TOP" Then
                comPadObject(1) = CLng(sTopSequenceID)
            Else
                comPadObject(1) = CLng(sBottomSequenceId)
            End If

            ' With several boards on the panel, the board number is prefixed to keep net names
            ' unique, so net "GND" on board 2 is stored and logged as "B2GND". Only the stored
            ' name is prefixed; the TopNets and BottomNets comparisons below still use the plain
            ' NetName.
            If bMultipleBoards Then
                tsLog.WriteLine("Net: B" & iBoardNumber & nNet.NetName)
                comPadObject(2) = "B" & iBoardNumber & nNet.NetName
            Else
                tsLog.WriteLine("Net: " & nNet.NetName)
                comPadObject(2) = nNet.NetName
            End If
            comPadObject(3) = ""
            comPadObject(4) = ""
            comPadObject(5) = ""
            ' Columns 6, 9 and 11 are fixed text for every net row. The neighbouring columns are
            ' left empty or zero.
            comPadObject(6) = "PROBE"
            comPadObject(7) = ""
            comPadObject(8) = ""
            comPadObject(9) = "None"
            comPadObject(10) = 0
            comPadObject(11) = "Prober"
            ' Column 12 takes option field 3, which defaults to "Recheck".
            comPadObject(12) = sDefaultOptionsArray(3)


            'Figure out nail size
            '8,16,24,48
            Select Case CInt(Val(sDefaultOptionsArray(2)))
                ' Option field 2 is a nail size code: 0, 1, 2 and 3 give 8, 16, 24 and 48 mils.
                ' Val makes non-numeric text 0, so it selects 8 mils, while any other number gives
                ' 0.
                Case 0
                    fNailSize = 8
                Case 1
                    fNailSize = 16
                Case 2
                    fNailSize = 24
                Case 3
                    fNailSize = 48
                Case Else
                    fNailSize = 0
            End Select
            'It's stored and exported in mils
            sTempNailSize = Format(ConvertCoordnate("MILS", m_BoardUnitOfMeasure, fNailSize), "0.#####")

            ' The converted size is stored as text with up to five decimals and no trailing zeros.
            ' A value of 16 becomes "16" and 0.40640 becomes "0.4064".
            comPadObject(13) = sTempNailSize

            ' Column 14 takes option field 5 through CBool. "False" and "True" convert, but any
            ' other text throws and the net is not added.
            comPadObject(14) = CBool(sDefaultOptionsArray(5))
            comPadObject(15) = True
            comPadObject(16) = ""
            comPadObject(17) = ""
            comPadObject(18) = ""
            comPadObject(19) = 0
            ' Column 20 takes option field 4 as a whole number, defaulting to 3. Val makes
            ' non-numeric text 0.
            comPadObject(20) = CInt(Val(sDefaultOptionsArray(4)))
            comPadObject(21) = 0
            ' NumberOfColumnInBoard is 22, so this is simply the write to column 22 in sequence
            ' between 21 and 23.
            comPadObject(NumberOfColumnInBoard) = 0
            comPadObject(23) = 0


            ' The order number is consumed before AddComponent runs. A failed add still advances
            ' the counter, leaving a gap in the sequence.
            If sSide = "TOP" Then
                m_TopNetOrderNumber = m_TopNetOrderNumber + 1
                comPadObject(24) = m_TopNetOrderNumber
            Else
                m_BottomNetOrderNumber = m_BottomNetOrderNumber + 1
                comPadObject(24) = m_BottomNetOrderNumber
            End If

            comPadObject(25) = "Net"

            ' Columns 26 and 27 are the probe flags for the top and bottom sides. In this branch
            ' each holds 1 or 0, and the ExportSide value decides which side claims nets that
            ' appear on both.
            If mvarExportOneNode = 0 Then
                bFound = False
                ' With ExportSide 0, top is primary. Every top net gets top probe 1, and a bottom
                ' net gets bottom probe 1 only if its name is not already in TopNets. TopNets must
                ' therefore be complete before any bottom rows are created.
                If mvarExportSide = 0 Then
                    If sSide = "TOP" Then
                        'Only the Top Side is being Converted.
                        'Mark all as Probe Side 1.
                        comPadObject(26) = 1
                        ' A top net in this mode is never marked for the bottom prober, even if it
                        ' also appears in BottomNets.
                        comPadObject(27) = 0
                    Else
                        ' Check if this Net is on the Top Side.
                        'Do not export if it is.
                        'Something to Consider: Export all
                        '    nets and Mark those already discovered on
                        '    the Top Side to be tested by both Prober 1 and 2.
                        For Each aNetCheck In TopNets
                            ' Net names are compared exactly, including case. The loop keeps
                            ' scanning after a match, so the cost grows with the full size of
                            ' TopNets.
                            If aNetCheck.NetName = nNet.NetName Then
                                'This net is on the Top Side
                                bFound = True
                            End If
                        Next
                        ' Example: bottom net "VCC" already in TopNets gives 0 and 0, so neither
                        ' prober is flagged; a bottom-only net gives 0 and 1.
                        comPadObject(26) = 0
                        If bFound Then
                            comPadObject(27) = 0 'Export(Yes), Mark Probe 1(No), Mark Probe 2(No).
                        Else
                            'This net is on bottom
                            comPadObject(27) = 1 'Export(Yes), Mark Probe 1(Yes), Mark Probe 2(No).
                        End If
                    End If
                Else
                    ' With a nonzero ExportSide, bottom is primary. A top net is flagged for the
                    ' top prober only when its name is absent from BottomNets, so BottomNets must
                    ' be filled before the top rows.
                    If sSide = "TOP" Then
                        ' Check if this Net is on the Non-Exported Bottom Side.
                        'Do not export if it is.
                        'Something to Consider: Export all
                        '    nets and Mark those already discovered on
                        '    the Bottom Side to be tested by both Prober 1 and 2.
                        For Each aNetCheck In BottomNets
                            If aNetCheck.NetName = nNet.NetName Then
                                'This net is on the Bottom Side
                                bFound = True
                            End If
                        Next

                        If bFound Then
                            comPadObject(26) = 0 'Export(Yes), Mark Probe 1(No), Mark Probe 2(No).
                        Else
                            'Mark this net as Export and Probe Side 1.
                            comPadObject(26) = 1
                        End If
                        comPadObject(27) = 0
                    Else
                        ' Every bottom net in this mode is flagged for the bottom prober,
                        ' regardless of TopNets.
                        comPadObject(26) = 0
                        comPadObject(27) = 1
                    End If
                End If
            Else
                'Mark all as Both Side
                If sSide = "TOP" Then
                    ' With ExportOneNode set, the side being converted gets the text "All" instead
                    ' of 1, and the other side's column gets 0. No overlap check is made.
                    comPadObject(26) = "All"
                    comPadObject(27) = 0
                Else
                    comPadObject(26) = 0
                    comPadObject(27) = "All"
                End If
            End If

            ' Columns 28 to 32 are fixed for every net row. NumberOfColumnInPin is 30, so the
            ' write between 29 and 31 is column 30.
            comPadObject(28) = False
            comPadObject(29) = ""
            ' Same index trick as column 22: the constant's value 30 places this write in
            ' sequence.
            comPadObject(NumberOfColumnInPin) = ""
            comPadObject(31) = ""
            comPadObject(32) = True


            ' A return of 0 from AddComponent is taken as success. Any other return skips this
            ' block and the function returns False without writing a log line.
            If m_WorkstationDB.AddComponent(comPadObject, iNewComponentId) = 0 Then
                sNetId = iNewComponentId.ToString
                ' The id returned in iNewComponentId is turned into text for the caller. An id of -1
                ' is treated as a failed add: it is logged with the same name form used above and
                ' the function returns False.
                If sNetId = -1 Then
                    If bMultipleBoards Then
                        tsLog.WriteLine("Unable to add Net: B" & iBoardNumber & nNet.NetName)
                    Else
                        tsLog.WriteLine("Unable to add Net: " & nNet.NetName)
                    End If
                    CreateNetComponent = False
                    Exit Function
                End If
                ' True is returned only when AddComponent reports 0 and the id is not -1.
                CreateNetComponent = True
            End If

        Catch exErr As Exception
            ' The log stream is chosen again here so the message reaches the right side's log even
            ' when the failure happened before the first assignment, such as a Nothing nNet.
            If sSide = "TOP" Then
                tsLog = tsTopLog
            Else
                tsLog = tsBottomLog
            End If
            ' The exception text is written to that side's log and False is returned. Other nets
            ' can still be added by later calls, because the order counters keep their current
            ' values.
            tsLog.WriteLine("Evrenia File Create Net Component: " & exErr.Message)
            CreateNetComponent = False
        End Try

    End Function

End Class
