Option Strict Off
Option Explicit On
Imports DorrovelAppDLL
Imports DorrovelAppRTCASS
Imports DorrovelRemote
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides how a component is reached by setting the two ByRef flags, and aligns the sequence
    ''' first when the prober will be used. Both flags are cleared on entry, so a connection type
    ''' that matches no case leaves both False. The function returns True only when the sequence is
    ''' still unaligned after this call or an exception occurred; otherwise it returns False.
    ''' </summary>
    Private Function GetConnectionTypePromptAlignment(ByVal drCompNet As DataRow, ByRef UseScanner As Boolean, ByRef UseProber As Boolean, Optional ByVal bAlign As Boolean = True) As Boolean
        'Only open the interactive ShowModal (for connection) without using HuntProber
        Dim sDefaults() As String = Split(g_Defaults.GetScanDefaults, vbTab)

        Try
            UseScanner = False
            UseProber = False
            ' ConnectionType and Package are indexed lookups, and the cases below compare the
            ' row's text against those entries exactly.
            Dim [CType] As String = ConvertToString(drCompNet("ConnectionType"))
            Dim sPackage As String = ConvertToString(drCompNet("Package"))
            Select Case [CType]
                ' This connection type sets neither flag, so the caller gets False/False and no
                ' prompt for a scanner or prober.
                Case ConnectionType(0)
                Case ConnectionType(1)
                    ' The six hardware checks in this case share one package test: the scanner is
                    ' used on any of these setups unless the package matches Package(3) or
                    ' Package(4). Any other hardware value leaves UseScanner False.
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500 And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                    If g_HardwareUsed = HardwareSetup.Setup_PTS500_XLINK_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                        UseScanner = True
                    End If
                ' When no prober object exists, this connection type falls back to the same
                ' scanner-only rules as the case above, and UseProber stays False.
                Case ConnectionType(2)
                    If g_Prober Is Nothing Then
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500 And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_XLINK_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            UseScanner = True
                        End If
                    Else
                        ' With a prober present, the scanner flag is still set by the same
                        ' hardware and package rules, so both flags can end up True together.
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500 And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_480A_RPROBE_XLINK And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        If g_HardwareUsed = HardwareSetup.Setup_PTS500_XLINK_Births And (sPackage <> Package(3) And sPackage <> Package(4)) Then
                            'required for PTS500
                            UseScanner = True
                        End If
                        ' When bAlign is False, alignment is skipped entirely and the prober is
                        ' enabled unconditionally.
                        If bAlign Then
                            If g_Dorrovel.SequenceAligned Then
                                UseProber = True
                            Else
                                'Align the sequence if the auto alignment option is checked
                                If sDefaults(6) = "True" Then
                                    ' The scan-in-process flag is saved and cleared while
                                    ' auto-alignment runs, then restored on both the success and
                                    ' the failure path.
                                    Dim b As Boolean = g_ScanInProcess
                                    g_ScanInProcess = False
                                    ' Worked example: on Setup_PTS500 with a package other than
                                    ' Package(3)/(4), an unaligned sequence, auto-align on and
                                    ' DoAutoAlign succeeding, the result is UseScanner True,
                                    ' UseProber True, and a return of False.
                                    If g_Dorrovel.DoAutoAlign(True) Then
                                        g_ScanInProcess = b
                                        UseProber = True
                                    Else
                                        DisplayMessage("Auto Align Failed. Please align the Sequence.", vbInformation, "Probing", False)
                                        g_ScanInProcess = b
                                        ' After a failed auto-align UseProber stays False, and
                                        ' returning True tells the caller the operator must align
                                        ' the sequence manually.
                                        Return True
                                    End If
                                Else
                                    DisplayMessage("Please align the Sequence.", vbInformation, "Probing", False)
                                    Return True
                                End If
                            End If
                        Else
                            UseProber = True
                        End If
                    End If
            End Select
            ' Reached for every case that did not return early, including the unmatched connection
            ' types.
            Return False
        Catch ex As System.Exception
            DisplayException(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Builds the operator prompt for a component or net and shows it in a modal connect dialog,
    ''' returning the dialog's result. When no prompt text applies, it returns OK without showing a
    ''' dialog.
    ''' </summary>
    Private Function ShowScanInstructions(ByVal drCompNet As DataRow, _
                                          ByVal bUseScanner As Boolean, _
                                          ByVal bUseProber As Boolean, _
                                          ByVal bUseSwitch As Boolean, _
                                          ByVal bComponentScan As Boolean, ByVal bFirstCompNet As Boolean) As DialogResult

        Dim sMessage As String = ""
        Dim sCompNetInstructions As String = ""
        Dim drCompNetInstruction As DataTable = Nothing
        Dim sSequenceInstructions As String = ""
        Try
            sMessage = ""
            ' The If blocks below do not exclude each other, so a later match overwrites the text
            ' set by an earlier one, and their order decides which message wins.
            If Not bUseScanner And Not bUseProber And Not bUseSwitch Then
                sMessage = "Click OK button to start the scan of Component " & RTrim(ConvertToString(drCompNet("Name"))) & _
                       ", or click Cancel button to cancel the scan. A sequence scan can be stopped by clicking Stop button and resumed later by clicking the Continue button."
            End If
            If (bUseScanner Or bUseSwitch) And Not bUseProber Then
                sMessage = "Please connect to Component " & RTrim(ConvertToString(drCompNet("Name"))) & _
                 "." & vbCrLf & vbCrLf & "Click OK button to start the scan, or click Cancel button to cancel the scan. A sequence scan can be stopped by clicking Stop button and resumed later by clicking the Continue button."
            End If
            ' For a prober scan the Pause message replaces the connection message set above, since
            ' the operator needs no manual connection.
            If bUseProber And ConvertToBoolean(drCompNet("Pause")) Then
                sMessage = "Pause is Checked for Component " & RTrim(ConvertToString(drCompNet("Name"))) & _
                "." & vbCrLf & vbCrLf & "Click OK button to continue the scan, or click Cancel button to cancel the scan. A sequence scan can be stopped by clicking Stop button and resumed later by clicking the Continue button."
            End If
            ' This check comes last, so a prober component scan always shows the short
            ' continue/cancel text, even when Pause is set. If the prober is used with neither
            ' Pause nor a component scan, sMessage stays empty and no dialog appears.
            If bUseProber And bComponentScan Then
                sMessage = "Click OK button to continue the scan, or click Cancel button to cancel the scan."
            End If
            ' The high-range warning is shown on its own, before and apart from the connect
            ' dialog, and it appears even when no dialog follows.
            If ConvertToString(drCompNet("PartPackage")) = "HIGH" Then
                DisplayMessage("**Invalid High Range, manual signature comparison recommended using 20V, 100K Ohms, 200Hz**", MsgBoxStyle.OkOnly, "Component High Range Only", True)
            End If
            If sMessage <> "" Then
                ' Sequence and component instructions are fetched only when a dialog will be
                ' shown, and are passed into it for display alongside the message.
                g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
                g_Dorrovel.GetComponentInstructions(ConvertToString(drCompNet("CompNetId")), sCompNetInstructions)
                ' A component-level dialog has no pin instructions, pin number or range number, so
                ' it gets an empty string and zeros. bFirstCompNet is passed straight through.
                Dim fDlg As New FormConnectCompNetPin(sMessage, sSequenceInstructions, sCompNetInstructions, "", "ComponentNet", 0, 0, False, bFirstCompNet)
                Dim dlgRes = ShowModalDialog(fDlg, False)
                ' The dialog is disposed right after it closes; only its DialogResult is kept.
                fDlg.Dispose()
                Return dlgRes
            Else
                Return Windows.Forms.DialogResult.OK
            End If
        Catch ex As System.Exception
            ' After an exception the function ends without a Return, so it yields the default
            ' DialogResult value, None.
            DisplayException(ex)
        End Try
    End Function


    ''' <summary>
    ''' Asks the operator to connect to one pin of a component and returns the modal dialog's
    ''' result.
    ''' </summary>
    Private Function PromptPin(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow) As DialogResult

        Dim sSequenceInstructions As String = ""
        Dim sCompNetInstructions As String = ""
        Dim sPinInstructions As String = ""
        Try
            Dim sMessage As String = "Please connect to Component " & ConvertToString(drCompNet("Name")) & _
                        ", Pin " & RTrim(ConvertToString(drPin("Name"))) & _
                       "." & vbCrLf & vbCrLf & "Click OK button to start the scan, or click Cancel button to cancel the scan. A sequence scan can be stopped by clicking Stop button and resumed later by clicking Continue button."

            g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
            ' Component instructions are looked up by the pin row's CompNetId, not by drCompNet,
            ' so the two rows are expected to refer to the same component.
            g_Dorrovel.GetComponentInstructions(ConvertToString(drPin("CompNetId")), sCompNetInstructions)
            g_Dorrovel.GetPinInstructions(ConvertToString(drPin("PinId")), sPinInstructions)

            Dim fDlg = New FormConnectCompNetPin(sMessage, sSequenceInstructions, sCompNetInstructions, sPinInstructions, _
                                                 "Pin", ConvertToInteger(drPin("PinNumber")), 0, False, False)
            ' The component, pin and range rows are handed to the dialog after construction, so it
            ' has them while it is shown modally.
            fDlg.m_drCompNet = drCompNet
            fDlg.m_drPin = drPin
            fDlg.m_drRange = drRange
            Dim dlgRes = ShowModalDialog(fDlg, False)
            fDlg.Dispose()
            Return dlgRes
        Catch ex As System.Exception
            ' As in ShowScanInstructions, an exception leads to the default DialogResult, None.
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the red- and black-probe wiring text for one pin and range, then shows it in a modal
    ''' dialog that also carries the range number.
    ''' </summary>
    Private Function PromptRange(ByVal drCompNet As DataRow, ByVal drPin As DataRow, ByVal drRange As DataRow) As DialogResult
        Dim sCommonPin As String = Nothing

        Dim sSequenceInstructions As String = ""
        Dim sCompNetInstructions As String = ""
        Dim sPinInstructions As String = ""
        Try
            ' A common pin value of 0 means no common pin is set. Example: CommonPin1=3 and
            ' CommonPin2=0 gives "Connect the black probe to Component <name>, Pin 3 as Common Pin
            ' 1".
            If ConvertToInteger(drRange("CommonPin1")) <> 0 Then
                sCommonPin = " Connect the black probe to Component " & RTrim(ConvertToString(drCompNet("Name"))) & ", Pin " & RTrim(ConvertToString(drRange("CommonPin1"))) & " as Common Pin 1"
            End If
            ' The second common pin is appended to the first. If only CommonPin2 is set, the text
            ' starts with " Connect".
            If ConvertToInteger(drRange("CommonPin2")) <> 0 Then
                sCommonPin = If(sCommonPin Is Nothing, " Connect", sCommonPin & " and connect") & " the black probe to Component " & RTrim(ConvertToString(drCompNet("Name"))) & ", Pin " & RTrim(ConvertToString(drRange("CommonPin2"))) & " as Common Pin 2"
            End If
            ' When neither common pin is set, the text tells the operator to use the board's
            ' common instead.
            If ConvertToInteger(drRange("CommonPin1")) = 0 And ConvertToInteger(drRange("CommonPin2")) = 0 Then
                sCommonPin = " Connect the black probe to Common on the board"
            End If
            ' sCommonPin begins with a space and is followed by ".", so it reads as a second
            ' sentence after the red-probe instruction.
            Dim sMessage As String = "Please connect the red probe to Component " & RTrim(ConvertToString(drCompNet("Name"))) & ", Pin " & RTrim(ConvertToString(drPin("Name"))) & "." & sCommonPin & _
                        "." & vbCrLf & vbCrLf & "Click OK button to start the scan, or click Cancel button to cancel the scan. A sequence scan can be stopped by clicking Stop button and resumed later by clicking Continue button."
            Dim sRange As String = ""
            g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
            g_Dorrovel.GetComponentInstructions(ConvertToString(drCompNet("CompNetId")), sCompNetInstructions)
            g_Dorrovel.GetPinInstructions(ConvertToString(drPin("PinId")), sPinInstructions)

            ' Unlike PromptPin, this dialog gets the range number from the range row.
            Dim fDlg As New FormConnectCompNetPin(sMessage, sSequenceInstructions, sCompNetInstructions, sPinInstructions, "Pin", ConvertToInteger(drPin("PinNumber")), ConvertToInteger(drRange("RangeNumber")), False, False)
            fDlg.m_drCompNet = drCompNet
            fDlg.m_drPin = drPin
            fDlg.m_drRange = drRange
            Dim dlgRes = ShowModalDialog(fDlg, False)
            fDlg.Dispose()
            Return dlgRes
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Shows a modal "finished scanning" confirmation for a component, using the pin row for the
    ''' instruction lookups and the pin number.
    ''' </summary>
    Private Function PromptFinishComponentScan(ByVal CompNetName As String, ByVal drPin As DataRow) As DialogResult
        Dim sCompNetInstructions As String = ""
        Dim sPinInstructions As String = ""
        Dim sSequenceInstructions As String = ""
        Try
            Dim sMessage As String = "Finished scanning Component " & CompNetName & ". Proceed?"
            g_Dorrovel.GetSequenceInstructions(sSequenceInstructions)
            g_Dorrovel.GetComponentInstructions(ConvertToString(drPin("CompNetId")), sCompNetInstructions)
            g_Dorrovel.GetPinInstructions(ConvertToString(drPin("PinId")), sPinInstructions)

            ' In this call the eighth argument is True, where the other prompts in this class pass
            ' False.
            Dim fDlg As New FormConnectCompNetPin(sMessage, sSequenceInstructions, sCompNetInstructions, sPinInstructions, "Pin", ConvertToInteger(drPin("PinNumber")), 0, True, False)
            Dim dlgRes = ShowModalDialog(fDlg, False)
            fDlg.Dispose()
            Return dlgRes
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the sequence up/down Z heights and the component up height from the current sequence
    ''' row, choosing the top or bottom columns by its Side value.
    ''' </summary>
    Private Sub SetZs(ByVal drCompNet As DataRow, _
                      ByRef dSequenceUp As Double, ByRef dSequenceDn As Double, ByRef dComponentUp As Double)

        Dim bComponentsTab As Boolean
        Dim bSideIsTop As Boolean
        Dim drCurrent As DataRow = Nothing
        Try
            ' The current row is the source for Side, Type and the Z columns, so a sequence row
            ' must be current before this is called.
            g_Sequence.GetCurrentDataRow(drCurrent)
            ' Any Side value other than exactly "Top" is treated as bottom.
            If ConvertToString(drCurrent("Side")) = "Top" Then bSideIsTop = True Else bSideIsTop = False
            If ConvertToString(drCurrent("Type")) = "Components" Then bComponentsTab = True Else bComponentsTab = False
            If bSideIsTop Then
                dSequenceUp = ConvertToDouble(drCurrent("TopZUp"))
                dSequenceDn = ConvertToDouble(drCurrent("TopZDown"))
                ' A component's own Z is used only when it is non-zero and the sequence type is
                ' "Components"; otherwise the component up height equals the sequence up height.
                ' Example: Top side, TopZUp=5, TopZDown=2, Z=7 on a Components sequence gives 5, 2
                ' and 7; with Z=0 the component up height is 5.
                If ConvertToDouble(drCompNet("Z")) = 0 Or Not bComponentsTab Then
                    dComponentUp = dSequenceUp
                Else
                    dComponentUp = ConvertToDouble(drCompNet("Z"))
                End If
            Else
                dSequenceUp = ConvertToDouble(drCurrent("BottomZUp"))
                dSequenceDn = ConvertToDouble(drCurrent("BottomZDown"))
                If ConvertToDouble(drCompNet("Z")) = 0 Or Not bComponentsTab Then
                    dComponentUp = dSequenceUp
                Else
                    dComponentUp = ConvertToDouble(drCompNet("Z"))
                End If
            End If
        Catch ex As System.Exception
            ' An exception leaves the ByRef values as they were when it occurred, so some may
            ' already be set and others unchanged.
            DisplayException(ex)
        End Try
    End Sub

End Class
