Option Strict Off
Option Explicit On

Imports ProberController


Partial Public Class Prober


    '*** Local Variable Definitions
    ' *** Local Constant Definitions
    ' *** Used to write the console log file

    ''' <summary>
    ''' These codes are matched, as exact strings, against msSerialNumber in
    ''' SetProgramlocation0Custom. Each DALLERIA code and each ZenbeDor code gets its own step values
    ''' there. Any other serial number takes the Case Else defaults. For example, "599-01009"
    ''' matches constDALLERIA2, so the first SetMotorRate call there uses miDHCalSpacing (20000)
    ''' instead of 1200.
    ''' </summary>
    Public Const constDALLERIA1 As String = "599-01001"
    Public Const constZenbeDor As String = "599-01003"
    Public Const constZenbeDorPCI1 As String = "599-01004"
    Public Const constZenbeDorUSB1 As String = "599-01005"
    Public Const constZenbeDorUSB2 As String = "599-01006"
    Public Const constZenbeDorUSB3 As String = "599-01007"
    Public Const constZenbeDorUSB4 As String = "599-01008"
    Public Const constDALLERIA2 As String = "599-01009"
    Public Const constZenbeDorUSB5 As String = "599-01010"
    Public Const constZenbeDorUSB6 As String = "599-01011"
    Public Const constZenbeDorUSB7 As String = "599-01012"
    Public Const constZenbeDorUSB8 As String = "599-01013"
    Public Const constZenbeDorUSB9 As String = "599-01014"


    '*** Local Constant Definitions

    '*** Prober Custom Functions

    '*** Protected Functions

    Private Function SetProgramlocation0AccessUSB() As ProberError

        ' Sends a fixed sequence of commands, one at a time, each through SendSerialCommand or
        ' SetMotorRate. The first step that returns anything other than None ends the method with
        ' that code, and the remaining commands are never sent. The sequence ends with SAV 1, a
        ' one-character reply read, and Reset. An exception anywhere is reported as SoftwareError,
        ' with its message kept in gLastErrorInfo.
        Dim peDoneFlag As ProberError
        ' Receives the single character read after SAV 1. Its value is never examined; only the
        ' success of the read matters.
        Dim sData As String = ""

        Try
            ' All three routines in this class begin with the same four commands: PL0, EN, !IIO 2
            ' %89 and RY.
            peDoneFlag = SendSerialCommand("PL0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("EN ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("!IIO 2 %89 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' The rate 1200 is also what the custom routine uses for serial numbers it does not
            ' list.
            peDoneFlag = SetMotorRate(1200, -1)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RH %33 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("OB 2 5 4 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("MPY 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LE 0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 300 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LD 0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If
            peDoneFlag = SendSerialCommand("V1 0 50 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' The same tolerance value is used in the AccessII routine and as the custom default,
            ' so changing the constant changes all three.
            peDoneFlag = SetMotorRate(miMoveLimitTolerance, -1)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("ANG1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("OB 2 11 8 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If


            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V2 3 1 2 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If


            peDoneFlag = SendSerialCommand("EY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' In every routine the ". " command directly precedes the final save step, and that
            ' order is kept here.
            peDoneFlag = SendSerialCommand(". ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' The save is followed by a blocking read, so the method does not go on to Reset until
            ' the controller has replied.
            peDoneFlag = SendSerialCommand("SAV 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' Waits for exactly one character with a 10000 ms timeout instead of the default 2000
            ' ms. If nothing arrives in time, the read returns Read and Reset is skipped.
            peDoneFlag = RecieveSerialData(1, sData, 10000)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' Reset runs only after the save reply has arrived, and its failure code is passed
            ' back unchanged.
            peDoneFlag = Reset()
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessUSB = peDoneFlag
                Exit Function
            End If

            ' Reached only when every command, the read and the reset all returned None.
            SetProgramlocation0AccessUSB = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramlocation0AccessUSB = ProberError.SoftwareError

        End Try

    End Function

    ''' <summary>
    ''' Follows the same sequence as the USB routine, with extra waits. It adds WC after
    ''' SetMotorRate and after OB 2 5 4 0, and D 500 WC around the V1 and LD steps. It uses V1 0 600
    ''' where the USB routine uses V1 0 300. As there, it stops at the first step that does not
    ''' return None.
    ''' </summary>
    Private Function SetProgramlocation0AccessII() As ProberError

        Dim peDoneFlag As ProberError
        ' Used only as the target of the one-character read after SAV 1.
        Dim sData As String = ""

        Try
            peDoneFlag = SendSerialCommand("PL0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("EN ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("!IIO 2 %89 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SetMotorRate(1200, -1)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RH %33 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("OB 2 5 4 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("MPY 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LE 0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            ' This value and the surrounding D 500 WC steps are what set this sequence apart from
            ' the USB variant.
            peDoneFlag = SendSerialCommand("V1 0 600 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LD 0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 50 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SetMotorRate(miMoveLimitTolerance, -1)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("ANG1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If


            peDoneFlag = SendSerialCommand("OB 2 11 8 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V2 3 1 2 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If


            peDoneFlag = SendSerialCommand("EY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If


            peDoneFlag = SendSerialCommand(". ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("SAV 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            ' Same 10000 ms single-character wait as the other routines; a timeout here leaves
            ' Reset unsent.
            peDoneFlag = RecieveSerialData(1, sData, 10000)
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            peDoneFlag = Reset()
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0AccessII = peDoneFlag
                Exit Function
            End If

            SetProgramlocation0AccessII = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramlocation0AccessII = ProberError.SoftwareError

        End Try

    End Function

    ''' <summary>
    ''' Builds the homing sequence from the shared command list and branches on msSerialNumber at
    ''' six points. Those points are a PCI1-only prefix, the first motor rate, a V1 value, the
    ''' second motor rate, an optional OB step, and the closing save. Matching is exact string
    ''' equality against the constants, so a serial number with extra spaces or other text falls to
    ''' every Case Else. Any step that does not return None ends the method with that code.
    ''' </summary>
    Private Function SetProgramlocation0Custom() As ProberError

        Dim peDoneFlag As ProberError
        ' Filled only on the non-PCI1 path, by the read after SAV 1.
        Dim sData As String = ""

        Try
            ' Only constZenbeDorPCI1 sends MUC and MUD before the shared sequence. Every other
            ' serial number starts directly at PL0.
            Select Case msSerialNumber
                Case constZenbeDorPCI1
                    peDoneFlag = SendSerialCommand("MUC ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
                    peDoneFlag = SendSerialCommand("MUD ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
            End Select

            peDoneFlag = SendSerialCommand("PL0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("EN ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("!IIO 2 %89 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' Both the DALLERIA codes and every ZenbeDor code use miDHCalSpacing (20000) here. For
            ' example, "599-01005" matches constZenbeDorUSB1 and gets 20000, while an unlisted
            ' serial gets 1200. The code returned by whichever branch ran is checked once, below
            ' the Select.
            Select Case msSerialNumber
                Case constDALLERIA1, constDALLERIA2
                    peDoneFlag = SetMotorRate(miDHCalSpacing, -1)
                Case constZenbeDor _
                , constZenbeDorPCI1 _
                , constZenbeDorUSB1 _
                , constZenbeDorUSB2 _
                , constZenbeDorUSB3 _
                , constZenbeDorUSB4 _
                , constZenbeDorUSB5 _
                , constZenbeDorUSB6 _
                , constZenbeDorUSB7 _
                , constZenbeDorUSB8 _
                , constZenbeDorUSB9

                    peDoneFlag = SetMotorRate(miDHCalSpacing, -1)
                Case Else
                    peDoneFlag = SetMotorRate(1200, -1)
            End Select

            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("RH %33 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("OB 2 5 4 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("MPY 0 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LE0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' The D 500 WC steps placed between these moves match the pattern of the AccessII
            ' routine.
            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V1 0 6000 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LD0 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("D 500 WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' ZenbeDor serials, PCI1 included, send V1 0 905. All others, the DALLERIA codes among
            ' them, send V1 0 50, the value the USB and AccessII routines use.
            Select Case msSerialNumber
                Case constZenbeDor _
                    , constZenbeDorPCI1 _
                    , constZenbeDorUSB1 _
                    , constZenbeDorUSB2 _
                    , constZenbeDorUSB3 _
                    , constZenbeDorUSB4 _
                    , constZenbeDorUSB5 _
                    , constZenbeDorUSB6 _
                    , constZenbeDorUSB7 _
                    , constZenbeDorUSB8 _
                    , constZenbeDorUSB9
                    peDoneFlag = SendSerialCommand("V1 0 905 ")
                Case Else
                    peDoneFlag = SendSerialCommand("V1 0 50 ")
            End Select
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("LY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' Here the DALLERIA codes are not grouped with ZenbeDor, so they fall to Case Else and
            ' use miMoveLimitTolerance (5000). ZenbeDor serials use 4000.
            Select Case msSerialNumber
                Case constZenbeDor _
                     , constZenbeDorPCI1 _
                    , constZenbeDorUSB1 _
                    , constZenbeDorUSB2 _
                    , constZenbeDorUSB3 _
                    , constZenbeDorUSB4 _
                    , constZenbeDorUSB5 _
                    , constZenbeDorUSB6 _
                    , constZenbeDorUSB7 _
                    , constZenbeDorUSB8 _
                    , constZenbeDorUSB9
                    peDoneFlag = SetMotorRate(4000, -1)
                Case Else
                    peDoneFlag = SetMotorRate(miMoveLimitTolerance, -1)
            End Select

            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("ANG1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' The empty PCI1 case means that serial skips OB 2 11 8 0 and goes straight to WC.
            Select Case msSerialNumber
                Case constZenbeDorPCI1
                Case Else
                    peDoneFlag = SendSerialCommand("OB 2 11 8 0 ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
            End Select

            peDoneFlag = SendSerialCommand("WC ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("V2 3 1 2 1 ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand("EY ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            peDoneFlag = SendSerialCommand(". ")
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If

            ' PCI1 ends with MPC and MPD and never sends SAV 1 or waits for a reply, so Reset
            ' follows at once. Every other serial sends SAV 1 and waits up to 10000 ms for one
            ' character before Reset.
            Select Case msSerialNumber
                Case constZenbeDorPCI1
                    peDoneFlag = SendSerialCommand("MPC ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
                    peDoneFlag = SendSerialCommand("MPD ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
                Case Else
                    peDoneFlag = SendSerialCommand("SAV 1 ")
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If

                    peDoneFlag = RecieveSerialData(1, sData, 10000)
                    If (peDoneFlag <> ProberError.None) Then
                        SetProgramlocation0Custom = peDoneFlag
                        Exit Function
                    End If
            End Select

            ' Reset runs on every serial-number path, but only after the closing step for that
            ' path has succeeded.
            peDoneFlag = Reset()
            If (peDoneFlag <> ProberError.None) Then
                SetProgramlocation0Custom = peDoneFlag
                Exit Function
            End If
            SetProgramlocation0Custom = ProberError.None

        Catch ex As Exception
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramlocation0Custom = ProberError.SoftwareError

        End Try

    End Function

    ''' <summary>
    ''' Entry point for storing the home-position routine. It refuses with NotInit until gbInit is
    ''' set, then dispatches on ptProber to the routine written for that prober model.
    ''' </summary>
    Public Function SetProgramLocation0() As ProberError

        Dim peDoneFlag As ProberError
        Dim sData As String = ""

        Try
            ' Checked before dispatch, so no command is sent when the link is not initialised.
            If ((gbInit = False)) Then
                SetProgramLocation0 = ProberError.NotInit
                Exit Function
            End If
            ' Prober types not listed here, such as the NMC family handled in Close, match no
            ' case, so no command is sent for them.
            peDoneFlag = ProberError.None
            Select Case ptProber
                Case ProberType.ProberTHP
                    peDoneFlag = SetProgramlocation0THP()

                Case ProberType.ProberAccess
                    peDoneFlag = SetProgramlocation0Access()
                Case ProberType.ProberAccessUSB
                    peDoneFlag = SetProgramlocation0AccessUSB()
                Case ProberType.ProberAccessII1Pin
                    peDoneFlag = SetProgramlocation0AccessII()
                Case ProberType.ProberCustom
                    peDoneFlag = SetProgramlocation0Custom()

            End Select

            SetProgramLocation0 = peDoneFlag
        Catch ex As Exception
            ' Catches only exceptions raised during the dispatch itself, because each routine
            ' already catches its own.
            gLastErrorInfo = "Set Program Location 0 Error: " & ex.Message
            SetProgramLocation0 = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Shuts the prober down along one of two paths chosen by ptProber. Both paths leave gbInit
    ''' False, even when an exception is swallowed by the empty Catch.
    ''' </summary>
    Public Sub Close()
        Try
            ' These types are driven through pcProber rather than the serial port. For them,
            ' MoveZZPosition(0.0, 0.0, ProberSlot.Base, ...) is called before the controller
            ' object is closed and disposed.
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC, ProberType.ProberDH2, ProberType.ProberAccess3, ProberType.ProberAccessHF

                    ' If pcProber was never created, nothing is moved or closed, but the flag is
                    ' still cleared.
                    If (pcProber IsNot Nothing) Then
                        Call MoveZZPosition(0.0, 0.0, ProberSlot.Base, False, False)
                        pcProber.Close()
                        pcProber.Dispose()
                    End If
                    gbInit = False
                    ' Exit Try skips the serial shutdown block for these types and continues after
                    ' End Try.
                    Exit Try

                ' With no prober type set there is nothing to shut down, so only the flag is
                ' cleared.
                Case ProberType.None
                    gbInit = False
                    Exit Try

            End Select

            ' All remaining types use the serial port. The move is issued while the port is still
            ' open, and both buffers are cleared before SerialClose. When the port is absent or
            ' already closed, only the flag changes.
            If (gSPort IsNot Nothing) Then
                If (gSPort.SerialIsOpen() = True) Then
                    Call MoveZZPosition(0.0, 0.0, ProberSlot.Base, False, False)
                    Me.ClearSerialReadBuffer()
                    Me.ClearSerialWriteBuffer()
                    gSPort.SerialClose()
                End If
            End If
            gbInit = False
        Catch
        End Try

        ' Repeated outside the Try so that the flag is cleared even when an exception skipped the
        ' assignments above.
        gbInit = False

    End Sub
    ''' <summary>
    ''' Writes one command string exactly as given; the trailing spaces in the callers' strings are
    ''' sent too. It returns NotInit when gbInit is False, and Write when the port reports a
    ''' SerialError other than zero. Logging happens only after a successful write.
    ''' </summary>
    Private Function SendSerialCommand(ByVal sCommand As String) As ProberError

        Dim eReturn As DorrovelSerial.DorrovelSerial.SerialError
        Dim iLength As Integer
        Try
            If (gbInit = False) Then
                gLastErrorInfo = "Send Serial Command"
                SendSerialCommand = ProberError.NotInit
                Exit Function
            End If

            ' A nonzero SerialError is treated as failure, and the port's own message is stored
            ' alongside the command text.
            iLength = Len(sCommand)
            eReturn = gSPort.SerialWriteData(sCommand)
            If (eReturn <> 0) Then

                gLastErrorInfo = "Send Serial Command [" & sCommand & "] " & gSPort.ErrorMessage(eReturn)
                SendSerialCommand = ProberError.Write
                Exit Function
            End If

            ' Write the log file
            If constLogging = True Then
                ' Each log entry opens the file in append mode and flushes, closes and disposes it
                ' right after WriteString. No file handle is held between commands, and tsStream
                ' is replaced on every call.
                tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                ' An entry reads like "<long time> : 347 Send: [WC ]", where 347 is the
                ' millisecond part of the same moment.
                Call WriteString(Date.Now.ToLongTimeString() & " : " & Date.Now.Millisecond.ToString() & " Send: [" & sCommand & "]")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If

            SendSerialCommand = ProberError.None
        Catch ex As Exception
            If constLogging = True Then
                tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                Call WriteString("Write Error [" & sCommand & " - " & iLength & "] " & Date.Now.ToLongTimeString())
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If
            ' Records the command text and its character count. For example, "WC " is stored with
            ' Length = 3.
            gLastErrorInfo = "Command [" & sCommand & "] Length = " & sCommand.Length & " Error: " & ex.Message
            SendSerialCommand = ProberError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Reads iLength characters into sData through the ByRef argument, waiting up to iTimeout
    ''' milliseconds, with 2000 as the default. It returns NotInit when gbInit is False, Read when
    ''' the port reports an error, and SoftwareError on an exception. The routines in this class
    ''' call it with a length of 1 and a timeout of 10000.
    ''' </summary>
    Private Function RecieveSerialData(ByVal iLength As Integer, ByRef sData As String, Optional ByVal iTimeout As Integer = 2000) As ProberError

        Dim eReturn As DorrovelSerial.DorrovelSerial.SerialError
        ' Passed to SerialReadData as required, but nothing here examines its contents afterwards.
        Dim sVerifyData As String = ""
        Try
            If (gbInit = False) Then
                gLastErrorInfo = "Receive Serial Data"
                RecieveSerialData = ProberError.NotInit
                Exit Function
            End If

            ' Logged before the read, so the log shows when the wait began as well as what was
            ' eventually received.
            If constLogging = True Then
                tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                Call WriteString(Date.Now.ToLongTimeString() & " : " & Date.Now.Millisecond.ToString() & " Receive Data")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If

            ' sData is filled even on failure, which is why the error paths below can report the
            ' partial data and its length.
            eReturn = gSPort.SerialReadData(sData, iLength, sVerifyData, iTimeout)
            ' Every nonzero SerialError is logged as a read timeout, whatever the port's actual
            ' error was. The full detail goes into gLastErrorInfo.
            If (eReturn <> 0) Then
                If constLogging = True Then
                    tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                    Call WriteString("Read Timeout [" & sData & " - " & iTimeout & " - " & sData.Length.ToString() & "] " & Date.Now.ToLongTimeString() & " ")
                    tsStream.Flush()
                    tsStream.Close()
                    tsStream.Dispose()
                End If
                ' Holds the port message, the timeout, the data read so far, the requested length
                ' and the length actually read. For example, an empty reply to a one-character
                ' request reports Length = 1 and Length Read = 0.
                gLastErrorInfo = "Dorrovel Serial Error: " & gSPort.ErrorMessage(eReturn) & " Timeout = " & iTimeout & " Data [" & sData & "] Length = " & iLength & " Length Read = " & sData.Length.ToString()
                RecieveSerialData = ProberError.Read
                Exit Function

            End If

            ' A successful read is logged with the received text in brackets, in the same
            ' timestamp format as sends.
            If constLogging = True Then
                tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                Call WriteString(Date.Now.ToLongTimeString() & " : " & Date.Now.Millisecond.ToString() & " Receive : [" & sData & "]")
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            End If

            RecieveSerialData = ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Receive Serial Data Error: " & ex.Message
            RecieveSerialData = ProberError.SoftwareError
        End Try

    End Function

End Class
