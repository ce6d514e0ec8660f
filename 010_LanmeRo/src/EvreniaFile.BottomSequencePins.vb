Option Strict Off
Option Explicit On

Imports System.IO
Imports Scripting
Imports System.Text
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO

Partial Friend Class EvreniaFile

#Region "Create Bottom Sequence"

    ''' <summary>
    ''' Builds the BOTTOM sequence row. Only if AddSequence returns 0 does it go on to add one RTF
    ''' instructions record and four alignment rows, logging each step. It returns True only on that
    ''' path. sBottomSequenceName is set before the insert, so the caller gets "BOTTOM" even when
    ''' the call fails. Any exception is logged and gives False.
    ''' </summary>
    Function CreateBottomSequence(ByRef tsBottomLog As TextStream, ByRef sBottomSequenceId As String, ByRef sBottomSequenceName As String, ByVal bComponentSequence As Boolean) As Boolean

        ' This receives the new id from AddSequence. It is then passed again as the output
        ' argument of the instruction and alignment adds, so the sequence id has to be copied out
        ' before those calls.
        Dim dSequenceId As Integer

        Try

            Dim iBoardNumber As Integer

            Dim sProberType As Double = 2

            Dim sSetting As String

            Dim sTargetType As String

            Dim sScript() As String

            Dim iResult As Integer
            Dim iField As Integer

            Dim sError As String

            Dim values() As Object

            tsBottomLog.WriteLine("Create Bottom Side Sequence Record")

            ' Saved sequence options arrive as one tab-separated string. Fields 2, 3, 4, 5, 7, 8,
            ' 9 and 12 to 17 are read below. A stored string with too few fields makes the
            ' indexing throw, and the catch then returns False.
            sSetting = m_WorkstationDB.GetRegistrySetting("Options\Sequence", "Options")

            If sSetting <> "" Then
                sScript = Split(sSetting, vbTab)
            Else
                ' ReDim with an upper bound of 18 gives 19 slots, and the slots not assigned stay
                ' Nothing. Only the assigned indices other than 11 are read later. Slot 17 follows
                ' the two-headed prober setting.
                ReDim sScript(18)

                sScript(2) = "False"
                sScript(3) = "True"
                sScript(4) = "False"
                sScript(5) = "False"
                sScript(7) = "Same"

                sScript(8) = "False"
                sScript(9) = "Sequence"
                sScript(11) = "0"

                sScript(12) = "True"
                sScript(13) = "False"
                sScript(14) = "False"
                sScript(15) = "False"
                sScript(16) = "False"

                If EvreniaFileClass.TwoHeadedProber Then
                    sScript(17) = "True"
                Else
                    sScript(17) = "False"
                End If

            End If

            ' The array is sized exactly to the column count, and indices up to 24 are written.
            ' Sequences must therefore have at least 25 columns, or the assignments throw. Index 0
            ' stays Nothing, and the new id comes back through dSequenceId instead.
            ReDim values(m_WorkstationDB.GetColumnCount("Sequences") - 1)

            values(0) = Nothing
            values(1) = 1
            values(2) = "BOTTOM"

            sBottomSequenceName = "BOTTOM"

            tsBottomLog.WriteLine("  Sequence Name: BOTTOM")

            ' Column 3 records whether this sequence tests by components or by nets.
            If bComponentSequence Then
                values(3) = "Components"
            Else
                values(3) = "Nets"
            End If

            ' Slot values 0 to 3 map to slot names. Any other value stores "Bad Slot" instead of
            ' failing.
            Select Case ExportSlotBottom
                Case 0
                    sTargetType = "Top"
                Case 1
                    sTargetType = "Middle"
                Case 2
                    sTargetType = "Bottom"
                Case 3
                    sTargetType = "Base"
                Case Else
                    sTargetType = "Bad Slot"
            End Select

            values(4) = sTargetType
            values(5) = "Bottom"
            ' CBool accepts the text "True" or "False". Any other text throws, and the catch
            ' returns False.
            values(6) = CBool(sScript(2))
            values(7) = sScript(7)
            values(8) = CBool(sScript(8))
            values(9) = CBool(sScript(4))
            values(10) = ""
            values(11) = sScript(9)
            values(12) = CBool(sScript(5))

            ' A value of -1 means the whole panel, and board 1 then serves as the reference for
            ' the alignment transforms. Otherwise the zero-based export number selects the 1-based
            ' Boards entry; for example, ExportBoardNumber 2 gives Boards.Item(3).
            If ExportBoardNumber = -1 Then
                iBoardNumber = 1
            Else
                iBoardNumber = ExportBoardNumber + 1
            End If

            values(13) = 0
            values(14) = 0 'array of board Ids
            values(15) = 0 'len of array
            values(16) = 0 'element length
            values(17) = CBool(sScript(3))
            ' Taking the next order number from the database places this sequence after the
            ' existing ones.
            values(18) = m_WorkstationDB.GetNextSequenceOrderNumber()
            values(19) = CBool(sScript(12))
            values(20) = CBool(sScript(13))
            values(21) = CBool(sScript(14))
            ' The constant is 22, so this fills column 22, which sits between columns 21 and 23.
            values(NumberOfColumnInBoard) = CBool(sScript(15))
            values(23) = CBool(sScript(16))
            values(24) = CBool(sScript(17))

            iResult = m_WorkstationDB.AddSequence(values, dSequenceId)

            ' Only a result of zero counts as success. Any other code is turned into a logged
            ' message further down.
            If iResult = 0 Then

                ' The id is saved as text here because dSequenceId is overwritten by the next add
                ' calls. It is converted back with CInt for every child row.
                sBottomSequenceId = dSequenceId.ToString

                For iField = 0 To values.Length - 1
                    values(iField) = Nothing
                Next iField

                ' This array gets one more slot than the column count, because the ReDim bound
                ' equals the count. Only indices 1 and 2 are filled, and index 0 stays Nothing.
                ReDim values(m_WorkstationDB.GetColumnCount("SequenceInstructions"))

                ' For a whole-panel export, each alignment reference is prefixed with "B1" to name
                ' the first board. For example, refdes U5 pin 3 becomes "B1U5.3".
                If EvreniaFileClass.ExportBoardNumber = -1 Then

                    sTargetType = " Align 1 = B1" & ExportBottomAlign1RefDes & "." & ExportBottomAlign1Pin & " \par Align 2 = B1" & ExportBottomAlign2RefDes & "." & ExportBottomAlign2Pin & " \par Align Z = B1" & ExportBottomAlignZRefDes & "." & ExportBottomAlignZPin

                Else

                    sTargetType = " Align 1 = " & ExportBottomAlign1RefDes & "." & ExportBottomAlign1Pin & " \par Align 2 = " & ExportBottomAlign2RefDes & "." & ExportBottomAlign2Pin & " \par Align Z = " & ExportBottomAlignZRefDes & "." & ExportBottomAlignZPin

                End If

                ' The summary is built as RTF text with "\par" between entries and is wrapped in
                ' "{\rtf1 ...}" at the end. An unknown slot value adds nothing after the label.
                sTargetType = sTargetType & " \par Bottom Side Slot: "

                Select Case ExportSlotBottom
                    Case 0
                        sTargetType = sTargetType & "Top "
                    Case 1
                        sTargetType = sTargetType & "Middle "
                    Case 2
                        sTargetType = sTargetType & "Bottom "
                    Case 3
                        sTargetType = sTargetType & "Base "
                End Select

                sTargetType = sTargetType & " \par Two Headed Prober: " & EvreniaFileClass.TwoHeadedProber.ToString
                sTargetType = sTargetType & " \par Two Pin Prober: " & EvreniaFileClass.TwoPinProber.ToString
                sTargetType = sTargetType & " \par Common Lead: " & EvreniaFileClass.CommonLead.ToString
                sTargetType = sTargetType & " \par Common Net: " & EvreniaFileClass.CommonNet
                sTargetType = sTargetType & " \par Excluded Component: " & ExportExcludedComponents.ToString
                sTargetType = sTargetType & " \par Test Points As Components: " & ExportTestpointsAsComponents.ToString
                sTargetType = sTargetType & " \par Vias as Components: " & ExportViasAsComponents.ToString
                sTargetType = sTargetType & " \par 2 and 3 Pin Components Pin to Pin: " & EvreniaFileClass.PinToPin.ToString
                sTargetType = sTargetType & " \par 2 and 3 Pin Components to Common: " & EvreniaFileClass.PinToGround.ToString
                sTargetType = sTargetType & " \par Pins: " & ExportPins.ToString
                sTargetType = sTargetType & " \par Vias: " & ExportVias.ToString
                sTargetType = sTargetType & " \par Test Points: " & ExportTestPoints.ToString

                ' Only an ExportOneNode value of exactly 1 reports All Nodes as True.
                If EvreniaFileClass.ExportOneNode = 1 Then
                    sTargetType = sTargetType & " \par All Nodes: True"
                Else
                    sTargetType = sTargetType & " \par All Nodes: False"
                End If

                ' The CRLF inserted here is layout only, since RTF readers ignore raw line breaks.
                ' The visible break still comes from "\par".
                sTargetType = sTargetType & vbCrLf & " \par Node Limit: " & EvreniaFileClass.NetNodeLimit.ToString

                ' Net priority and preferred side are written only for EvreniaNet output. An
                ' unknown priority value leaves that label empty, and any ExportSide other than 0
                ' reports BOTTOM.
                If FileOutputType = OutputTypes.EvreniaNet Then
                    sTargetType = sTargetType & " \par Net Priority: "
                    Select Case ExportNetPriority
                        Case 0
                            sTargetType = sTargetType & "Probes->Testpoints->Pins->Vias "
                        Case 1
                            sTargetType = sTargetType & "Probes->Testpoints->Vias->Pins "
                        Case 2
                            sTargetType = sTargetType & "Vias->Pins->Testpoints->Probes "
                        Case 3
                            sTargetType = sTargetType & "Pins->Vias->Probes->Testpoints "
                    End Select

                    sTargetType = sTargetType & " \par Preferred Side: "

                    If ExportSide = 0 Then
                        sTargetType = sTargetType & "TOP "
                    Else
                        sTargetType = sTargetType & "BOTTOM "
                    End If
                End If

                sTargetType = sTargetType & " \par Order Ref Des Prefix: " & OrderRefDesPrefix.ToString

                sTargetType = sTargetType & " \par Included Component Nets: " & ExportIncludedComponentNets.ToString
                sTargetType = sTargetType & " \par Excluded Nets: " & ExportExcludedNets.ToString

                sTargetType = "{\rtf1" & sTargetType & "}"

                values(1) = CInt(sBottomSequenceId)
                ' The instructions are stored as UTF-16 bytes, two per character, rather than as a
                ' string.
                values(2) = UnicodeEncoding.Unicode.GetBytes(sTargetType)

                tsBottomLog.WriteLine("  Instructions: " & sTargetType)

                ' A nonzero code from this add is logged and the method returns False.
                iResult = m_WorkstationDB.AddSequenceInstructions(values, dSequenceId)
                If iResult <> 0 Then
                    tsBottomLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iResult) & " Create Bottom Side Sequence Record FAILED***")
                    Return False
                End If

                For iField = 0 To values.Length - 1
                    values(iField) = Nothing
                Next iField

                ' This array is also sized to the column count plus one. Indices 1 to 4 are
                ' rewritten for each of the four alignment rows, and index 0 stays Nothing.
                ReDim values(m_WorkstationDB.GetColumnCount("SequenceAlignments"))

                values(1) = CInt(sBottomSequenceId)
                values(2) = "Bottom1"
                ' Alignment points belong to the bottom side, so the X conversion gets True, the
                ' same flag CreatePin uses for non-TOP pins. The Y conversion takes no side flag.
                ' Every point uses the selected board's location and rotation.
                values(3) = ConvertXPosition(ExportBottomAlign1X, UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                values(4) = ConvertYPosition(ExportBottomAlign1Y, UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                iResult = m_WorkstationDB.AddSequenceAlignment(values, dSequenceId)
                If iResult <> 0 Then
                    tsBottomLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iResult) & " Create Bottom Side Sequence Record FAILED***")
                    Return False
                End If

                values(1) = CInt(sBottomSequenceId)
                values(2) = "Bottom2"
                values(3) = ConvertXPosition(ExportBottomAlign2X, UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                values(4) = ConvertYPosition(ExportBottomAlign2Y, UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

                iResult = m_WorkstationDB.AddSequenceAlignment(values, dSequenceId)
                If iResult <> 0 Then
                    tsBottomLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iResult) & " Create Bottom Side Sequence Record FAILED***")
                    Return False
                End If

                ' BottomZ1 and BottomZ2 are both built from the Z alignment coordinates, so the
                ' two rows hold the same position.
                values(1) = CInt(sBottomSequenceId)
                values(2) = "BottomZ1"
                values(3) = ConvertXPosition(ExportBottomAlignZX, UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                values(4) = ConvertYPosition(ExportBottomAlignZY, UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

                iResult = m_WorkstationDB.AddSequenceAlignment(values, dSequenceId)
                If iResult <> 0 Then
                    tsBottomLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iResult) & " Create Bottom Side Sequence Record FAILED***")
                    Return False
                End If

                values(1) = CInt(sBottomSequenceId)
                values(2) = "BottomZ2"
                values(3) = ConvertXPosition(ExportBottomAlignZX, UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                values(4) = ConvertYPosition(ExportBottomAlignZY, UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

                iResult = m_WorkstationDB.AddSequenceAlignment(values, dSequenceId)
                If iResult <> 0 Then
                    tsBottomLog.WriteLine("Error: " & m_WorkstationDB.ErrorMessage(iResult) & " Create Bottom Side Sequence Record FAILED***")
                    Return False
                End If

                ' The board list is built only for whole-panel exports, as "B<n>=<RefDes>:" per
                ' board. For example, boards R1 and R2 give "  Boards Imported: B1=R1:B2=R2:". For
                ' a single board, sTargetType still holds the RTF summary, and that summary is
                ' what gets logged.
                If ExportBoardNumber = -1 Then

                    sTargetType = "  Boards Imported: "

                    For iField = 1 To Boards.Count

                        sTargetType = sTargetType & "B" & iField & "=" & Boards.Item(iField).RefDes & ":"
                    Next iField

                End If

                tsBottomLog.WriteLine(sTargetType)

                Return True

            End If

            ' This is reached only when AddSequence returned a nonzero code. The code is turned
            ' into text for the log, and control falls through to Return False.
            sError = m_WorkstationDB.ErrorMessage(iResult)

            tsBottomLog.WriteLine("Error: " & sError & " Create Bottom Side Sequence Record FAILED***")


        Catch e As Exception
            tsBottomLog.WriteLine("Evrenia File Create Bottom Sequence: " & e.Message)
            Return False
        End Try

        Return False

    End Function

#End Region

#Region "Create Range"

    ''' <summary>
    ''' Adds up to four default measurement ranges for one pin, from saved options or built-in
    ''' defaults. Each enabled range becomes one Ranges row, and the rows are numbered 1, 2 and so
    ''' on in the order they are added. It returns False on an exception or a returned id of -1. A
    ''' failed add is only logged and the loop continues, so True can come back with fewer rows than
    ''' expected.
    ''' </summary>
    Private Function CreateRanges(ByVal sPinId As String, ByRef tsStream As TextStream) As Boolean

        Try
            Dim iErrorCode As Integer

            Dim i As Integer
            Dim iField As Integer

            Dim sSetting As String
            Dim sScript() As String
            Dim sScriptTHP() As String

            Dim values() As Object
            Dim iPin As Integer
            Dim dRangeId As Integer

            ' The range options hold four groups of eight fields in positions 0 to 31. One extra
            ' text field per range follows at 32 to 35, and one flag per range at 36 to 39.
            sSetting = m_WorkstationDB.GetRegistrySetting("Options\Range", "Options")

            If sSetting <> "" Then
                sScript = Split(sSetting, vbTab)
            Else
                ' By default, ranges 1 and 2 are enabled and ranges 3 and 4 are disabled.
                ReDim sScript(39)
                sScript(0) = "True"
                sScript(1) = "3"
                sScript(2) = "100"
                sScript(3) = "200"
                sScript(4) = "True"
                sScript(5) = "5"
                sScript(6) = "5"
                sScript(7) = "0"
                sScript(8) = "True"
                sScript(9) = "3"
                sScript(10) = "10K"
                sScript(11) = "200"
                sScript(12) = "True"
                sScript(13) = "5"
                sScript(14) = "5"
                sScript(15) = "0"
                sScript(16) = "False"
                sScript(17) = "3"
                sScript(18) = "1K"
                sScript(19) = "200"
                sScript(20) = "True"
                sScript(21) = "5"
                sScript(22) = "5"
                sScript(23) = "0"
                sScript(24) = "False"
                sScript(25) = "3"
                sScript(26) = "100K"
                sScript(27) = "200"
                sScript(28) = "True"
                sScript(29) = "5"
                sScript(30) = "5"
                sScript(31) = "0"
                sScript(32) = "Tracker"
                sScript(33) = "Tracker"
                sScript(34) = "Tracker"
                sScript(35) = "Tracker"
                sScript(36) = "False"
                sScript(37) = "False"
                sScript(38) = "False"
                sScript(39) = "False"
            End If

            ' Only fields 0 to 3 of the THP options are read, and the same four flags apply to
            ' every range.
            sSetting = m_WorkstationDB.GetRegistrySetting("Options\RangeTHP", "Options")

            If sSetting <> "" Then
                sScriptTHP = Split(sSetting, vbTab)
            Else
                ' ReDim with an upper bound of 23 gives 24 slots, but only 0 to 15 are filled.
                ' Only 0 to 3 are ever read.
                ReDim sScriptTHP(23)
                sScriptTHP(0) = "False"
                sScriptTHP(1) = "False"
                sScriptTHP(2) = "False"
                sScriptTHP(3) = "False"
                sScriptTHP(4) = "False"
                sScriptTHP(5) = "False"
                sScriptTHP(6) = "False"
                sScriptTHP(7) = "False"
                sScriptTHP(8) = "False"
                sScriptTHP(9) = "False"
                sScriptTHP(10) = "False"
                sScriptTHP(11) = "False"
                sScriptTHP(12) = "False"
                sScriptTHP(13) = "False"
                sScriptTHP(14) = "False"
                sScriptTHP(15) = "False"
            End If

            ' This counts only the rows actually added. If range 1 is disabled, range 2 is stored
            ' with number 1.
            iPin = 1

            ' The array is sized exactly to the column count and index 45 is written, so Ranges
            ' needs at least 46 columns.
            ReDim values(m_WorkstationDB.GetColumnCount("Ranges") - 1)

            For i = 0 To 3

                ' Group i starts at field i*8, and its enable flag is the first field. For
                ' example, i = 2 reads fields 16 to 23, plus field 34 for the text column and
                ' field 38 for the flag column.
                If sScript(i * 8 + 0) = "True" Then

                    tsStream.WriteLine("  Range " & (i + 1).ToString & ": Enabled")

                    values(0) = Nothing
                    values(1) = sPinId
                    values(2) = iPin
                    values(3) = CBool(sScript(i * 8 + 0))
                    values(4) = sScript(i * 8 + 1)
                    values(5) = sScript(i * 8 + 2)
                    values(6) = sScript(i * 8 + 3)
                    values(7) = CBool(sScript(i * 8 + 4))
                    values(8) = 0
                    values(9) = 0
                    values(10) = 0
                    values(11) = 0
                    values(12) = 0
                    values(13) = 0
                    ' Val reads the leading number of the text, so "5" gives 5 and text without a
                    ' number gives 0. CInt then rounds the result.
                    values(14) = CInt(Val(sScript(i * 8 + 5)))
                    values(15) = CInt(Val(sScript(i * 8 + 6)))
                    values(16) = sScript(i * 8 + 7)

                    ' THP flag k goes to column 17+4k, which is columns 17, 21, 25 and 29. The
                    ' columns between them are set to False, with columns 22 and 30 reached
                    ' through the constants.
                    values(17) = CBool(sScriptTHP(0))
                    values(18) = False
                    values(19) = False
                    values(20) = False
                    values(21) = CBool(sScriptTHP(1))
                    values(NumberOfColumnInBoard) = False
                    values(23) = False
                    values(24) = False
                    values(25) = CBool(sScriptTHP(2))
                    values(26) = False
                    values(27) = False
                    values(28) = False
                    values(29) = CBool(sScriptTHP(3))
                    values(NumberOfColumnInPin) = False
                    values(31) = False
                    values(32) = False

                    values(33) = ""
                    values(34) = ""
                    values(35) = sScript(i + 32)
                    values(36) = CBool(sScript(i + 36))
                    values(37) = 1024
                    values(38) = 786
                    ' The constant is 39, so this fills column 39.
                    values(NumberOfColumnInComponent) = 320
                    values(40) = 240
                    values(41) = 800
                    values(42) = 0
                    values(43) = False
                    values(44) = ""
                    values(45) = "0"

                    iErrorCode = m_WorkstationDB.AddRange(values, dRangeId)

                    If iErrorCode = 0 Then

                        For iField = 0 To values.Length - 1
                            values(iField) = Nothing
                        Next iField

                        ' A success code with an id of -1 is still treated as failure. It stops
                        ' the remaining ranges and returns False.
                        If dRangeId = -1 Then

                            tsStream.WriteLine("  Range " & (i + 1).ToString & ": Id Error***")

                            Return False

                        End If

                        iPin = iPin + 1

                        tsStream.WriteLine("  Range " & (i + 1).ToString & ": Added")

                    Else

                        ' A failed add does not advance iPin, so the next enabled range reuses
                        ' this number.
                        tsStream.WriteLine("  Range " & (i + 1).ToString & ": Add Error " & m_WorkstationDB.ErrorMessage(iErrorCode) & "***")

                    End If
                End If
            Next i

            Return True

        Catch e As Exception
            tsStream.WriteLine("Evrenia File Create Ranges: " & e.Message)
            Return False
        End Try

    End Function

#End Region

#Region "Create Pin"

    ''' <summary>
    ''' Turns one pin, plus an optional second pin used as the common node, into probe coordinates,
    ''' writes a Pins row and then adds its default ranges. sSide equal to "TOP" selects the top
    ''' log, and any other value selects the bottom log. It returns True only when AddPin returns 0,
    ''' the new id is not -1 and CreateRanges succeeds. The new id is handed back in sPinId.
    ''' </summary>
    Function CreatePin(ByVal iBoardNumber As Integer, ByVal sComponentId As String, ByRef iPinNumber As Integer, ByRef pPin As EvreniaPin, ByRef tsTopLog As TextStream, ByRef tsBottomLog As TextStream, ByRef sSide As String, ByRef sPinId As String, ByRef pPin2 As EvreniaPin, ByVal bTest As Boolean) As Boolean

        Dim iPinId As Integer

        Try
            Dim sSetting As String
            Dim sScript() As String

            Dim dX1 As Double
            Dim dY1 As Double
            Dim dX2 As Double
            Dim dY2 As Double
            Dim dTempX As Double
            Dim dTempY As Double
            Dim blnSwapped As Boolean
            Dim blnZ1IsPositive As Boolean

            Dim targetTextStream As TextStream

            Dim values() As Object

            ' When pPin2 is Nothing, the second probe keeps the value 1 after ConvertCoordnate.
            ' Unlike the first probe, that position is not moved by board location or rotation.
            dX1 = 0.0
            dY1 = 0.0
            dX2 = 1.0
            dY2 = 1.0
            blnZ1IsPositive = True

            ' Pin option field 0 is a boolean written to column 6. Field 1 is text written to
            ' column 12. Field 2 is read with Val into column 22.
            sSetting = m_WorkstationDB.GetRegistrySetting("Options\Pin", "Options")

            If sSetting <> "" Then
                sScript = Split(sSetting, vbTab)
            Else
                ReDim sScript(2)
                sScript(0) = "False"
                sScript(1) = "A"
                sScript(2) = "0"
            End If

            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, dX2)
            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, dY2)

            ' The X conversion gets False for TOP and True for every other side. Y is converted
            ' the same way on both sides.
            If sSide = "TOP" Then

                dX1 = ConvertXPosition(GetStringValue(pPin.XLoc), UnitOfMeasure, False, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

                If Not pPin2 Is Nothing Then
                    dX2 = ConvertXPosition(GetStringValue(pPin2.XLoc), UnitOfMeasure, False, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                End If

            Else

                dX1 = ConvertXPosition(GetStringValue(pPin.XLoc), UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

                If Not pPin2 Is Nothing Then
                    dX2 = ConvertXPosition(GetStringValue(pPin2.XLoc), UnitOfMeasure, True, PanelSizeX, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
                End If
            End If

            dY1 = ConvertYPosition(GetStringValue(pPin.YLoc), UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)

            If Not pPin2 Is Nothing Then
                dY2 = ConvertYPosition(GetStringValue(pPin2.YLoc), UnitOfMeasure, PanelSizeY, Boards.Item(iBoardNumber).XLocation, Boards.Item(iBoardNumber).YLocation, Boards.Item(iBoardNumber).Rotation)
            End If

            blnSwapped = False

            ' With a two-headed prober, the probes are ordered by X so that Z1 has the smaller X.
            ' When they are swapped, Y swaps with them and Z1 is marked not positive. For example,
            ' X1 = 5 and X2 = 2 give Z1 = (2, Y2) and Z2 = (5, Y1). Equal X values are not
            ' swapped, and a single-headed prober keeps the original order.
            If EvreniaFileClass.TwoHeadedProber Then

                'for 2 head they want it skewed tips to the
                'center instead of based on the pin.

                If dX1 > dX2 Then
                    blnZ1IsPositive = False
                    dTempX = dX1
                    dX1 = dX2
                    dX2 = dTempX

                    dTempY = dY1
                    dY1 = dY2
                    dY2 = dTempY
                    blnSwapped = True
                End If

            End If

            ' Index 35 is written, so the Pins table needs at least 36 columns.
            ReDim values(m_WorkstationDB.GetColumnCount("Pins") - 1)

            values(0) = Nothing

            If sSide = "TOP" Then
                targetTextStream = tsTopLog
            Else
                targetTextStream = tsBottomLog
            End If

            values(1) = sComponentId

            values(2) = pPin.NetName
            targetTextStream.WriteLine("  Net Name: " & pPin.NetName)

            values(3) = iPinNumber
            targetTextStream.WriteLine("  Pin Number: " & CStr(iPinNumber))

            values(4) = pPin.PinName
            targetTextStream.WriteLine("  Pin Name: " & pPin.PinName)

            values(5) = "50"
            ' Text other than "True" or "False" throws here. The catch logs the error and the call
            ' returns False.
            values(6) = CBool(sScript(0))
            values(7) = False
            values(8) = bTest
            values(9) = "+"
            values(10) = "Off"
            values(11) = "0.0"
            values(12) = sScript(1)

            ' The counter is advanced before AddPin, so a failed add still uses up an order
            ' number.
            m_PinOrderNumber = m_PinOrderNumber + 1
            values(13) = m_PinOrderNumber
            values(14) = 0
            values(15) = dX1
            values(16) = dY1
            values(17) = 0

            values(18) = dX2
            values(19) = dY2

            ' The coordinates are logged after any swap, so they match what is stored.
            targetTextStream.WriteLine("  Z1 Pin X: " & values(15) & " Z1 Pin Y: " & values(16) & " Z2 Pin X: " & values(18) & " Z2 Pin Y: " & values(19) & " Swapped: " & blnSwapped.ToString)

            If Not pPin2 Is Nothing Then
                targetTextStream.WriteLine("  Common Node Net: " & pPin2.NetName & " RefDes: " & pPin2.RefDes & " Pin Name: " & pPin2.PinName & " X: " & pPin2.XLoc & " Y: " & pPin2.YLoc)
            End If

            values(20) = 0
            ' Column 21 is stored as a database null, while the other unset columns are left as
            ' Nothing.
            values(21) = DBNull.Value
            values(NumberOfColumnInBoard) = CInt(Val(sScript(2)))
            ' Column 23 is False only when the two-headed ordering swapped the probes.
            values(23) = blnZ1IsPositive
            targetTextStream.WriteLine("  Z1 Signal: " & values(23))
            values(24) = False
            values(25) = False
            values(26) = False
            values(27) = pPin.AccessSurface
            values(28) = pPin.NetPotential
            values(29) = pPin.PinFunction
            values(NumberOfColumnInPin) = pPin.PinDirection

            'convert unit of measure
            dTempX = Val(pPin.XSize)
            ' Pad sizes arrive as text, and Val turns non-numeric text into 0. The value is then
            ' converted from MILS into the board unit before it is stored.
            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, dTempX)
            values(31) = dTempX
            dTempY = Val(pPin.YSize)
            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, dTempY)
            values(32) = dTempY

            values(33) = pPin.PadShape
            values(34) = pPin.Technology
            values(35) = pPin.DrillSize

            If m_WorkstationDB.AddPin(values, iPinId) = 0 Then

                sPinId = iPinId.ToString

                ' The id is compared after a round trip through text. A returned id of -1 counts
                ' as failure even though AddPin reported success.
                If CDbl(sPinId) = -1 Then

                    If sSide = "TOP" Then
                        targetTextStream = tsTopLog
                    Else
                        targetTextStream = tsBottomLog
                    End If

                    targetTextStream.WriteLine("Unable to add Pin Number: " & CStr(iPinNumber))

                    Return False
                End If

                ' The ranges are logged to the same stream and linked by the new pin id. A range
                ' failure makes the whole call return False, although the pin row already exists.
                If CreateRanges(sPinId, targetTextStream) = False Then
                    Return False
                End If

                Return True
            End If

            ' This is reached when AddPin returned a nonzero code. Control falls through to Return
            ' False.
            targetTextStream.WriteLine("Unable to add Pin Number: " & CStr(iPinNumber))

        Catch e As Exception

            ' The catch block chooses the log again by the same sSide rule, because the Try
            ' block's variable is out of scope here.
            Dim targetTextStream As TextStream

            If sSide = "TOP" Then
                targetTextStream = tsTopLog
            Else
                targetTextStream = tsBottomLog
            End If

            targetTextStream.WriteLine("Evrenia File Create Pin: " & e.Message)

        End Try

        Return False

    End Function

#End Region


End Class
