Imports ProberController

Imports TaltaRio

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

#Region "Prober Diagnostics"
    ''' <summary>
    ''' Runs the relay self-test as a fixed sequence of steps. Each step writes one output pattern
    ''' with SetDigitalOutput, then reads the loop back with ReadDigitalInput. In each
    ''' eight-character pattern, all Y is the cleared state and a single N marks the relay under
    ''' test. A wrong open reading clears bTestPassed and the run goes on. A failed write or read
    ''' logs an Error line and ends the run at once; the relays stay as last written and no summary
    ''' line is logged.
    ''' </summary>
    Private Sub btnRelayTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelayTest.Click
        Try
            Dim bOpen As Boolean
            Dim bTestPassed As Boolean

            ' Starts as passed and is only ever cleared during the run; the summary at the end of
            ' the second Select reports it.
            bTestPassed = True
            ' Only these two types run the single-relay steps; PolaLsHoC and every other type skip
            ' straight to the second Select. SetDigitalOutput writes only for PolaLS, so for
            ' PolaLsVWR each write step returns True without sending a pattern.
            Select Case gptProber
                Case Prober.ProberType.PolaLS, Prober.ProberType.PolaLsVWR

                    Dim sError As String = ""
                    Dim eReturnC As clsProberController.ErrorCode
                    Dim sVersion() As String
                    Dim cSplitChars() As Char = {" ", ":", "[", "]"}

                    ' The version reply comes back in sError, and the last argument is True only
                    ' for PolaLS. A failed query is shown in the status line but does not stop the
                    ' test.
                    eReturnC = gProberController.QueryVersion(sError, True, gptProber = Prober.ProberType.PolaLS)
                    If eReturnC <> clsProberController.ErrorCode.Success Then
                        DisplayStatusString("Query Version: " & gProberController.ErrorMessage(eReturnC))
                    End If

                    ' Splitting on spaces, colons and square brackets with RemoveEmptyEntries
                    ' means a run of separators yields no empty tokens.
                    sVersion = sError.Split(cSplitChars, StringSplitOptions.RemoveEmptyEntries)
                    'Clear contact relays
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYYYYY") = False Then
                        ' A False return means the controller rejected the write or an exception
                        ' was already shown, so the run stops here with no summary.
                        DisplayResultsString("Clear Relays 1 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Clear Relays 1 Successful")
                    End If

                    'Clear Z1 Relays
                    If SetDigitalOutput(2, "YYYYYYYY", "YYYYYYYY") = False Then
                        DisplayResultsString("Clear Relays 2 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Clear Relays 2 Successful")
                    End If

                    ' Both controllers have just been written all Y, and the code expects this
                    ' read to report open; a closed reading fails the test, but the run continues.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Clear Relays Open Error")
                        Exit Sub
                    Else
                        ' bOpen holds whatever ReadDigitalInput decided from the input word; that
                        ' function holds the bit rules.
                        If bOpen = False Then
                            DisplayResultsString("Clear Relays Not Open Failed!")
                            bTestPassed = False
                        Else
                            DisplayResultsString("Clear Relays Open Successful")
                        End If
                    End If

                    ' Drives the last two positions of controller 2 port 1, which the failure
                    ' message labels K23 and K24. The controller 1 steps write only controller 1,
                    ' so this NN stays set, and every later controller 2 write in both stages
                    ' keeps the trailing NN.
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Set Cont A COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Set Cont A COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Set Cont A COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            DisplayResultsString("Set Cont A COM K23->K24 Not Open Failed!")
                            bTestPassed = False
                        Else
                            DisplayResultsString("Set Cont A COM Open Successful")
                        End If
                    End If

                    'T_HC_K1 Relay Test
                    If SetDigitalOutput(1, "NYYYYYYY", "YYYYYYYY") = False Then
                        DisplayResultsString("T A Error")
                        Exit Sub
                    Else
                        DisplayResultsString("T A Successful")
                    End If

                    ' Every single-relay step expects an open reading. A closed one clears
                    ' bTestPassed and is logged as Not Open Failed, and the sequence moves on.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("T A Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            ' From here on each failing block clears bTestPassed before logging
                            ' rather than after; the order makes no difference to the result.
                            bTestPassed = False
                            DisplayResultsString("T A K1 Not Open Failed!")
                        Else
                            DisplayResultsString("T A Open Successful")
                        End If
                    End If

                    'Set T_S_HC_K2
                    '# Set T_HC_K2, and read DIO1 Port B.2(COM)
                    If SetDigitalOutput(1, "YNYYYYYY", "YYYYYYYY") = False Then
                        ' Each write gives all eight positions of both ports, so moving the single
                        ' N from the first character to the second also returns K1's position to
                        ' Y. Only one relay of controller 1 is driven per step.
                        DisplayResultsString("T COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("T COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("T COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("T COM K2 Not Open Failed!")
                        Else
                            DisplayResultsString("T COM Open Successful")
                        End If
                    End If

                    'T PG K3 HC Relay Test
                    If SetDigitalOutput(1, "YYNYYYYY", "YYYYYYYY") = False Then
                        ' Example: "YYNYYYYY" has its N at index 2, the third position, which the
                        ' messages label K3.
                        DisplayResultsString("T PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("T PG Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("T PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("T PG K3 Not Open Failed!")
                        Else
                            DisplayResultsString("T PG Open Successful")
                        End If
                    End If

                    'DMM SIG K4 HC Relay Test
                    If SetDigitalOutput(1, "YYYNYYYY", "YYYYYYYY") = False Then
                        DisplayResultsString("DMM Sig Error")
                        Exit Sub
                    Else
                        DisplayResultsString("DMM Sig Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("DMM Sig Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("DMM Sig Not Open Failed!")
                        Else
                            DisplayResultsString("DMM Sig Open Successful")
                        End If
                    End If


                    ' The N moves to the fifth position of port 1; the failure message labels it
                    ' K5.
                    If SetDigitalOutput(1, "YYYYNYYY", "YYYYYYYY") = False Then
                        DisplayResultsString("DMM COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("DMM COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("DMM COM K4 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("DMM COM K5 Not Open Failed!")
                        Else
                            DisplayResultsString("DMM COM Open Successful")
                        End If
                    End If

                    'OSC OUT K6 HC Relay Test
                    'chkOSCOUT
                    If chkOSCOUT.Checked Then
                        ' With chkOSCOUT checked, the sixth position is written and read, but its
                        ' reading is not judged; only the seventh-position step below can fail the
                        ' test.
                        If SetDigitalOutput(1, "YYYYYNYY", "YYYYYYYY") = False Then
                            DisplayResultsString("OSC SIG Error")
                            Exit Sub
                        Else
                            DisplayResultsString("OSC SIG Successful")
                        End If

                        If ReadDigitalInput(bOpen) = False Then
                            DisplayResultsString("OSC SIG Open Error")
                            Exit Sub
                        End If

                        If SetDigitalOutput(1, "YYYYYYNY", "YYYYYYYY") = False Then
                            DisplayResultsString("OSC COM Error")
                            Exit Sub
                        Else
                            DisplayResultsString("OSC COM Successful")
                        End If

                        If ReadDigitalInput(bOpen) = False Then
                            DisplayResultsString("OSC COM Open Error")
                            Exit Sub
                        Else
                            ' In this branch a closed reading is the expected result: the step
                            ' fails when the loop reads open, the reverse of the single-relay
                            ' steps around it.
                            If bOpen = True Then
                                bTestPassed = False
                                DisplayResultsString("OSC COM K7 Open Failed!")
                            Else
                                DisplayResultsString("OSC COM Open Successful")
                            End If
                        End If
                    Else

                        'Test N4030 LS board
                        If SetDigitalOutput(1, "YYYYYNYY", "YYYYYYYY") = False Then
                            ' Unchecked, the same two patterns as the OSC branch are written. The
                            ' sixth-position reading is again not judged, and the seventh-position
                            ' step fails on a closed reading like the other single-relay steps.
                            DisplayResultsString("T OUT SIG Error")
                            Exit Sub
                        Else
                            DisplayResultsString("T OUT C SIG Successful")
                        End If

                        If ReadDigitalInput(bOpen) = False Then
                            DisplayResultsString("T OUT  SIG Open Error")
                            Exit Sub
                        End If

                        If SetDigitalOutput(1, "YYYYYYNY", "YYYYYYYY") = False Then
                            DisplayResultsString("T OUT  COM Error")
                            Exit Sub
                        Else
                            DisplayResultsString("T OUT  COM Successful")
                        End If

                        If ReadDigitalInput(bOpen) = False Then
                            DisplayResultsString("T OUT COM Open Error")
                            Exit Sub
                        Else
                            If bOpen = False Then
                                bTestPassed = False
                                DisplayResultsString("T OUT COM K7 Open Failed!")
                            Else
                                DisplayResultsString("T OUT COM Open Successful")
                            End If
                        End If
                    End If


                    'Z1 Forward K8 HC Relay Test
                    If SetDigitalOutput(1, "YYYYYYYN", "YYYYYYYY") = False Then
                        ' K8 is the last position of port 1. The following steps keep port 1 all Y
                        ' and walk the N through port 2, labelled K9 to K16.
                        DisplayResultsString("K8 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("K8 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("K8 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("K8 Not Open Failed!")
                        Else
                            DisplayResultsString("K8 Open Successful")
                        End If
                    End If

                    'B_Sig_A__K9 HC Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "NYYYYYYY") = False Then
                        ' From here the second string carries the N, starting at the first
                        ' position of controller 1 port 2, labelled K9.
                        DisplayResultsString("B Sig A Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B Sig A Successful")
                    End If


                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B Sig A Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B Sig A K9 Not Open Failed!")
                        Else
                            DisplayResultsString("B Sig A Open Successful")
                        End If

                    End If

                    'B_PG_S_HC_K10 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YNYYYYYY") = False Then
                        DisplayResultsString("B PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B PG Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B PG K10 Not Open Failed!")
                        Else
                            DisplayResultsString("B PG Open Successful")
                        End If
                    End If

                    'B_C1_HC_K11 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYNYYYYY") = False Then
                        DisplayResultsString("B C1 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B C1 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B C1 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B C1 K11 Not Open Failed!")
                        Else
                            DisplayResultsString("B C1 Open Successful")
                        End If
                    End If

                    'B_C2_HC_K12 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYNYYYY") = False Then
                        DisplayResultsString("B C2 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B C2 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B C2 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B C2 K12 Not Open Failed!")
                        Else
                            DisplayResultsString("B C2 Open Successful")
                        End If
                    End If

                    'B_C3_HC_K13 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYNYYY") = False Then
                        DisplayResultsString("B C3 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B C3 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B C3 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B C3 K13 Not Open Failed!")
                        Else
                            DisplayResultsString("B C3 Open Successful")
                        End If
                    End If

                    'B_C4_HC_K14 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYYNYY") = False Then
                        DisplayResultsString("B C4 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B C4 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B C4 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B C4 K14 Not Open Failed!")
                        Else
                            DisplayResultsString("B C4 Successful")
                        End If
                    End If

                    'B_S_A__HC_K15 Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYYYNY") = False Then
                        DisplayResultsString("B COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("B COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("B COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("B COM K15 Not Open Failed!")
                        Else
                            DisplayResultsString("B COM Open Successful")
                        End If
                    End If

                    'Fast Speed K16 HC Relay Test
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYYYYN") = False Then
                        ' Last controller 1 step: its N is at the eighth position of port 2. The
                        ' write below then returns both ports to all Y.
                        DisplayResultsString("K16 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("K16 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("K16 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("K16 Not Open Failed!")
                        Else
                            DisplayResultsString("K16 Open Successful")
                        End If
                    End If

                    'Clear 1 Relays
                    If SetDigitalOutput(1, "YYYYYYYY", "YYYYYYYY") = False Then
                        ' Writes controller 1 back to all Y before the controller 2 steps, so no
                        ' controller 1 position stays driven while controller 2 relays are read.
                        DisplayResultsString("Clear 1 Relays")
                        Exit Sub
                    Else
                        DisplayResultsString("Clear Relays 1 Successful")
                    End If
                    'Clear 2 Relays
                    If SetDigitalOutput(2, "NYYYYYNN", "YYYYYYYY") = False Then
                        ' Controller 2 port 1 steps keep the trailing NN set earlier and move one
                        ' N through the first six positions, labelled K17 to K22.
                        DisplayResultsString("Z1 PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 PG Successful")
                    End If

                    ' State at this read: controller 1 all Y, and controller 2 port 1 at NYYYYYNN,
                    ' so only the first position and the held seventh and eighth positions are
                    ' driven.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 PG K17 Not Open Failed!")
                        Else
                            DisplayResultsString("Z1 PG Open Successful")
                        End If
                    End If


                    If SetDigitalOutput(2, "YNYYYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 A Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 A Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 A Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 A K18 Not Open Failed!")
                        Else
                            DisplayResultsString("Z1 A Open Successful")
                        End If
                    End If
                    If SetDigitalOutput(2, "YYNYYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z2 A Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 A Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 A Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z2 A K19 Not Open Failed!")
                        Else
                            DisplayResultsString("Z2 A Open Successful")
                        End If
                    End If
                    If SetDigitalOutput(2, "YYYNYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 COM K20 Not Open Failed!")
                        Else
                            DisplayResultsString("Z1 COM Open Successful")
                        End If
                    End If

                    If SetDigitalOutput(2, "YYYYNYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z2 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z2 COM K21 Not Open Failed!")
                        Else
                            DisplayResultsString("Z2 COM Open Successful")
                        End If
                    End If

                    If SetDigitalOutput(2, "YYYYYNNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z2 PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 PG Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z2 PG K22 Not Open Failed!")
                        Else
                            DisplayResultsString("Z2 PG Open Successful")
                        End If
                    End If

                    'LC IT_A_HC_K25 Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "NYYYYYYY") = False Then
                        ' Port 2 of controller 2 is walked the same way, labelled K25 to K32, with
                        ' port 1 held at YYYYYYNN throughout.
                        DisplayResultsString("IT A Error")
                        Exit Sub
                    Else
                        DisplayResultsString("IT A Successful")
                    End If


                    ' State at this read: controller 1 all Y, controller 2 port 1 YYYYYYNN, and
                    ' port 2 NYYYYYYY.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("IT A Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("IT A K25 Not Open Failed!")
                        Else
                            DisplayResultsString("IT A Open Successful")
                        End If
                    End If


                    If SetDigitalOutput(2, "YYYYYYNN", "YNYYYYYY") = False Then
                        DisplayResultsString("IT COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("IT COM Successful")
                    End If


                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("IT COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("IT COM K26 Not Open Failed!")
                        Else
                            DisplayResultsString("IT COM Open Successful")
                        End If
                    End If

                    'LC IT_PG_S_HC_K27 Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYNYYYYY") = False Then
                        DisplayResultsString("IT PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("IT PG Successful")
                    End If


                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("IT PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("IT PG K27 Not Open Failed!")
                        Else
                            DisplayResultsString("IT PG Open Successful")
                        End If
                    End If

                    'LC Fast Speed K28 HC Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYNYYYY") = False Then
                        DisplayResultsString("K28 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("K28 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("K28 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("K28 Not Open Failed!")
                        Else
                            DisplayResultsString("K28 Open Successful")
                        End If
                    End If

                    'LC Z1 Brake K29 Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYYNYYY") = False Then
                        DisplayResultsString("Z1 Brake Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 Brake Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 Brake Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 Brake K29 Not Open Failed!")
                        Else
                            DisplayResultsString("Z1 Brake Open Successful")
                        End If
                    End If

                    'LC Z2 Brake K30 Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYYYNYY") = False Then
                        DisplayResultsString("Z2 Brake Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 Brake Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 Brake Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z2 Brake K30 Not Open Failed!")
                        Else
                            DisplayResultsString("Z2 Brake Open Successful")
                        End If
                    End If

                    'Unused Z1_A_Aux K31 Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYYYYNY") = False Then
                        DisplayResultsString("K31 Error")
                        Exit Sub
                    Else
                        DisplayResultsString("K31 Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("K31 Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("K31 Not Open Failed!")
                        Else
                            DisplayResultsString("K31 Open Successful")
                        End If
                    End If

                    'LEDs for Aux Relay Test
                    If SetDigitalOutput(2, "YYYYYYNN", "YYYYYYYN") = False Then
                        ' Last single-relay step. The first write in the second Select sets
                        ' controller 2 port 2 back to all Y.
                        DisplayResultsString("LEDs Error")
                        Exit Sub
                    Else
                        DisplayResultsString("LEDs Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("LEDs Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("LEDs K32 Not Open Failed!")
                        Else
                            DisplayResultsString("LEDs Open Successful")
                        End If
                    End If
            End Select

            ' Second stage: combined patterns that drive several controller 2 relays at once,
            ' followed by the summary. The two types write the same patterns but judge the
            ' readings oppositely, and PolaLsHoC has no steps.
            Select Case gptProber
                Case Prober.ProberType.PolaLS
                    'Z1 A HC Relay Test
                    '-----------------------------
                    If SetDigitalOutput(2, "YNYNYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 A Z1 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 A Z1 COM Successful")
                    End If

                    ' YNYNYYNN drives the second and fourth positions together, labelled K18 and
                    ' K20. On PolaLS a closed reading passes and an open one fails.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 A Z1 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen Then
                            bTestPassed = False
                            DisplayResultsString("Z1 A Z1 COM K18->K20 Open Failed!")
                        Else
                            DisplayResultsString("Z1 A Z1 COM Not Open Successful")
                        End If
                    End If

                    'Z2 A HC Relay Test
                    '--------------------------
                    If SetDigitalOutput(2, "YYNYNYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z2 A Z2 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 A Z2 COM Successful")
                    End If

                    ' YYNYNYNN pairs the third and fifth positions, labelled K19 and K21, with the
                    ' same closed-means-pass rule.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 A Z2 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = True Then
                            bTestPassed = False
                            DisplayResultsString("Z2 A Z2 COM K19->K21 Open Failed!")
                        Else
                            DisplayResultsString("Z2 A Z2 COM Not Open Successful")
                        End If
                    End If

                    'Z1 PG Z2 COM Z2 PG HC Relay Test
                    '-----------------------------------------
                    If SetDigitalOutput(2, "NNYYNNNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Successful")
                    End If


                    ' NNYYNNNN drives the first, second, fifth and sixth positions at once,
                    ' labelled K17, K18, K21 and K22; again a closed reading passes.
                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = True Then
                            bTestPassed = False
                            DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG K17->K18->K21->K22 Open Failed!")
                        Else
                            DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Not Open Successful")
                        End If
                    End If

                    ' The summary covers every failed step from both stages, because bTestPassed
                    ' is never set back to True during the run.
                    If bTestPassed Then
                        DisplayResultsString("All Relay Tests Passed")
                    Else
                        DisplayResultsString("Relay Test(s) Failed! See Above!")
                    End If
                ' Same three patterns as PolaLS, but here a closed reading fails the step, and an
                ' open one is logged with the same Not Open Successful text.
                Case Prober.ProberType.PolaLsVWR
                    'Z1 A HC Relay Test
                    '-----------------------------
                    If SetDigitalOutput(2, "YNYNYYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 A Z1 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 A Z1 COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 A Z1 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 A Z1 COM K18->K20 Open Failed!")
                        Else
                            DisplayResultsString("Z1 A Z1 COM Not Open Successful")
                        End If
                    End If

                    'Z2 A HC Relay Test
                    '--------------------------
                    If SetDigitalOutput(2, "YYNYNYNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z2 A Z2 COM Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z2 A Z2 COM Successful")
                    End If

                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z2 A Z2 COM Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z2 A Z2 COM K19->K21 Open Failed!")
                        Else
                            DisplayResultsString("Z2 A Z2 COM Not Open Successful")
                        End If
                    End If

                    'Z1 PG Z2 COM Z2 PG HC Relay Test
                    '-----------------------------------------
                    If SetDigitalOutput(2, "NNYYNNNN", "YYYYYYYY") = False Then
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Error")
                        Exit Sub
                    Else
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Successful")
                    End If


                    If ReadDigitalInput(bOpen) = False Then
                        DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Open Error")
                        Exit Sub
                    Else
                        If bOpen = False Then
                            bTestPassed = False
                            DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG K17->K18->K21->K22 Open Failed!")
                        Else
                            DisplayResultsString("Z1 A Z1 PG Z2 COM Z2 PG Not Open Successful")
                        End If
                    End If

                    If bTestPassed Then
                        DisplayResultsString("All Relay Tests Passed")
                    Else
                        DisplayResultsString("Relay Test(s) Failed! See Above!")
                    End If
                ' PolaLsHoC has no relay steps, so the test logs nothing for it.
                Case Prober.ProberType.PolaLsHoC
            End Select
        Catch ex As Exception
            ' Any exception thrown during the run is shown in a modal box with its stack trace and
            ' ends the test without a summary line.
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try

    End Sub


    ''' <summary>
    ''' Writes one output pattern to controller iController: s1 and s2 are eight-character Y/N
    ''' strings for its first two ports, and XXXXXXXX is passed for the other two. Returns True on
    ''' success, or False after logging a controller error or showing an exception. Only PolaLS
    ''' sends anything; for every other type the Select matches nothing and the function returns
    ''' True without a write.
    ''' </summary>
    Private Function SetDigitalOutput(ByVal iController As Integer, ByVal s1 As String, ByVal s2 As String) As Boolean
        Try
            Dim eReturnC As clsProberController.ErrorCode

            Select Case gptProber
                Case Prober.ProberType.PolaLS
                    eReturnC = gProberController.DigitalOutput(iController, s1, s2, "XXXXXXXX", "XXXXXXXX")
                    If eReturnC <> clsProberController.ErrorCode.Success Then
                        ' Write failures are logged under the Query Motor Controllers label.
                        DisplayStatusString("Query Motor Controllers: " & gProberController.ErrorMessage(eReturnC))
                        Return False
                    End If
            End Select

            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try

        ' Reached only after the Catch has shown the exception.
        Return False

    End Function

    ''' <summary>
    ''' Reads the digital input word and turns it into bOpen. The return value only says whether the
    ''' read worked. bOpen is left unchanged when the query fails, when an exception is caught, or
    ''' when the type is neither PolaLS nor PolaLsVWR.
    ''' </summary>
    Private Function ReadDigitalInput(ByRef bOpen As Boolean) As Boolean
        Try
            Dim eReturnC As clsProberController.ErrorCode

            Select Case gptProber
                Case Prober.ProberType.PolaLS, Prober.ProberType.PolaLsVWR

                    Dim sError As String = ""
                    Dim sValue As String
                    Dim iValue As Int16

                    eReturnC = gProberController.QueryDigitalInput(sError)
                    If eReturnC <> clsProberController.ErrorCode.Success Then
                        DisplayStatusString("Query Motor Controllers: " & gProberController.ErrorMessage(eReturnC))
                        Return False
                    End If

                    ' The reply is hexadecimal text, parsed as a 16-bit value and rewritten in
                    ' binary. A reply that is not hex throws FormatException, and one longer than
                    ' four hex digits throws OverflowException; both land in the Catch and make
                    ' the read fail.
                    iValue = Convert.ToInt16(sError, 16)
                    sError = Convert.ToString(iValue, 2)

                    ' PadLeft(8) pads only shorter strings, and the pad spaces then become N, so
                    ' each bit maps to Y for 1 and N for 0. Example: "81" is 129, binary 10000001,
                    ' giving YNNNNNNY. Example: "5" is binary 101, padded with five spaces, giving
                    ' NNNNNYNY.
                    sValue = sError.PadLeft(8)
                    sValue = sValue.Replace(" ", "N")
                    sValue = sValue.Replace("0", "N")
                    sValue = sValue.Replace("1", "Y")

                    ' The low four characters decide first: NNNN means closed and NNNY means open.
                    ' Trace "81": the low four are NNNY, so bOpen is True. Trace "0": the string
                    ' becomes NNNNNNNN, the low four are NNNN, so bOpen is False.
                    If (sValue.Substring(4, 4) = "NNNN") Then
                        bOpen = False
                    ElseIf (sValue.Substring(4, 4) = "NNNY") Then
                        bOpen = True
                    Else
                        ' Any other low nibble falls back to the first character. Example: "8A" is
                        ' 10001010, giving YNNNYNYN; the low four are YNYN and the first character
                        ' is Y, so bOpen is True. A reply above FF gives more than eight
                        ' characters, so these Substring positions then refer to different bits.
                        If (sValue.Substring(0, 1) = "N") Then
                            bOpen = False
                        End If
                        If (sValue.Substring(0, 1) = "Y") Then
                            bOpen = True
                        End If
                    End If
            End Select

            ' Also returned for machine types outside the Select, without reading anything.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try

        Return False
    End Function

#End Region

#Region "Timer NMC Door, Interlock, Stop update"

    ''' <summary>
    ''' Starts or stops polling from the checkbox. Both branches set the three indicators to
    ''' Indeterminate and repaint them at once with Update. On start they stay unknown until the
    ''' first successful tick; on stop the last readings are blanked. Any CheckState other than
    ''' Checked, including Indeterminate, takes the stop branch.
    ''' </summary>
    Private Sub chkNMCUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNMCUpdate.CheckedChanged
        If (chkNMCUpdate.CheckState = CheckState.Checked) Then
            timerNMCUpdate.Enabled = True
            chkNMCStop.CheckState = CheckState.Indeterminate
            chkNMCStop.Update()
            chkNMCDoor.CheckState = CheckState.Indeterminate
            chkNMCDoor.Update()
            chkNMCInterLockByPass.CheckState = CheckState.Indeterminate
            chkNMCInterLockByPass.Update()
        Else
            timerNMCUpdate.Enabled = False
            chkNMCStop.CheckState = CheckState.Indeterminate
            chkNMCStop.Update()
            chkNMCDoor.CheckState = CheckState.Indeterminate
            chkNMCDoor.Update()
            chkNMCInterLockByPass.CheckState = CheckState.Indeterminate
            chkNMCInterLockByPass.Update()
        End If

    End Sub

    ''' <summary>
    ''' One poll: reads the door, inspection door and stop flags in a single QueryDoorInterlockStop
    ''' call and copies them into the indicators.
    ''' </summary>
    Private Sub timerNMCUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerNMCUpdate.Tick
        Dim bDoor As Boolean
        Dim bInspectionDoor As Boolean
        Dim bStop As Boolean

        Try
            ' The timer is off for the length of the tick and is re-armed only at the end of the
            ' Try. A slow query or the modal exception box therefore cannot let ticks pile up, and
            ' after an exception the timer stays off.
            timerNMCUpdate.Enabled = False
            Select Case gptProber
                ' PolaV2 and PolaNM are polled here even though the relay test does nothing for
                ' them; any other type leaves the indicators as they are and just re-arms the
                ' timer.
                Case Prober.ProberType.PolaV2, Prober.ProberType.PolaNM, Prober.ProberType.PolaLS, Prober.ProberType.PolaLsVWR, Prober.ProberType.PolaLsHoC
                    Dim eReturnC As ProberController.clsProberController.ErrorCode
                    eReturnC = gProberController.QueryDoorInterlockStop(bDoor, bInspectionDoor, bStop)
                    If (eReturnC <> ProberController.clsProberController.ErrorCode.Success) Then
                        DisplayStatusString("Query Door Interlock Stop: " & gProberController.ErrorMessage(eReturnC))
                        ' A failed query logs the error and unchecks the polling switch; the
                        ' indicators are not updated on this tick.
                        chkNMCUpdate.CheckState = CheckState.Unchecked
                        Exit Sub
                    Else
                        'Determine Stop Status
                        If bStop Then
                            chkNMCStop.CheckState = CheckState.Checked
                        Else
                            chkNMCStop.CheckState = CheckState.Unchecked
                        End If
                        ' Update repaints the box at once, so each indicator shows its new state
                        ' before the next query is made.
                        chkNMCStop.Update()

                        'Determine Door Status
                        If (bDoor) Then
                            chkNMCDoor.CheckState = CheckState.Checked
                        Else
                            chkNMCDoor.CheckState = CheckState.Unchecked
                        End If
                        chkNMCDoor.Update()

                        'Determine Inspection Door Status
                        If (bInspectionDoor = False) Then
                            ' The bypass box shows the inverse of the inspection door flag: False
                            ' shows as checked and True as unchecked.
                            chkNMCInterLockByPass.CheckState = CheckState.Checked
                        Else
                            chkNMCInterLockByPass.CheckState = CheckState.Unchecked
                        End If
                        chkNMCInterLockByPass.Update()
                    End If
            End Select

            ' A Windows Forms timer starts counting again when enabled, so the next tick comes one
            ' interval after this one finished, not after it started.
            timerNMCUpdate.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
            ' Unchecking the switch here, and not re-arming the timer, ends polling after an
            ' exception.
            chkNMCUpdate.CheckState = CheckState.Unchecked
        End Try

    End Sub

    ''' <summary>
    ''' Asks the controller to clear the stop. Success shows nothing here; if polling is on, the
    ''' stop indicator changes on the next tick. A failure is logged under the Query Door Interlock
    ''' Stop label and unchecks the polling switch.
    ''' </summary>
    Private Sub btnNMCClearStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNMCClearStop.Click

        Dim eReturnC As ProberController.clsProberController.ErrorCode
        eReturnC = gProberController.ClearStop
        If (eReturnC <> ProberController.clsProberController.ErrorCode.Success) Then
            DisplayStatusString("Query Door Interlock Stop: " & gProberController.ErrorMessage(eReturnC))
            chkNMCUpdate.CheckState = CheckState.Unchecked
        End If

    End Sub
#End Region

End Class
