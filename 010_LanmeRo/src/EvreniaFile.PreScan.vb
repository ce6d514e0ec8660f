Imports System.IO
Imports System.Xml
Imports HWVDBDatabase.ParisDatabase

Partial Friend Class EvreniaFile
    ''' <summary>
    ''' Net names seen on pin elements. Each is stored once, with the name as both item and key, and
    ''' PreScanFile empties the collection before each scan.
    ''' </summary>
    Public scNets As New Collection
    ''' <summary>
    ''' Component names, each added once with the name as item and key, so the Contains check below
    ''' can skip repeats.
    ''' </summary>
    Public scComponents As New Collection
    ''' <summary>
    ''' One entry per pin or via node. The item is "net|node" and the key is the node alone, either
    ''' "RefDes.Pin" or "VIA" plus a padded number, with "&gt;TP" appended for test points. A second
    ''' node with the same key makes Collection.Add throw, which PreScanLine reports as a failed
    ''' line.
    ''' </summary>
    Public scNodes As New Collection
    Private m_SequenceOrderNumber As Integer = 0
    Private m_TopComponentOrderNumber As Integer = 0
    Private m_BottomComponentOrderNumber As Integer = 0
    Private mvarNetNodeLimit As Integer = 2048
    ''' <summary>
    ''' Handles the single node the reader is on. Element nodes update the counters, the board,
    ''' component, pin, via and test point collections, and the alignment data from their
    ''' attributes. Text nodes are echoed to the results list, and other node types change nothing.
    ''' It returns False only when an exception is caught, after the error has been shown. It must
    ''' run after PreScanFile's reset, because that reset sets up RefDesPrefixes and the board
    ''' collections it relies on.
    ''' </summary>
    Public Function PreScanLine(ByRef xrXML As XmlTextReader, ByVal lLineNumber As Integer) As Boolean
        Dim bLineGood As Boolean = True
        Dim index As Integer
        Dim bRefDesPrefixExists As Boolean
        Dim iPosition As Integer
        Dim sAlphaPart As String
        Dim bLayerIsTop As Boolean
        Try
            'Initialize the local variables
            PreScanLine = True
            bLayerIsTop = False
            ' Shows the current node name in the title label as progress. Update repaints it at
            ' once, while the scan loop keeps the UI thread busy.
            modGlobal.glblTitle.Text = xrXML.Name
            modGlobal.glblTitle.Update()
            Dim sComponent, sRefDes, sLayer, sPin, sPin1, sNet, sX, sY, sCADNomenclature, sSetup, sTraceType As String
            Dim sTestpoint, sTemp As String
            Select Case xrXML.NodeType
                Case XmlNodeType.Element
                    Select Case xrXML.Name
                        Case "evrenia"
                            ResultsObject.Items.Add("FILE TYPE: Evrenia XML")
                            If xrXML.HasAttributes Then
                                ' MoveToNextAttribute walks the element's attributes in file
                                ' order; attributes not named in the cases are ignored.
                                Do While xrXML.MoveToNextAttribute
                                    Select Case xrXML.Name
                                        Case "version"
                                            ResultsObject.Items.Add("VERSION: " & xrXML.Value)
                                        Case "units"
                                            ResultsObject.Items.Add("UNITS: " & xrXML.Value)
                                            UnitOfMeasure = xrXML.Value
                                    End Select
                                Loop
                            End If
                        ' Each board element logs its name and size. Val keeps only the leading
                        ' number, so "120.5mm" gives 120.5 and non-numeric text gives 0.
                        Case "board"
                            BoardRecordCount += 1
                            If xrXML.HasAttributes Then
                                Do While xrXML.MoveToNextAttribute
                                    Select Case xrXML.Name
                                        Case "name"
                                            ResultsObject.Items.Add("SOURCE FILE NAME: " & xrXML.Value)
                                            SourceFile = xrXML.Value
                                        Case "width"
                                            ResultsObject.Items.Add("SIZE X: " & xrXML.Value)
                                            PanelSizeX = Val(xrXML.Value)
                                        Case "height"
                                            ResultsObject.Items.Add("SIZE Y: " & xrXML.Value)
                                            PanelSizeY = Val(xrXML.Value)
                                    End Select
                                Loop
                            End If
                            ' Creates the board and its board type under key "1", with empty
                            ' feature collections. Later component and pin elements add to
                            ' BoardTypes(1), so the board element must come before them in the
                            ' file.
                            Boards.Add(0, "1", "", 0, 0, "", PanelSizeX, PanelSizeY, "")
                            BoardTypes.Add("1", New Components, New Vias, New TestPoints, New Probes, New Fiducials, New Holes, "")
                            ResultsObject.Items.Add("Processing Board Entities, This may take several minutes...")
                            ' Selecting the last line scrolls the list to the newest message, and
                            ' Refresh repaints it before the long scan continues.
                            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                            ResultsObject.Refresh()
                        Case "component"
                            ComponentRecordCount += 1
                            ' The fields are cleared for every element, so a missing attribute
                            ' leaves "" rather than the previous component's value.
                            sComponent = ""
                            sX = ""
                            sY = ""
                            sCADNomenclature = ""
                            sSetup = ""
                            sLayer = ""
                            If xrXML.HasAttributes Then
                                Do While xrXML.MoveToNextAttribute
                                    Select Case xrXML.Name
                                        Case "name"
                                            sComponent = xrXML.Value
                                        Case "x"
                                            sX = xrXML.Value
                                        Case "y"
                                            sY = xrXML.Value
                                        Case "devicetype"
                                            sCADNomenclature = xrXML.Value
                                        Case "partno"
                                            sSetup = xrXML.Value
                                        Case "layer"
                                            sLayer = xrXML.Value
                                    End Select
                                Loop
                            End If
                            ' The component is stored even when its name is empty. Its key is the
                            ' board ID followed by the component name, the same key that pin
                            ' elements use to find their owner.
                            BoardTypes(1).Components.Add(New Pins, sComponent, sCADNomenclature, "", sSetup, "", "", "", "", "", "", _
                                            sX, sY, "0", sLayer, "", True, _
                                            "", BoardTypes(1).BoardID & sComponent)
                            If sComponent <> "" Then
                                If scComponents.Contains(sComponent) = False Then scComponents.Add(sComponent, sComponent)
                                'RefDes prefix name collection
                                iPosition = 0
                                ' Finds the first digit in the name. iPosition stays 0 when there
                                ' is no digit or when the name starts with one, and in both cases
                                ' no prefix is recorded. For example, "R105" gives 1 and prefix
                                ' "R", "TP3" gives 2 and prefix "TP", and "J" or "1U" give
                                ' nothing.
                                For index = 0 To sComponent.Length - 1
                                    If Char.IsNumber(sComponent(index)) Then
                                        iPosition = index
                                        Exit For
                                    End If
                                Next
                                If iPosition > 0 Then
                                    sAlphaPart = sComponent.Substring(0, iPosition)
                                    ' Linear search of the existing prefixes; a new prefix is
                                    ' appended by growing the array by one slot and writing the
                                    ' last element.
                                    If RefDesPrefixes.Length > 0 Then
                                        bRefDesPrefixExists = False
                                        For index = 0 To RefDesPrefixes.Length - 1
                                            If RefDesPrefixes(index) = sAlphaPart Then bRefDesPrefixExists = True
                                        Next
                                        If bRefDesPrefixExists = False Then
                                            ReDim Preserve RefDesPrefixes(RefDesPrefixes.Length)
                                            RefDesPrefixes(RefDesPrefixes.Length - 1) = sAlphaPart
                                        End If
                                    Else
                                        ' Reached only while the array is still zero-length, that
                                        ' is, for the first prefix of the scan.
                                        ReDim RefDesPrefixes(0)
                                        RefDesPrefixes(0) = sAlphaPart
                                    End If
                                End If
                            End If
                        ' Alignment marks are read only when attributes exist. Only layer "TOP" or
                        ' "BOTTOM" with type "REF1", "REF2" or "BOARD" is stored, and the
                        ' comparisons are case-sensitive. A later mark with the same layer and
                        ' type overwrites the earlier one.
                        Case "mark"
                            sComponent = ""
                            sPin = ""
                            sLayer = ""
                            sTraceType = ""
                            sX = ""
                            sY = ""
                            If xrXML.HasAttributes Then
                                Do While xrXML.MoveToNextAttribute
                                    Select Case xrXML.Name
                                        Case "component"
                                            sComponent = xrXML.Value
                                        Case "pin"
                                            sPin = xrXML.Value
                                        Case "layer"
                                            sLayer = xrXML.Value
                                        Case "type"
                                            sTraceType = xrXML.Value
                                        Case "x"
                                            sX = xrXML.Value
                                        Case "y"
                                            sY = xrXML.Value
                                    End Select
                                Loop
                                Select Case sLayer
                                    Case "TOP"
                                        Select Case sTraceType
                                            Case "REF1"
                                                ExportTopAlign1RefDes = sComponent
                                                ExportTopAlign1Pin = sPin
                                                ExportTopAlign1X = sX
                                                ExportTopAlign1Y = sY
                                            Case "REF2"
                                                ExportTopAlign2RefDes = sComponent
                                                ExportTopAlign2Pin = sPin
                                                ExportTopAlign2X = sX
                                                ExportTopAlign2Y = sY
                                            Case "BOARD"
                                                ExportTopAlignZRefDes = sComponent
                                                ExportTopAlignZPin = sPin
                                                ExportTopAlignZX = sX
                                                ExportTopAlignZY = sY
                                        End Select
                                    Case "BOTTOM"
                                        Select Case sTraceType
                                            Case "REF1"
                                                ExportBottomAlign1RefDes = sComponent
                                                ExportBottomAlign1Pin = sPin
                                                ExportBottomAlign1X = sX
                                                ExportBottomAlign1Y = sY
                                            Case "REF2"
                                                ExportBottomAlign2RefDes = sComponent
                                                ExportBottomAlign2Pin = sPin
                                                ExportBottomAlign2X = sX
                                                ExportBottomAlign2Y = sY
                                            Case "BOARD"
                                                ExportBottomAlignZRefDes = sComponent
                                                ExportBottomAlignZPin = sPin
                                                ExportBottomAlignZX = sX
                                                ExportBottomAlignZY = sY
                                        End Select
                                End Select
                            End If
                        ' Pin elements describe both component pins and vias. TotalFeatures counts
                        ' every pin element, whichever kind it turns out to be.
                        Case "pin"
                            TotalFeatures += 1
                            sPin = ""
                            sX = ""
                            sY = ""
                            sRefDes = ""
                            sNet = ""
                            sPin1 = ""
                            sSetup = ""
                            sTraceType = ""
                            sTestpoint = ""
                            sCADNomenclature = ""
                            If xrXML.HasAttributes Then
                                Do While xrXML.MoveToNextAttribute
                                    Select Case xrXML.Name
                                        Case "name"
                                            sPin = xrXML.Value
                                        Case "x"
                                            sX = xrXML.Value
                                        Case "y"
                                            sY = xrXML.Value
                                        Case "component"
                                            sRefDes = xrXML.Value
                                        Case "net"
                                            sNet = xrXML.Value
                                        Case "pin1"
                                            sPin1 = xrXML.Value
                                        Case "via"
                                            sSetup = xrXML.Value
                                        Case "viatype"
                                            sCADNomenclature = xrXML.Value
                                        Case "testpoint"
                                            sTestpoint = xrXML.Value
                                    End Select
                                Loop
                            End If
                            ' A via attribute of exactly "true" makes this a via; anything else
                            ' treats it as a component pin. Via type "" or "standard" is recorded
                            ' on BOTH sides, and either spelling of blind-accessible top is
                            ' recorded on TOP. Any other via type adds no via or test point
                            ' record, though a node is still added below.
                            If sSetup = "true" Then
                                If sCADNomenclature = "" Or sCADNomenclature = "standard" Then
                                    ViaRecordCount += 1
                                    BoardTypes(1).Vias.Add(sPin, "", "", "BOTH", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", sPin, "")
                                    ' A testpoint attribute of "true" also adds a test point on
                                    ' the same side. Its key is "VIA" followed by the unpadded via
                                    ' name.
                                    If sTestpoint = "true" Then
                                        TestPointRecordCount += 1
                                        BoardTypes(1).TestPoints.Add(sPin, "", "", "BOTH", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", "VIA" & sPin, "")
                                    End If
                                End If
                                If sCADNomenclature = "blind-accessible-top" Or sCADNomenclature = "blind-accessible_top" Then
                                    ViaRecordCount += 1
                                    BoardTypes(1).Vias.Add(sPin, "", "", "TOP", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", sPin, "")
                                    If sTestpoint = "true" Then
                                        TestPointRecordCount += 1
                                        BoardTypes(1).TestPoints.Add(sPin, "", "", "TOP", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", "VIA" & sPin, "")
                                    End If
                                End If
                                If sCADNomenclature = "blind-accessible-bottom" Then
                                    ViaRecordCount += 1
                                    BoardTypes(1).Vias.Add(sPin, "", "", "BOTTOM", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", sPin, "")
                                    If sTestpoint = "true" Then
                                        TestPointRecordCount += 1
                                        BoardTypes(1).TestPoints.Add(sPin, "", "", "BOTTOM", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", "VIA" & sPin, "")
                                    End If
                                End If
                                ' Left-pads the via name with zeros to five characters, so "7"
                                ' becomes "00007" and the node key becomes "VIA00007". Names of
                                ' five or more characters are unchanged. Only the node key is
                                ' padded; the via and test point records keep the raw name.
                                sTemp = sPin
                                While sTemp.Length < 5
                                    sTemp = "0" & sTemp
                                End While
                                If sTestpoint = "true" Then
                                    scNodes.Add(sNet & "|" & "VIA" & sTemp & ">TP", "VIA" & sTemp & ">TP")
                                Else
                                    scNodes.Add(sNet & "|" & "VIA" & sTemp, "VIA" & sTemp)
                                End If
                            Else
                                ' A pin without a name is not counted or stored, but its net is
                                ' still recorded below.
                                If sPin <> "" Then
                                    PinRecordCount += 1
                                    ' Finds the owning component by the board ID plus component
                                    ' name, the key used when components were added. The component
                                    ' element must therefore precede its pins.
                                    Dim MyComponent As EvreniaComponent = BoardTypes(1).Components(BoardTypes(1).BoardID & sRefDes)
                                    If MyComponent Is Nothing Then
                                        ' The pin is still counted in PinRecordCount, but it is
                                        ' not stored and no node is added for it.
                                        ResultsObject.Items.Add("Line [" & lLineNumber.ToString & "] no [" & sRefDes & "] Pin [" & sPin & "] not created!")
                                    Else
                                        MyComponent.Pins.Add("", "", "", "", sPin, "", sNet, "", "", "", sX, sY, "", "", "", "", "", "", sRefDes, "")

                                        If sTestpoint = "true" Then
                                            TestPointRecordCount += 1
                                            ' A pin test point gets an empty side, and its name
                                            ' and key are "RefDes.Pin", for example "U3.14".
                                            BoardTypes(1).TestPoints.Add(sRefDes, "", "", "", sRefDes & "." & sPin, "", sNet, "", "", "", sX, sY, _
                                                    "", "", "", "", "", "", sRefDes & "." & sPin, "")
                                            scNodes.Add(sNet & "|" & sRefDes & "." & sPin & ">TP", sRefDes & "." & sPin & ">TP")
                                        Else
                                            scNodes.Add(sNet & "|" & sRefDes & "." & sPin, sRefDes & "." & sPin)
                                        End If
                                    End If
                                End If
                            End If
                            ' The net is recorded for any pin element that has one, whether it
                            ' became a via, a stored pin or neither.
                            If sNet <> "" Then
                                If scNets.Contains(sNet) = False Then scNets.Add(sNet, sNet)
                            End If
                        Case Else
                    End Select
                Case XmlNodeType.EndElement
                    ' End elements need no work.
                    PreScanLine = True
                    Exit Function
                Case XmlNodeType.Text
                    ' Text content is logged exactly as read.
                    ResultsObject.Items.Add("Text: " & xrXML.Value)
            End Select
            PreScanLine = True
            Exit Function
        Catch ex As Exception
            Dim sMsg As String = ex.Message
            Dim sErrorString As String
            sErrorString = "Evrenia XML File Pre-Scan Line"
            DisplayError(sMsg, sErrorString)
            ' Returning False lets PreScanFile log the line number and flag the scan as having
            ' errors. Scanning then continues with the next node.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Resets counters, alignment names, board collections, net and node lists and the prefix
    ''' array. It then reads FilePath node by node, passing each node to PreScanLine, and finally
    ''' writes the totals and alignment references to the results list. It returns True once the
    ''' file has been read to the end, even if some lines failed; those failures appear as "**WITH
    ''' ERRORS**". It returns False only when an exception escapes, for example when the file cannot
    ''' be opened.
    ''' </summary>
    Public Function PreScanFile() As Boolean
        Dim bLineGood As Boolean
        Dim sr As XmlTextReader = Nothing
        Try 'Initialize the local variables
            bLineGood = True
            ResultsObject.Items.Clear()
            PinRecordCount = 0
            ViaRecordCount = 0
            ComponentRecordCount = 0
            BoardRecordCount = 0
            FiducialRecordCount = 0
            TestPointRecordCount = 0
            ProbeRecordCount = 0
            BottomSideFeatureCount = 0
            TopSideFeatureCount = 0
            BothSideFeatureCount = 0
            ExportTopAlign1RefDes = ""
            ExportTopAlign1Pin = ""
            ExportTopAlign2RefDes = ""
            ExportTopAlign2Pin = ""
            ExportBottomAlign1RefDes = ""
            ExportBottomAlign1Pin = ""
            ExportBottomAlign2RefDes = ""
            ExportBottomAlign2Pin = ""
            ' Empties each collection by removing the item at the current count on every pass, so
            ' the loop ends when Count reaches 0.
            Do While BoardTypes.Count > 0
                BoardTypes.Remove(BoardTypes.Count)
            Loop
            Do While Boards.Count > 0
                Boards.Remove(Boards.Count)
            Loop
            scNets.Clear()
            scComponents.Clear()
            scNodes.Clear()
            sr = New XmlTextReader(FilePath)
            Dim iLineNumber As Integer = 0
            m_TopAlign1Set = False 'Sets the top fiducial to False so that we can use the 1st occurance.
            m_BottomAlign1Set = False 'Sets the bottom fiducial to False so that we can use the 1st occurance.
            ' ReDim with upper bound -1 gives a zero-length array rather than Nothing, so the
            ' Length test in PreScanLine works on the first component.
            ReDim RefDesPrefixes(-1)
            Dim bInclude As Boolean
            Do While sr.Read
                ' The line number of the current node, used only in error messages.
                iLineNumber = sr.LineNumber
                bInclude = True
                ' Skips every node whose name begins with "trace", start and end tags alike, so
                ' both "trace" and "traces" are dropped. Names shorter than five characters,
                ' including the empty names of text and whitespace nodes, are always passed on.
                If sr.Name.Length >= 5 Then
                    If sr.Name.Substring(0, 5) = "trace" Then bInclude = False
                End If
                If bInclude = True Then
                    If PreScanLine(sr, iLineNumber) = False Then
                        ' Records which node failed, then keeps reading so a single bad line does
                        ' not stop the scan.
                        ResultsObject.Items.Add("ERROR: Line: " & CStr(iLineNumber) & "[" & sr.Name & "]")
                        bLineGood = False
                    End If
                End If
            Loop
            m_TopAlign1Set = False 'Sets the top fiducial to False so that we can use the 1st occurance.
            m_BottomAlign1Set = False 'Sets the bottom fiducial to False so that we can use the 1st occurance.

            ResultsObject.Items.Add("PIN RECORDS: " & CStr(PinRecordCount))
            ResultsObject.Items.Add("VIA RECORDS: " & CStr(ViaRecordCount))
            ResultsObject.Items.Add("COMPONENT RECORDS: " & CStr(ComponentRecordCount))
            ResultsObject.Items.Add("BOARD RECORDS: " & CStr(BoardRecordCount))
            ResultsObject.Items.Add("FIDUCIAL RECORDS: " & CStr(FiducialRecordCount))
            ResultsObject.Items.Add("TESTPOINT RECORDS: " & CStr(TestPointRecordCount))
            ResultsObject.Items.Add("PROBE RECORDS: " & CStr(ProbeRecordCount))
            ' Each alignment line prints "RefDes.Pin"; when no matching mark was found, it prints
            ' just "." because both parts were reset to "".
            ResultsObject.Items.Add("TOP ALIGN 1: " & ExportTopAlign1RefDes & "." & ExportTopAlign1Pin)
            ResultsObject.Items.Add("TOP ALIGN 2: " & ExportTopAlign2RefDes & "." & ExportTopAlign2Pin)
            ResultsObject.Items.Add("BOTTOM ALIGN 1: " & ExportBottomAlign1RefDes & "." & ExportBottomAlign1Pin)
            ResultsObject.Items.Add("BOTTOM ALIGN 2: " & ExportBottomAlign2RefDes & "." & ExportBottomAlign2Pin)
            ' bLineGood is False if any line failed, which changes only the final message; the
            ' function still returns True.
            If bLineGood = True Then
                ResultsObject.Items.Add("PreScan Complete!")
            Else
                ResultsObject.Items.Add("PreScan Complete **WITH ERRORS** !")
            End If
            ' Scrolls to the final summary line and repaints the list.
            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
            ResultsObject.Refresh()
            sr.Close()
            PreScanFile = True
            Exit Function
        Catch ex As Exception
            Dim sErrorString As String
            sErrorString = "Evrenia File Pre Scan File"
            If sr IsNot Nothing Then sr.Close()
            ' Shows a fixed title and context string rather than the exception's own message.
            DisplayError("LanmeRo", sErrorString)
            Return False
        End Try
    End Function

End Class
