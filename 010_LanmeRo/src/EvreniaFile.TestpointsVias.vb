Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Partial Friend Class EvreniaFile

#Region "Public Methods"
    ''' <summary>
    ''' Builds one database row for a test point, adds it to the top or bottom sequence chosen
    ''' by sSide, then creates its one pin and reports the outcome to the results list. On
    ''' success sComponentId comes back holding the new component's id; on any failure the
    ''' function returns False, and a thrown error is written to the side's log instead of
    ''' propagating.
    ''' </summary>
    Public Function CreateTestpointComponentAndPin(ByRef iBoardNumber As Short, ByRef sTopSequenceName As String, ByRef sBottomSequenceName As String, ByRef pTestpointPin As EvreniaPin, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sTopSequenceID As String, ByRef sBottomSequenceId As String, ByRef sSide As String, ByRef sComponentId As String, ByVal bMultipleBoards As Boolean) As Boolean
        Dim sLocation As String = ""
        Dim sAttributes As String
        Dim Options() As String
        Dim lTime As Double
        Dim iComponentRenamed As Integer
        Dim sPitch As String
        Dim tlLog As Scripting.TextStream

        Try
            ' Component options are stored as one tab-separated string; the indexes read below
            ' are 3 (pitch choice), 4, 5, 6, 7 (boolean text) and 9 (a number).
            sAttributes = m_WorkstationDB.GetRegistrySetting("Options\Component", "Options")
            If sAttributes <> "" Then
                Options = Split(sAttributes, Chr(9))
            Else
                ' With no stored setting, an 11-slot array is filled with defaults; slots 0,
                ' 1, 2 and 8 stay Nothing because nothing below reads them.
                ReDim Options(10)
                Options(3) = "0"
                Options(4) = "Recheck"
                Options(5) = "None"
                Options(6) = "True"
                Options(7) = "False"
                Options(9) = "3"
                Options(10) = "100"
            End If

            Dim varValues() As Object
            ' The row is sized from the table's live column count, and columns 0 to 32 are
            ' then filled by fixed position, so each index must match the Components table's
            ' column order.
            ReDim varValues(m_WorkstationDB.GetColumnCount("Components") - 1)
            varValues(0) = Nothing
            ' The side picks both the log stream and the sequence id; CLng throws on a
            ' non-numeric id, which lands in the Catch and returns False.
            If sSide = "TOP" Then
                tlLog = tsTopLog
                varValues(1) = CLng(sTopSequenceID)
            Else
                tlLog = tsBottomLog
                varValues(1) = CLng(sBottomSequenceId)
            End If
            ' With several boards the name carries a board prefix so the same RefDes on
            ' different boards stays distinct, e.g. board 2 and RefDes "TP5" give "B2:TP:TP5",
            ' while a single board gives "TP:TP5".
            If bMultipleBoards Then
                tlLog.WriteLine("Component: B" & iBoardNumber & pTestpointPin.RefDes)
                varValues(2) = "B" & iBoardNumber & ":TP:" & pTestpointPin.RefDes
            Else
                tlLog.WriteLine("Component: " & pTestpointPin.RefDes)
                varValues(2) = "TP:" & pTestpointPin.RefDes
            End If
            varValues(3) = "Via"
            tlLog.WriteLine("  Type: Via")
            varValues(4) = ""
            varValues(5) = ""
            varValues(6) = "Multi"
            varValues(7) = ""
            varValues(8) = ""
            varValues(9) = Options(5)
            varValues(10) = 1
            tlLog.WriteLine("  Number Of Pins: 1")
            varValues(11) = "Prober"
            varValues(12) = Options(4)
            ' Option Strict Off lets the option text be compared numerically, so "2" matches
            ' Case 2; a value outside 0 to 3 gives a pitch of 0.
            Select Case Options(3)
                Case 0
                    lTime = 8
                Case 1
                    lTime = 16
                Case 2
                    lTime = 24
                Case 3
                    lTime = 48
                Case Else
                    lTime = 0
            End Select
            ' For example, option "1" selects 16 mils, which is then converted into the
            ' board's unit and formatted with at most five decimals, so a result of 0.40640001
            ' is stored as "0.4064".
            lTime = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, lTime)
            sPitch = Format(lTime, "0.#####")
            varValues(13) = sPitch
            varValues(14) = CBool(Options(7))
            varValues(15) = CBool(Options(6))
            varValues(16) = ""
            varValues(17) = ""
            varValues(18) = ""
            varValues(19) = 0
            ' Val reads the leading digits and yields 0 for non-numeric text, so "3" and "3x"
            ' both store 3; by contrast, the CBool conversions above throw on text that is not
            ' a boolean.
            varValues(20) = CInt(Val(Options(9)))
            ' Columns 21 and 22 take the panel-relative X and Y of the pin, computed from its
            ' raw location, the panel size and the board's offset and rotation; column 23 is
            ' always 0.
            If sSide = "TOP" Then
                varValues(21) = ConvertXPosition(GetStringValue(pTestpointPin.XLoc), UnitOfMeasure, False, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(pTestpointPin.YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(23) = 0
            Else
                varValues(21) = ConvertXPosition(GetStringValue(pTestpointPin.XLoc), UnitOfMeasure, True, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(pTestpointPin.YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(23) = 0
            End If

            ' The counter is incremented before the database call, so it advances even when
            ' AddComponent later fails.
            If sSide = "TOP" Then
                m_TopComponentOrderNumber = m_TopComponentOrderNumber + 1
                varValues(24) = m_TopComponentOrderNumber
            Else
                m_BottomComponentOrderNumber = m_BottomComponentOrderNumber + 1
                varValues(24) = m_BottomComponentOrderNumber
            End If

            varValues(25) = "Component"
            varValues(26) = System.DBNull.Value
            varValues(27) = System.DBNull.Value
            varValues(28) = False
            varValues(29) = ""
            varValues(NumberOfColumnInPin) = pTestpointPin.Side
            varValues(31) = ""
            varValues(32) = True

            ' A return of 0 is the only path that goes on to create a pin; any other return
            ' gives False without a log line. iComponentRenamed carries back the new id, and
            ' -1 marks a row that was not added.
            If m_WorkstationDB.AddComponent(varValues, iComponentRenamed) = 0 Then
                sComponentId = iComponentRenamed.ToString
                ' Reset before CreatePin, which is called once per component with pin number
                ' 1.
                m_PinOrderNumber = 0
                ' sComponentId is returned to the caller even when it is "-1", so callers must
                ' check the Boolean result rather than the id alone.
                If CDbl(sComponentId) = -1 Then
                    If bMultipleBoards Then
                        tlLog.WriteLine("Unable to add Component: B" & iBoardNumber & pTestpointPin.RefDes)
                    Else
                        tlLog.WriteLine("Unable to add Component: " & pTestpointPin.RefDes)
                    End If
                    CreateTestpointComponentAndPin = False
                Else
                    ' The pin is created on the same side and logs as its component; sLocation
                    ' stays empty and the last argument is True for both test points and vias.
                    If Not CreatePin(iBoardNumber, sComponentId, 1, pTestpointPin, tsTopLog, tsBottomLog, sSide, sLocation, Nothing, True) Then
                        ResultsObject.Items.Add("Error Creating Pin 1")
                        ' Selecting the last item scrolls the list to the newest message, and
                        ' Refresh repaints it at once so progress shows while the import keeps
                        ' the UI thread busy.
                        ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                        ResultsObject.Refresh()
                        CreateTestpointComponentAndPin = False
                        Exit Function
                    Else
                        ResultsObject.Items.Add("Created " & Boards.Item(iBoardNumber).RefDes & " " & pTestpointPin.RefDes & " Pin 1 (1)" & " in " & sSide & " sequence")
                        ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                        ResultsObject.Refresh()
                        CreateTestpointComponentAndPin = True
                    End If
                End If
            Else
                ' This path leaves no log entry, unlike the -1 case above.
                CreateTestpointComponentAndPin = False
                Exit Function
            End If

        Catch ex As Exception
            ' The log is chosen again here because the exception may come from the options
            ' read, before tlLog was assigned.
            If sSide = "TOP" Then
                tlLog = tsTopLog
            Else
                tlLog = tsBottomLog
            End If

            tlLog.WriteLine("Evrenia File Create Component: " & ex.Message)
            CreateTestpointComponentAndPin = False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as CreateTestpointComponentAndPin, differing only in the component name: no
    ''' "TP:" prefix, so board 2 with RefDes "V10" gives "B2V10" and a single board gives "V10".
    ''' Both kinds are stored with type "Via", one pin and the "Prober" value, and both share
    ''' the per-side order counters.
    ''' </summary>
    Public Function CreateViaComponentAndPin(ByRef iBoardNumber As Short, ByRef sTopSequenceName As String, ByRef sBottomSequenceName As String, ByRef pViaPin As EvreniaPin, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sTopSequenceID As String, ByRef sBottomSequenceId As String, ByRef sSide As String, ByRef sComponentId As String, ByVal bMultipleBoards As Boolean) As Boolean
        Dim sLocation As String = ""
        Dim sAttributes As String
        Dim Options() As String
        Dim lTime As Double
        Dim iComponentRenamed As Integer
        Dim sPitch As String
        Dim tlLog As Scripting.TextStream

        Try
            sAttributes = m_WorkstationDB.GetRegistrySetting("Options\Component", "Options")
            If sAttributes <> "" Then
                Options = Split(sAttributes, Chr(9))
            Else
                ReDim Options(10)
                Options(3) = "0"
                Options(4) = "Recheck"
                Options(5) = "None"
                Options(6) = "True"
                Options(7) = "False"
                Options(9) = "3"
                Options(10) = "100"
            End If

            Dim varValues() As Object
            ReDim varValues(m_WorkstationDB.GetColumnCount("Components") - 1)
            varValues(0) = Nothing
            If sSide = "TOP" Then
                tlLog = tsTopLog
                varValues(1) = CLng(sTopSequenceID)
            Else
                tlLog = tsBottomLog
                varValues(1) = CLng(sBottomSequenceId)
            End If
            If bMultipleBoards Then
                tlLog.WriteLine("Component: B" & iBoardNumber & pViaPin.RefDes)
                ' Without the ":" separator used for test points, the board prefix is joined
                ' directly to the RefDes.
                varValues(2) = "B" & iBoardNumber & pViaPin.RefDes
            Else
                tlLog.WriteLine("Component: " & pViaPin.RefDes)
                varValues(2) = pViaPin.RefDes
            End If
            varValues(3) = "Via"
            tlLog.WriteLine("  Type: Via")
            varValues(4) = ""
            varValues(5) = ""
            varValues(6) = "Multi"
            varValues(7) = ""
            varValues(8) = ""
            varValues(9) = Options(5)
            varValues(10) = 1
            tlLog.WriteLine("  Number Of Pins: 1")
            varValues(11) = "Prober"
            varValues(12) = Options(4)
            Select Case Options(3)
                Case 0
                    lTime = 8
                Case 1
                    lTime = 16
                Case 2
                    lTime = 24
                Case 3
                    lTime = 48
                Case Else
                    lTime = 0
            End Select
            lTime = ConvertCoordnate("MILS", m_BoardUnitOfMeasure, lTime)
            sPitch = Format(lTime, "0.#####")
            varValues(13) = sPitch
            varValues(14) = CBool(Options(7))
            varValues(15) = CBool(Options(6))
            varValues(16) = ""
            varValues(17) = ""
            varValues(18) = ""
            varValues(19) = 0
            varValues(20) = CInt(Val(Options(9)))
            If sSide = "TOP" Then
                varValues(21) = ConvertXPosition(GetStringValue(pViaPin.XLoc), UnitOfMeasure, False, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(pViaPin.YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(23) = 0
            Else
                varValues(21) = ConvertXPosition(GetStringValue(pViaPin.XLoc), UnitOfMeasure, True, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(NumberOfColumnInBoard) = ConvertYPosition(GetStringValue(pViaPin.YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                varValues(23) = 0
            End If

            If sSide = "TOP" Then
                m_TopComponentOrderNumber = m_TopComponentOrderNumber + 1
                varValues(24) = m_TopComponentOrderNumber
            Else
                m_BottomComponentOrderNumber = m_BottomComponentOrderNumber + 1
                varValues(24) = m_BottomComponentOrderNumber
            End If

            varValues(25) = "Component"
            varValues(26) = System.DBNull.Value
            varValues(27) = System.DBNull.Value
            varValues(28) = False
            varValues(29) = ""
            varValues(NumberOfColumnInPin) = pViaPin.Side
            varValues(31) = ""
            varValues(32) = True

            ' Same contract as the test-point path: 0 means the call went through, and -1 in
            ' iComponentRenamed means no row was added.
            If m_WorkstationDB.AddComponent(varValues, iComponentRenamed) = 0 Then
                sComponentId = iComponentRenamed.ToString
                m_PinOrderNumber = 0
                If CDbl(sComponentId) = -1 Then
                    If bMultipleBoards Then
                        tlLog.WriteLine("Unable to add Component: B" & iBoardNumber & pViaPin.RefDes)
                    Else
                        tlLog.WriteLine("Unable to add Component: " & pViaPin.RefDes)
                    End If
                    CreateViaComponentAndPin = False
                Else
                    If Not CreatePin(iBoardNumber, sComponentId, 1, pViaPin, tsTopLog, tsBottomLog, sSide, sLocation, Nothing, True) Then
                        ResultsObject.Items.Add("Error Creating Pin 1")
                        ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                        ResultsObject.Refresh()
                        CreateViaComponentAndPin = False
                        Exit Function
                    Else
                        ResultsObject.Items.Add("Created " & Boards.Item(iBoardNumber).RefDes & " " & pViaPin.RefDes & " Pin 1 (1)" & " in " & sSide & " sequence")
                        ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                        ResultsObject.Refresh()
                        CreateViaComponentAndPin = True
                    End If
                End If
            Else
                CreateViaComponentAndPin = False
                Exit Function
            End If

        Catch ex As Exception
            ' As in the test-point path, the log is chosen again because the failure may occur
            ' before tlLog is assigned.
            If sSide = "TOP" Then
                tlLog = tsTopLog
            Else
                tlLog = tsBottomLog
            End If

            tlLog.WriteLine("Evrenia File Create Component: " & ex.Message)
            CreateViaComponentAndPin = False
        End Try
    End Function

    ''' <summary>
    ''' Adds a net named "PROBE:" plus the probe's RefDes to the side's net list for each probe
    ''' that belongs to the side being imported, storing panel-relative coordinates. It is meant
    ''' to run once per side, so a probe marked "BOTH" ends up in both lists after the top and
    ''' bottom passes. Returns True when every probe has been handled and False on the first
    ''' exception; nets added before the failure are kept.
    ''' </summary>
    Public Function CreateProbeNets(ByRef iBoardNumber As Short, ByRef prbProbes As Probes, ByRef sSide As String) As Boolean
        Dim sTestjetXLoc As Double
        Dim sTestjetYLoc As Double
        Dim lCount As Integer
        Dim sNetName As String

        Try
            ' The Probes collection is walked with 1-based indexes, so an empty collection
            ' skips the loop and still returns True.
            For lCount = 1 To prbProbes.Count
                sNetName = "PROBE:" & prbProbes.Item(lCount).RefDes
                OutputStatus("Creating Probe Net: " & sNetName, ResultsObject, Nothing, Nothing)
                ' The probe's side is upper-cased before matching, but sSide is compared
                ' exactly, so callers must pass "TOP" or "BOTTOM" in capitals or nothing is
                ' added.
                Select Case UCase(prbProbes.Item(lCount).Side)
                    Case "TOP"
                        If (sSide = "TOP") Then
                            ' An empty location is stored as 0 instead of being converted, so
                            ' a probe without coordinates sits at position 0 rather than at
                            ' the board's offset.
                            If prbProbes.Item(lCount).XLoc = "" Then
                                sTestjetXLoc = 0
                            Else
                                sTestjetXLoc = ConvertXPosition(GetStringValue(prbProbes.Item(lCount).XLoc), UnitOfMeasure, False, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            If prbProbes.Item(lCount).YLoc = "" Then
                                sTestjetYLoc = 0
                            Else
                                sTestjetYLoc = ConvertYPosition(GetStringValue(prbProbes.Item(lCount).YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            ' The net is keyed by the probe's net name, and the "PROBE:" name
                            ' is the display name, e.g. RefDes "P3" gives "PROBE:P3".
                            Me.TopNets.Add(prbProbes.Item(lCount).NetName, sNetName, sTestjetXLoc, sTestjetYLoc, "")
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    Case "BOTTOM"
                        If (sSide = "BOTTOM") Then
                            If prbProbes.Item(lCount).XLoc = "" Then
                                sTestjetXLoc = 0
                            Else
                                ' Bottom-side X conversion passes True as the third argument,
                                ' where every top-side conversion passes False.
                                sTestjetXLoc = ConvertXPosition(GetStringValue(prbProbes.Item(lCount).XLoc), UnitOfMeasure, True, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            If prbProbes.Item(lCount).YLoc = "" Then
                                sTestjetYLoc = 0
                            Else
                                sTestjetYLoc = ConvertYPosition(GetStringValue(prbProbes.Item(lCount).YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            Me.BottomNets.Add(prbProbes.Item(lCount).NetName, sNetName, sTestjetXLoc, sTestjetYLoc, "")
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    ' A probe marked "BOTH" is added only to the list for the current pass;
                    ' the top branch and bottom branch repeat the single-side conversions
                    ' exactly.
                    Case "BOTH"
                        If (sSide = "TOP") Then
                            If prbProbes.Item(lCount).XLoc = "" Then
                                sTestjetXLoc = 0
                            Else
                                sTestjetXLoc = ConvertXPosition(GetStringValue(prbProbes.Item(lCount).XLoc), UnitOfMeasure, False, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            If prbProbes.Item(lCount).YLoc = "" Then
                                sTestjetYLoc = 0
                            Else
                                sTestjetYLoc = ConvertYPosition(GetStringValue(prbProbes.Item(lCount).YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            Me.TopNets.Add(prbProbes.Item(lCount).NetName, sNetName, sTestjetXLoc, sTestjetYLoc, "")
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                        If (sSide = "BOTTOM") Then
                            If prbProbes.Item(lCount).XLoc = "" Then
                                sTestjetXLoc = 0
                            Else
                                sTestjetXLoc = ConvertXPosition(GetStringValue(prbProbes.Item(lCount).XLoc), UnitOfMeasure, True, PanelSizeX, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            If prbProbes.Item(lCount).YLoc = "" Then
                                sTestjetYLoc = 0
                            Else
                                sTestjetYLoc = ConvertYPosition(GetStringValue(prbProbes.Item(lCount).YLoc), UnitOfMeasure, PanelSizeY, Boards(iBoardNumber).XLocation, Boards(iBoardNumber).YLocation, Boards(iBoardNumber).Rotation)
                            End If
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            Me.BottomNets.Add(prbProbes.Item(lCount).NetName, sNetName, sTestjetXLoc, sTestjetYLoc, "")
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    ' "NONE" and any unrecognised side value add nothing and move on to the
                    ' next probe.
                    Case "NONE"
                End Select
            Next
            CreateProbeNets = True

        Catch ex As Exception
            ' The exception is not logged or shown, and the wait cursor may still be showing
            ' if Add was the call that threw.
            CreateProbeNets = False
        End Try
    End Function
#End Region
End Class
