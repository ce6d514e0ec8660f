Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OleDb

Partial Friend Class EvreniaFile

#Region "Common Lead"

    ''' <summary>
    ''' Builds the workstation test pins for one component and returns True only if every step
    ''' succeeded. A failed pin sets the result to False but the loop goes on, so the remaining pins
    ''' are still created. Parts with more than 2048 pins are handled in chunks of 2048, and each
    ''' extra chunk becomes a repeat component. Normal testers get one pin per lead. Multi-probe
    ''' testers either pair leads of 2- and 3-lead parts or pair each lead with a common-net
    ''' reference point from FindCommonNetPin.
    ''' </summary>
    Public Function CreateComponentPins(ByVal iBoardNumber As Integer, ByVal iBoardType As Integer, ByVal iComponentNumber As Integer, ByVal tsTopLog As Scripting.TextStream, ByVal tsBottomLog As Scripting.TextStream, ByVal sComponentId As String, ByVal sComponentSide As String) As Boolean

        Try
            Dim iPinOffset As Integer = 0
            Dim i As Integer
            Dim iPinCrossIndex As Integer
            Dim iTotalPins As Integer
            Dim iComponentPinCount As Integer
            Dim iPinLoop As Integer
            Dim iCurrentPin As Integer
            Dim iCommonLeadPinCount As Integer = 0
            Dim iPin1Loop As Integer
            Dim iPin1CrossIndex As Integer
            Dim sPinNamePart1 As String
            Dim sNetNamePart1 As String
            Dim pFullPin As EvreniaPin = Nothing
            Dim pCommonLeadPin As EvreniaPin = Nothing
            Dim bMakePins As Boolean = True
            Dim bCommonNetFound As Boolean = False
            Dim sGroundTypeComp As String = ""
            Dim sComp As String = ""

            ' The result starts as True. Later failures only ever set it to False, and nothing
            ' sets it back.
            CreateComponentPins = True

            iComponentPinCount = BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Count
            ' Runs one pass per 2048-pin chunk. For example, 5000 pins gives (5000 - 1) \ 2048 =
            ' 2, so i runs 0, 1, 2 and the chunks hold 2048, 2048 and 5000 Mod 2048 = 904 pins.
            For i = 0 To (iComponentPinCount - 1) \ 2048
                ' Counts the pins created in this chunk only. The pin-count update at the end of
                ' the pass and the numbering offset of the per-pin pass both use it.
                iCommonLeadPinCount = 0
                'test to make them into multiple components when the count > 2048
                If iComponentPinCount > 2048 Then 'does the component have more than 2048 pins?
                    If i < Math.Truncate(iComponentPinCount / 2048) Then 'some components will have rounding errors due to the truncating of the integer

                        iTotalPins = 2048
                    Else
                        ' The last chunk takes the remainder, which is 904 in the 5000-pin
                        ' example.
                        iTotalPins = iComponentPinCount Mod 2048
                    End If
                Else
                    iTotalPins = iComponentPinCount
                End If
                If i > 0 Then '2nd time or better through loop
                    ' Every chunk after the first becomes its own component record, named with a
                    ' "~" suffix (RefDes~2, RefDes~3 and so on). It takes the next value of the
                    ' shared order counter.
                    m_TopComponentOrderNumber = m_TopComponentOrderNumber + 1
                    If m_WorkstationDB.RepeatComponent(sComponentId, BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).RefDes & "~" & CStr(i + 1), m_TopComponentOrderNumber, sComponentId) <> 0 Then 'ID_AUTO
                        ' A non-zero result from RepeatComponent ends the whole method at once,
                        ' and no later chunks are attempted.
                        CreateComponentPins = False
                        Exit Function
                    End If
                    ' Resets the shared pin order counter so the new repeat component starts its
                    ' own pin sequence.
                    m_PinOrderNumber = 0
                End If
                'Create Pins

                'normal components
                If Not (EvreniaFileClass.TwoHeadedProber) And Not (EvreniaFileClass.TwoPinProber) Then
                    ' Normal tester: one test pin per lead. iPinLoop is the number within the
                    ' chunk, and iPinLoop + i * 2048 is the index into the whole part's pin
                    ' collection.
                    For iPinLoop = 1 To iTotalPins Step 1
                        ' Lets the form repaint and stay responsive during long imports.
                        System.Windows.Forms.Application.DoEvents()
                        'test to make them into multiple components when the count > 2048
                        If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinLoop + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then
                            ' Fast path: the pin stored at this index already carries the matching
                            ' number. The number is read with Val, so a pin number such as "12A"
                            ' counts as 12.
                            iCurrentPin = iPinLoop + (i * 2048)

                        Else
                            ' Otherwise the index itself is kept as the default. The chunk is then
                            ' searched for a pin whose number equals iPinLoop + i * 2048, and
                            ' the default stays if none matches.
                            iCurrentPin = iPinLoop + (i * 2048)
                            'Find currentpin
                            For iPinCrossIndex = 1 To iTotalPins
                                If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinCrossIndex + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then 'test to make them into multiple components when the count > 2048
                                    iCurrentPin = iPinCrossIndex + (i * 2048) 'test to make them into multiple components when the count > 2048
                                    Exit For
                                End If
                            Next iPinCrossIndex
                        End If
                        'Create pin
                        If Not CreatePin(iBoardNumber, sComponentId, iPinLoop, BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin), tsTopLog, tsBottomLog, sComponentSide, sComp, Nothing, BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Test) Then
                            ' The failed pin is not counted, so the pin-count update at the end of
                            ' the pass reflects the missing pin.
                            ResultsObject.Items.Add("Error Creating Pin " & iPinLoop + (i * 2048))
                            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                            ResultsObject.Refresh()
                            CreateComponentPins = False
                            Continue For
                        End If
                        ' Echoes each created pin to the results list and scrolls it to the newest
                        ' entry.
                        ResultsObject.Items.Add("Created " & Boards.Item(iBoardNumber).RefDes & " " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).RefDes & " Pin " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinNumber & " (" & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinName & ") in " & sComponentSide & " sequence")
                        ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                        ResultsObject.Refresh()
                        iCommonLeadPinCount = iCommonLeadPinCount + 1

                    Next iPinLoop
                Else 'Multi-Device Proc
                    ' Pin-to-pin mode applies only to chunks of exactly 2 or 3 leads. bMakePins
                    ' decides whether the per-pin common-net pass also runs afterwards, and
                    ' PinToGround switches that pass on by default.
                    If EvreniaFileClass.PinToPin And (iTotalPins = 2 Or iTotalPins = 3) Then
                        If EvreniaFileClass.PinToGround Then
                            bMakePins = True
                        Else
                            bMakePins = False
                        End If
                        ' A 2-lead part gets one pair (1-2). A 3-lead part gets three pairs (1-2,
                        ' 2-3, 3-1).
                        Select Case iTotalPins
                            Case 2
                                iPin1Loop = 1
                            Case 3
                                iPin1Loop = 3
                        End Select

                        For iPinLoop = 1 To iPin1Loop Step 1
                            System.Windows.Forms.Application.DoEvents()
                            'test to make them into multiple components when the count > 2048
                            If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinLoop + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then
                                iCurrentPin = iPinLoop + (i * 2048)
                                ' The last lead wraps round to lead 1. For a 3-lead part in order,
                                ' iPinLoop 3 pairs with index 1.
                                If iPinLoop + (i * 2048) = iTotalPins Then
                                    iPin1CrossIndex = 1
                                Else
                                    iPin1CrossIndex = iPinLoop + (i * 2048) + 1
                                End If
                            Else
                                'Find currentpin
                                For iPinCrossIndex = 1 To iTotalPins
                                    If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinCrossIndex + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then 'test to make them into multiple components when the count > 2048
                                        iCurrentPin = iPinCrossIndex + (i * 2048) 'test to make them into multiple components when the count > 2048
                                        Exit For
                                    End If
                                    iCurrentPin = iPinLoop + (i * 2048)
                                Next iPinCrossIndex
                                'find pin 1 or pin 2
                                For iPinCrossIndex = 1 To iPin1Loop
                                    If iPinLoop = iTotalPins Then 'is this pin 2
                                        If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinCrossIndex + (i * 2048)).PinNumber)) = 1 Then 'is this pin 1
                                            iPin1CrossIndex = iPinCrossIndex + (i * 2048)
                                            Exit For
                                        End If
                                        iPin1CrossIndex = 1
                                    Else
                                        If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinCrossIndex + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) + 1 Then
                                            iPin1CrossIndex = iPinCrossIndex + (i * 2048)
                                            Exit For
                                        End If
                                        iPin1CrossIndex = iPinLoop + (i * 2048) + 1

                                    End If

                                Next iPinCrossIndex

                            End If


                            ' Looks up both leads of the pair in the component's pin collection.
                            pFullPin = BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin)
                            pCommonLeadPin = BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPin1CrossIndex)

                            ' Marks that the common net was seen on either lead of any pair. The
                            ' flag is declared outside the chunk loop and is never cleared, so it
                            ' stays set for later pairs and chunks.
                            If EvreniaFileClass.CommonNet = pFullPin.NetName Or EvreniaFileClass.CommonNet = pCommonLeadPin.NetName Then
                                bCommonNetFound = True
                            End If

                            sPinNamePart1 = pFullPin.PinName
                            sNetNamePart1 = pFullPin.NetName
                            ' Builds the combined label. For example, leads 1 and 2 named A and K
                            ' on nets VCC and GND become "1-2 [A-K]" on net "VCC-GND".
                            pFullPin.PinName = pFullPin.PinNumber.ToString & "-" & pCommonLeadPin.PinNumber.ToString & " [" & pFullPin.PinName & "-" & pCommonLeadPin.PinName & "]"
                            pFullPin.NetName = pFullPin.NetName & "-" & pCommonLeadPin.NetName

                            ' A pair is accepted when its two axis distances are not both below
                            ' gMinimumSpacing and both are within gMaximumSpacing. Example with
                            ' minimum 50 and maximum 1000: dx 30, dy 200 is accepted; dx 30, dy 40
                            ' is too close; dx 1200 is too far. Both rejected cases go to the same
                            ' "to close" branch.
                            If Not ((Math.Abs(pFullPin.XLoc - pCommonLeadPin.XLoc) < gMinimumSpacing) And (Math.Abs(pFullPin.YLoc - pCommonLeadPin.YLoc) < gMinimumSpacing)) And ((Math.Abs(pFullPin.XLoc - pCommonLeadPin.XLoc) <= gMaximumSpacing) And (Math.Abs(pFullPin.YLoc - pCommonLeadPin.YLoc) <= gMaximumSpacing)) Then
                                'correct spacing
                                'Create pin
                                If Not CreatePin(iBoardNumber, sComponentId, iPinLoop, pFullPin, tsTopLog, tsBottomLog, sComponentSide, sComp, pCommonLeadPin, BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Test) Then
                                    ' The error message shows the chunk-local number. The result
                                    ' becomes False, but the remaining pairs are still tried.
                                    ResultsObject.Items.Add("Error Creating Pin " & iPinLoop)
                                    ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                    ResultsObject.Refresh()
                                    CreateComponentPins = False
                                Else
                                    ResultsObject.Items.Add("Created " & Boards.Item(iBoardNumber).RefDes & " " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).RefDes & " Pin " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinNumber & " (" & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinName & ") in " & sComponentSide & " sequence")
                                    ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                    ResultsObject.Refresh()
                                    iCommonLeadPinCount = iCommonLeadPinCount + 1
                                End If
                            Else
                                'Pins to close
                                ResultsObject.Items.Add("Pins to close for Pin 2 Pin")
                                ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                ResultsObject.Refresh()
                                If sComponentSide = "TOP" Then
                                    tsTopLog.WriteLine("  Pins to close for Pin 2 Pin")
                                Else
                                    tsBottomLog.WriteLine("  Pins to close for Pin 2 Pin")
                                End If
                                ' A rejected pair forces the per-pin pass, so those leads are
                                ' still tested against a reference point.
                                bMakePins = True
                            End If
                            ' Puts back the original name and net saved before the pair label was
                            ' built.
                            pFullPin.PinName = sPinNamePart1
                            pFullPin.NetName = sNetNamePart1
                        Next iPinLoop
                        ' Skips the per-pin pass when the pairs created equal the lead count minus
                        ' one and the common net was seen. For example, a 2-lead part with its one
                        ' pair created on the common net needs no more pins, even if PinToGround
                        ' is set.
                        If iCommonLeadPinCount = iTotalPins - 1 Then
                            If bCommonNetFound Then
                                bMakePins = False
                            End If
                        End If

                    End If


                    ' Per-pin pass for multi-probe testers. It covers every lead of parts that are
                    ' not 2- or 3-lead, and any case where the pin-to-pin step left bMakePins set.
                    If bMakePins Then
                        ' Numbering carries on after the pairs. For example, a 2-lead part with
                        ' one pair created numbers its per-pin tests 2 and 3.
                        iPinOffset = iCommonLeadPinCount
                        For iPinLoop = 1 To iTotalPins
                            'get by hafs
                            System.Windows.Forms.Application.DoEvents()
                            ' Uses the same lookup as the normal-component loop: the in-order fast
                            ' path first, then a search whose failure leaves the plain index.
                            If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinLoop + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then
                                iCurrentPin = iPinLoop + (i * 2048)

                            Else
                                'Find currentpin
                                For iPinCrossIndex = 1 To iTotalPins
                                    If CInt(Val(BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iPinCrossIndex + (i * 2048)).PinNumber)) = iPinLoop + (i * 2048) Then
                                        iCurrentPin = iPinCrossIndex + (i * 2048)

                                        Exit For
                                    End If
                                    iCurrentPin = iPinLoop + (i * 2048)
                                Next iPinCrossIndex
                            End If
                            pFullPin = BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin)
                            ' Starts with no reference point. When CommonLead is set, no lookup
                            ' runs and the pin is created without one.
                            pCommonLeadPin = Nothing
                            If Not EvreniaFileClass.CommonLead Then
                                ' iBoardType is passed as FindCommonNetPin's iBoardNumber
                                ' parameter, which that method uses to index BoardTypes.
                                If Not FindCommonNetPin(iBoardType, iComponentNumber, EvreniaFileClass.CommonNet, pFullPin, pCommonLeadPin, sComponentSide, sGroundTypeComp) OrElse pCommonLeadPin Is Nothing Then
                                    'Error no common net
                                    If sComponentSide = "TOP" Then
                                        ' After a failed lookup, the pin is still created below
                                        ' with no reference point, and the result becomes False.
                                        tsTopLog.WriteLine("Error finding Common Net Pin " & iPinLoop)
                                    Else
                                        tsBottomLog.WriteLine("Error finding Common Net Pin " & iPinLoop)
                                    End If

                                    ResultsObject.Items.Add("Error finding Common Net Pin " & iPinLoop)
                                    ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                    ResultsObject.Refresh()
                                    CreateComponentPins = False
                                Else
                                    If sComponentSide = "TOP" Then
                                        ' Records which component and pin were chosen as the
                                        ' reference point, with its coordinates, in the log of the
                                        ' component's side.
                                        tsTopLog.WriteLine("  Common Net Comp: " & sGroundTypeComp & " Pin: " & pCommonLeadPin.PinName & " #: " & pCommonLeadPin.PinNumber & " SOLRAZO X: " & pCommonLeadPin.XLoc & " SOLRAZO Y: " & pCommonLeadPin.YLoc)
                                    Else
                                        tsBottomLog.WriteLine("  Common Net Comp: " & sGroundTypeComp & " Pin: " & pCommonLeadPin.PinName & " #: " & pCommonLeadPin.PinNumber & " SOLRAZO X: " & pCommonLeadPin.XLoc & " SOLRAZO Y: " & pCommonLeadPin.YLoc)
                                    End If

                                End If

                            End If

                            ' The pin number is the lead number plus the offset left by the
                            ' pin-to-pin step.
                            If Not CreatePin(iBoardNumber, sComponentId, iPinLoop + iPinOffset, pFullPin, tsTopLog, tsBottomLog, sComponentSide, sComp, pCommonLeadPin, BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Test) Then

                                ResultsObject.Items.Add("Error Creating Pin " & iPinLoop)
                                ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                                ResultsObject.Refresh()
                                ' The failed pin is skipped and not counted.
                                CreateComponentPins = False
                                Continue For
                            End If
                            ResultsObject.Items.Add("Created " & Boards.Item(iBoardNumber).RefDes & " " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).RefDes & " Pin " & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinNumber & " (" & BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).Pins.Item(iCurrentPin).PinName & ") in " & sComponentSide & " sequence")
                            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
                            ResultsObject.Refresh()
                            iCommonLeadPinCount = iCommonLeadPinCount + 1

                        Next
                    End If
                End If

                'if not all pins created then update the databaase with the newest pincount
                If iCommonLeadPinCount <> BoardTypes.Item(iBoardType).Components.Item(iComponentNumber).NumberOfPins Then
                    ' Runs when the pins created in this chunk differ from the part's
                    ' NumberOfPins. For example, a 3-lead part with one failed pin is stored as 2
                    ' pins. Each chunk of a split part is compared with the whole part's count.
                    If Not m_WorkstationDB.UpdateComponent(sComponentId, iCommonLeadPinCount) Then
                        CreateComponentPins = False
                    End If
                End If
            Next

        Catch excep As Exception
            ' Any exception is written to the log of the component's side. It ends the method with
            ' False and abandons the remaining pins and chunks.
            If sComponentSide = "TOP" Then
                tsTopLog.WriteLine("Evrenia File Create Component Pins: " & excep.Message)
            Else
                tsBottomLog.WriteLine("Evrenia File Create Component Pins: " & excep.Message)
            End If
            CreateComponentPins = False

        End Try

    End Function

#End Region

#Region "Common Net"
    ''' <summary>
    ''' Finds a reference point on sCommonNet for pPin and returns it through pPin2. The side's node
    ''' pin is tried first. After that, components probed from the same side are scanned for
    ''' common-net pins inside the spacing window. A match on the same component is preferred over
    ''' one on other components, and within each group the last match found wins. The method returns
    ''' True even when nothing is found, leaving pPin2 Nothing. It returns False only for a missing
    ''' pPin or an exception.
    ''' </summary>
    Public Function FindCommonNetPin(ByVal iBoardNumber As Integer, ByVal iComponentNumber As Integer, ByVal sCommonNet As String,
                                              ByVal pPin As EvreniaPin, ByRef pPin2 As EvreniaPin, ByVal sSide As String, ByRef sComp As String) As Boolean

        Dim pPinHolderTemp As EvreniaPin = Nothing
        Try
            Dim iCompLoop As Integer
            Dim iPinLoop As Integer
            Dim pPinHolder As EvreniaPin

            Dim sGroundTypeComp As String = ""
            Dim sGroundTypeCompTemp As String


            ' Without a pin there are no coordinates to measure against.
            If pPin Is Nothing Then Return False

            'go through the nodes

            If sSide = "TOP" Then
                ' Uses the same window as pin pairing. Not (x close) Or Not (y close) is the same
                ' as not both axes being close. A node inside the window is returned at once
                ' without scanning, and sComp is left unchanged.
                If Not pNodePinTop Is Nothing Then
                    'make sure its not the selected pin
                    'Jira Ref TA-157 Harness common net point error. This was calculated with the opposite less than greater than signs
                    If ((Not (Math.Abs(pNodePinTop.XLoc - pPin.XLoc) < gMinimumSpacing)) Or (Not (Math.Abs(pNodePinTop.YLoc - pPin.YLoc) < gMinimumSpacing))) And ((Math.Abs(pNodePinTop.XLoc - pPin.XLoc) <= gMaximumSpacing) And (Math.Abs(pNodePinTop.YLoc - pPin.YLoc) <= gMaximumSpacing)) Then
                        pPin2 = pNodePinTop
                        Return True
                    End If
                End If
            ElseIf sSide = "BOTTOM" Then
                If Not pNodePinBottom Is Nothing Then
                    'make sure its not the selected pin
                    If ((Not (Math.Abs(pNodePinBottom.XLoc - pPin.XLoc) < gMinimumSpacing)) Or (Not (Math.Abs(pNodePinBottom.YLoc - pPin.YLoc) < gMinimumSpacing))) And ((Math.Abs(pNodePinBottom.XLoc - pPin.XLoc) <= gMaximumSpacing) And (Math.Abs(pNodePinBottom.YLoc - pPin.YLoc) <= gMaximumSpacing)) Then

                        pPin2 = pNodePinBottom
                        Return True
                    End If

                End If

            End If

            'Parse Components

            For iCompLoop = 1 To BoardTypes.Item(iBoardNumber).Components.Count
                ' Maps each component's side and device class to the side it is probed from. Both,
                ' None and anything else map to an empty side, so such components never supply a
                ' reference point.
                Select Case SideToProbe(BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).Side, BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).DeviceClass)
                    Case BoardSides.EvreniaTop
                        sGroundTypeCompTemp = "TOP"
                    Case BoardSides.EvreniaBottom
                        sGroundTypeCompTemp = "BOTTOM"
                    Case BoardSides.EvreniaBoth
                        sGroundTypeCompTemp = ""
                    Case BoardSides.EvreniaNone
                        sGroundTypeCompTemp = ""
                    Case Else
                        sGroundTypeCompTemp = ""
                End Select

                ' Only components probed from the requested side are scanned. A side other than
                ' TOP or BOTTOM therefore finds nothing.
                If Not (sGroundTypeCompTemp = "") And sGroundTypeCompTemp = sSide Then
                    'do pin parse
                    For iPinLoop = 1 To BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).Pins.Count
                        ' Empty entries in the pin collection are skipped.
                        pPinHolder = BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).Pins.Item(iPinLoop)
                        If pPinHolder Is Nothing Then Continue For
                        'go find common net
                        If pPinHolder.NetName = sCommonNet Then
                            'found
                            'Jira Ref TA-157 Harness common net point error. This was calculated with the opposite less than greater than signs
                            If ((Not (Math.Abs(pPinHolder.XLoc - pPin.XLoc) < gMinimumSpacing)) Or (Not (Math.Abs(pPinHolder.YLoc - pPin.YLoc) < gMinimumSpacing))) And ((Math.Abs(pPinHolder.XLoc - pPin.XLoc) <= gMaximumSpacing) And (Math.Abs(pPinHolder.YLoc - pPin.YLoc) <= gMaximumSpacing)) Then
                                'not himself
                                If iComponentNumber = iCompLoop Then
                                    'the selected Component
                                    pPin2 = pPinHolder
                                    sComp = BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).RefDes
                                Else
                                    ' Matches on other components are held as a fallback, and the
                                    ' last one found is kept.
                                    pPinHolderTemp = pPinHolder
                                    sGroundTypeComp = BoardTypes.Item(iBoardNumber).Components.Item(iCompLoop).RefDes
                                End If

                            End If

                        End If

                    Next iPinLoop


                End If

            Next iCompLoop
            ' The fallback is used only when the selected component gave no match.
            If pPin2 Is Nothing Then
                pPin2 = pPinHolderTemp
                sComp = sGroundTypeComp
            End If
            FindCommonNetPin = True

        Catch excep As Exception
            ' Shows a modal message box, which pauses the import until the user dismisses it, then
            ' returns False.
            MsgBox(excep.Message & vbCrLf & vbCrLf & excep.StackTrace, MsgBoxStyle.Critical, "Find Common Net")
            FindCommonNetPin = False
        End Try

    End Function
    ''' <summary>
    ''' Resolves the top and bottom common-node names into pins and caches them for
    ''' FindCommonNetPin. A name is split at "." or "&gt;", so "J1.5" gives component J1 and pin 5,
    ''' and "U3&gt;GND" gives U3 and GND. Anything after the second part is ignored. If either side
    ''' is not found as a component pin, the names are retried as via numbers. Returns False only on
    ''' an exception.
    ''' </summary>
    Public Function SetCommonNodePins(ByVal iBoardNumber As Integer, ByVal sCommonNodeTop As String, ByVal sCommonNodeBottom As String) As Boolean


        Try
            Dim iComponentLoop As Integer
            Dim iPinLoop As Integer
            Dim pPinHolder As EvreniaPin
            Dim asNameTop() As String
            Dim asNameBottom() As String

            Dim sGroundTypeCompTemp As String

            'clear common nodes
            pNodePinTop = Nothing
            pNodePinBottom = Nothing

            Dim sEvreniaPinNameTop As String = ""
            Dim sEvreniaPinNameBottom As String = ""
            Dim sEvreniaComponentnTop As String = ""
            Dim sEvreniaComponentnBottom As String = ""


            'Create node common pin need to sort by component name then pinname usually based on a highly patterned component name

            If sCommonNodeTop <> "" Then
                asNameTop = sCommonNodeTop.Split("."c, ">"c)
                sEvreniaComponentnTop = asNameTop(0)
                If asNameTop.Length > 1 Then
                    sEvreniaPinNameTop = asNameTop(1)
                End If
            End If
            If sCommonNodeBottom <> "" Then
                asNameBottom = sCommonNodeBottom.Split("."c, ">"c)
                sEvreniaComponentnBottom = asNameBottom(0)
                If asNameBottom.Length > 1 Then
                    sEvreniaPinNameBottom = asNameBottom(1)
                End If
            End If

            For iComponentLoop = 1 To BoardTypes.Item(iBoardNumber).Components.Count

                ' The computed side is not used by the node search that follows.
                Select Case SideToProbe(BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).Side, BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).DeviceClass)
                    Case BoardSides.EvreniaTop
                        sGroundTypeCompTemp = "TOP"
                    Case BoardSides.EvreniaBottom
                        sGroundTypeCompTemp = "BOTTOM"
                    Case BoardSides.EvreniaBoth
                        sGroundTypeCompTemp = ""
                    Case BoardSides.EvreniaNone
                        sGroundTypeCompTemp = ""
                    Case Else
                        sGroundTypeCompTemp = ""
                End Select

                'find the node componnet
                If BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).RefDes = sEvreniaComponentnTop Or BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).RefDes = sEvreniaComponentnBottom Then
                    ' A component whose RefDes matches either node name is searched for the pin
                    ' with the matching name.
                    For iPinLoop = 1 To BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).Pins.Count
                        pPinHolder = BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).Pins.Item(iPinLoop)
                        'find the node pinname
                        If BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).RefDes = sEvreniaComponentnTop And pPinHolder.PinName = sEvreniaPinNameTop Then
                            ' If several pins match, the last one wins.
                            pNodePinTop = pPinHolder
                        End If
                        If BoardTypes.Item(iBoardNumber).Components.Item(iComponentLoop).RefDes = sEvreniaComponentnBottom And pPinHolder.PinName = sEvreniaPinNameBottom Then
                            pNodePinBottom = pPinHolder
                        End If
                    Next iPinLoop
                End If
            Next

            ' If either node is still missing, both names are reparsed as via numbers. The first
            ' three characters are dropped and the leading number is read with Val, so "TPV123"
            ' becomes "123". Names of four characters or fewer are left as they are.
            If pNodePinBottom Is Nothing Or pNodePinTop Is Nothing Then
                'maybe its a test point via
                sEvreniaComponentnTop = ""
                sEvreniaComponentnBottom = ""
                Dim dTempValue As Double
                If sCommonNodeTop <> "" Then
                    If sCommonNodeTop.Length > 4 Then
                        dTempValue = Val(sCommonNodeTop.Substring(3))
                        sEvreniaComponentnTop = dTempValue.ToString
                        sEvreniaPinNameTop = ""
                    End If
                End If
                If sCommonNodeBottom <> "" Then
                    If sCommonNodeBottom.Length > 4 Then
                        dTempValue = Val(sCommonNodeBottom.Substring(3))
                        sEvreniaComponentnBottom = dTempValue.ToString
                        sEvreniaPinNameBottom = ""
                    End If
                End If

                For iComponentLoop = 1 To BoardTypes.Item(iBoardNumber).Vias.Count
                    ' A via marked TOP or BOTH can serve as the top node. A side that was already
                    ' found as a component pin is not replaced, because of the Nothing check
                    ' below.
                    If (BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).Side = "TOP" Or BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).Side = "BOTH") And sEvreniaComponentnTop = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).PinName Then
                        If pNodePinTop Is Nothing Then
                            ' The node is built as a new pin holding only the via's name, net and
                            ' coordinates.
                            pNodePinTop = New EvreniaPin
                            pNodePinTop.PinName = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).PinName
                            pNodePinTop.NetName = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).NetName
                            pNodePinTop.XLoc = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).XLoc
                            pNodePinTop.YLoc = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).YLoc
                        End If
                    End If
                    ' A via marked BOTTOM or BOTH can serve as the bottom node, with the same
                    ' guard against replacing an existing one.
                    If (BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).Side = "BOTTOM" Or BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).Side = "BOTH") And sEvreniaComponentnBottom = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).PinName Then
                        If pNodePinBottom Is Nothing Then
                            pNodePinBottom = New EvreniaPin
                            pNodePinBottom.PinName = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).PinName
                            pNodePinBottom.NetName = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).NetName
                            pNodePinBottom.XLoc = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).XLoc
                            pNodePinBottom.YLoc = BoardTypes.Item(iBoardNumber).Vias.Item(iComponentLoop).YLoc
                        End If
                    End If


                Next

            End If

            ' Returns True even when neither node was found, leaving that side's cache Nothing.
            Return True

        Catch excep As Exception
            ' An exception returns False without writing anything to a log.
            Return False

        End Try

    End Function

#End Region

End Class
