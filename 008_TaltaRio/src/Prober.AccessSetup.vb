Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Math
Imports System.Threading


Imports System.Runtime.InteropServices
Partial Public Class Prober

    'Motor Definitions

    'Travel

    'Put Local Static X Y Z Rates

    'Global Object for error information and comments

    'Move Limit Constants

    '****************************************************************************************************************
    ' DESCRIPTION: Completes setup necessary for all DH2 Prober, for USB Controllers
    '
    ' PARAMETERS:
    '
    ' RETURNS:  Error
    '
    ' MODIFICATION HISTORY:
    ' 06/17/2010
    '****************************************************************************************************************
    Private Function AccessDH2Setup(ByVal bGetCal As Boolean) As ProberError
        ' Setup runs strictly in this order: flush, file load, six rate queries, position queries,
        ' power for four motors, four limit windows, then calibration. The first failing step ends
        ' the function, so later hardware is never powered or limited after an earlier failure.
        ' There is no Try block here, so exceptions propagate to the caller.
        Dim sngStartX As Double
        Dim sngStartX2 As Double
        Dim sngStartY As Double
        Dim sngStartY2 As Double
        Dim sngstartz, sngstartz2 As Double
        ' An ErrorCode compared with Nothing is compared with the enum's default value of zero.
        ' Any nonzero code is therefore treated as a failure.
        Dim lngError As ProberController.clsProberController.ErrorCode
        Dim eError As ProberError

        ' FlushUSB's result is not checked. The first step that can fail the setup is FileLoad.
        pcProber.FlushUSB()
        
        ' A controller failure is passed to HarwareErrorText and reported to the caller as the
        ' single code Hardware, whichever step failed.
        lngError = pcProber.FileLoad()
        If lngError <> Nothing Then
            HarwareErrorText(lngError)

            Return ProberError.Hardware
        End If

        ' Axes are addressed by fixed indices here, not by the motor fields. Index 0 fills the X1
        ' rates, 1 fills Y1, 2 fills X2, 3 fills Y2, 4 fills Z1 and 5 fills Z2.
        lngError = pcProber.QueryMotorRates(0, mgiX1LowRate, mgiX1HighRate, mgiX1HomeRate, mgiX1CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.QueryMotorRates(1, mgiY1LowRate, mgiY1HighRate, mgiY1HomeRate, mgiY1CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.QueryMotorRates(2, mgiX2LowRate, mgiX2HighRate, mgiX2HomeRate, mgiX2CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.QueryMotorRates(3, mgiY2LowRate, mgiY2HighRate, mgiY2HomeRate, mgiY2CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.QueryMotorRates(4, mgiZ1LowRate, mgiZ1HighRate, mgiZ1HomeRate, mgiZ1CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.QueryMotorRates(5, mgiZ2LowRate, mgiZ2HighRate, mgiZ2HomeRate, mgiZ2CorrectionRate)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If

        ' Position queries run only after all six rate queries succeed. Their ProberError is
        ' returned unchanged, not mapped to Hardware.
        eError = QueryXYXY(sngStartX, sngStartY, sngStartX2, sngStartY2, False, -1, False)
        If eError <> ProberError.None Then Return eError

        eError = QueryZZ(sngstartz, sngstartz2, -1)
        If eError <> ProberError.None Then Return eError

        ' Four motors are powered: X, Y, X2 and Y2. The Z motors are not powered in this setup.
        lngError = pcProber.MotorPower(miXMotor, True)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.MotorPower(miYMotor, True)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If

        lngError = pcProber.MotorPower(miX2Motor, True)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        lngError = pcProber.MotorPower(miY2Motor, True)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If

        ' The X window runs from 1005000 up to override plus travel plus tolerance. With
        ' mdMaxXTravelMicrons = 200000, the upper bound is 1000000 + 200000 + 5000 = 1205000, so
        ' the window is exactly the travel wide.
        lngError = pcProber.MotorLimits(miXMotor, 1005000, miMoveLimitOverride + mdMaxXTravelMicrons + miMoveLimitTolerance)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        ' The Y offset narrows this window. With travel 150000 and mdYOffsetDefault 10000, the
        ' upper bound is 1000000 + 150000 - 10000 + 5000 = 1145000.
        lngError = pcProber.MotorLimits(miYMotor, 1005000, miMoveLimitOverride + mdMaxYTravelMicrons - mdYOffsetDefault + miMoveLimitTolerance)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If

        lngError = pcProber.MotorLimits(miX2Motor, 1005000, miMoveLimitOverride + mdMaxX2TravelMicrons + miMoveLimitTolerance)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If
        ' For Y2 the second offset is added instead of subtracted. With travel 150000 and
        ' mdYOffsetDefault2 10000, the upper bound is 1165000.
        lngError = pcProber.MotorLimits(miY2Motor, 1005000, miMoveLimitOverride + mdMaxY2TravelMicrons + mdYOffsetDefault2 + miMoveLimitTolerance)
        If lngError <> Nothing Then
            HarwareErrorText(lngError)
            Return ProberError.Hardware
        End If

        ' Calibration is loaded last, after the motors are powered and limited, so a calibration
        ' failure leaves the hardware set up.
        eError = GetCalibrationSettings()

        If eError <> ProberError.None Then
            ' A Calibration error is forgiven only when bGetCal is False. With bGetCal True, or
            ' for any other error code, the error is returned as is.
            If Not bGetCal And eError = ProberError.Calibration Then
                Return ProberError.None
            Else
                Return eError
            End If
        End If

        Return ProberError.None

    End Function

    '*********************************************************************************
    ' DESCRIPTION: Determines if the prober has lost control log
    '
    ' PARAMETERS:
    '
    ' RETURNS: Error
    '
    ' MODIFICATION HISTORY:
    ' 01/14/2005 Created
    '
    ' 4/24/2006 updated with the new changes done for the multi prober (setResetyesorno)
    '*********************************************************************************

    Private Function IsReset() As ProberError
        ' The serial check runs in three stages: clear the controller state with three commands,
        ' empty both buffers, then send "AK~ " and read a single character. A reply of "~" counts
        ' as not reset, "A" counts as BeenReset, and any other character leads to one retry before
        ' Timeout is returned.
        Dim lErr As ProberError
        Dim sReturn As String = ""

        Try
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2 _
                    , ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    ' USB controller types answer NotSupported without any serial traffic.
                    Return ProberError.NotSupported

                Case Else
                    ' The three preparatory commands are sent in a fixed order, and the first
                    ' failure is returned before the buffers are touched.
                    lErr = SendSerialCommand("FL ")
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    lErr = SendSerialCommand("AB ")
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    lErr = SendSerialCommand("WC ")
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    ' Both buffers are emptied just before the probe, so the one-character read
                    ' can only see the reply to "AK~ ".
                    lErr = ClearSerialReadBuffer()
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    lErr = ClearSerialWriteBuffer()
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    'This portion of the code is tricky and it is to detect if the Reset status is active of not
                    'Containing the AK~ in the send and then expecting again a SEND command from the program
                    lErr = SendSerialCommand("AK~ ")
                    If lErr <> ProberError.None Then
                        Return lErr
                    End If

                    'so as long as it has received (~), the reset status is not active
                    lErr = RecieveSerialData(1, sReturn, 10000)

                    ' The read succeeded but returned something other than "~". The same clear,
                    ' send and read cycle is then repeated exactly once.
                    If lErr = ProberError.None Then
                        If sReturn <> "~" Then
                            'try the same a second time to check, and in either response
                            'it should send a False for the reset status
                            lErr = ClearSerialReadBuffer()
                            If lErr <> ProberError.None Then
                                Return lErr
                            End If

                            lErr = ClearSerialWriteBuffer()
                            If lErr <> ProberError.None Then
                                Return lErr
                            End If

                            lErr = SendSerialCommand("AK~ ")
                            If lErr <> ProberError.None Then
                                Return lErr
                            End If

                            lErr = RecieveSerialData(1, sReturn, 10000)

                            If lErr = ProberError.None Then
                                ' On the retry, "A" is reported as BeenReset. Any other character
                                ' except "~" is reported as Timeout, and gLastErrorInfo records
                                ' the received data.
                                If sReturn <> "~" Then
                                    'if the index A is open, meaning that it is a check before for A,
                                    'in such a conditon we should still be returning the reset status to be true
                                    If sReturn = "A" Then
                                        gLastErrorInfo = "Prober Reset Data = 10000 Command [AK~ ] Data = [" & sReturn & "]"
                                        Return ProberError.BeenReset
                                    Else
                                        gLastErrorInfo = "Timeout After Wrong Data = 10000 Command [AK~ ] Data = [" & sReturn & "]"
                                        Return ProberError.Timeout
                                    End If
                                End If
                            Else
                                Return lErr
                            End If

                        End If
                    Else
                        ' The first read failed. " AK~" is appended to whatever gLastErrorInfo
                        ' already holds, and the cycle is retried once.
                        gLastErrorInfo &= " AK~"

                        lErr = ClearSerialReadBuffer()
                        If lErr <> ProberError.None Then
                            Return lErr
                        End If

                        lErr = ClearSerialWriteBuffer()
                        If lErr <> ProberError.None Then
                            Return lErr
                        End If

                        lErr = SendSerialCommand("AK~ ")
                        If lErr <> ProberError.None Then
                            Return lErr
                        End If

                        lErr = RecieveSerialData(1, sReturn, 10000)

                        ' On this retry "~" returns None, "A" returns BeenReset, any other
                        ' character returns Timeout, and a second failed read returns Timeout.
                        If lErr = ProberError.None Then
                            If sReturn <> "~" Then
                                If sReturn = "A" Then
                                    gLastErrorInfo = "Prober Reset Data = 10000 Command [AK~ ] Data = [" & sReturn & "]"
                                    Return ProberError.BeenReset
                                Else
                                    gLastErrorInfo = "Timeout = 10000 Command [AK~ ] Data = [" & sReturn & "]"
                                    Return ProberError.Timeout
                                End If
                            End If
                        Else
                            gLastErrorInfo &= " AK~"
                            Return ProberError.Timeout
                        End If
                        Return ProberError.None
                    End If
            End Select
        Catch ex As Exception
            ' Any exception during the exchange becomes SoftwareError, with its message stored in
            ' gLastErrorInfo.
            gLastErrorInfo = "Acknowledge Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''*********************************************************************************
    '' DESCRIPTION: Assumes that the serial ports have been initialized. Ask
    ''
    '' PARAMETERS:
    ''
    '' RETURNS:    Error
    ''
    '' MODIFICATION HISTORY:
    '' 01/14/2005 Cleaned up code
    '' 01/20/2005 Added Reset Check
    '' 01/26/2005 Added default Enable and Return Char Set
    '' 10/03/2006 Added X, Y RateControl to program values buttons
    '
    ''*********************************************************************************
    Private Function AccessSetup(ByVal bGetCal As Boolean) As ProberError
        ' Each command is sent only if every earlier step returned None, so eError holds the first
        ' failure, or None if all ran. The chain sends the controller commands, queries XY, powers
        ' X and Y through "MPY", sets the XY rate and loads calibration.
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim eError As ProberError
        Dim sVersion As String = ""

        Try
            ' The whole sequence requires an open serial port. Otherwise the function returns
            ' NotInit and sends nothing.
            If gSPort.SerialIsOpen = True Then
                'If Prober has been reset then do not clear state, the serial buffers or send back the reponse
                'reset the prober, enable it, reset it, set return values, and set the return character to return to (^J^M) position.
                eError = SendSerialCommand("FL ")

                If eError = ProberError.None Then
                    eError = SendSerialCommand("AB ")
                    If eError = ProberError.None Then
                        eError = SendSerialCommand("WC ")
                        If eError = ProberError.None Then
                            eError = SendSerialCommand("EN ")
                            If eError = ProberError.None Then
                                eError = SendSerialCommand("WC ")
                                If eError = ProberError.None Then
                                    ' The position query sits between the state commands and the
                                    ' motor power commands. A failure here stops the chain before
                                    ' any motor is powered.
                                    eError = QueryXY(sngStartX, sngStartY, False)

                                    If eError = ProberError.None Then
                                        ' The motor number is concatenated into the command text.
                                        ' With miXMotor = 1, the command is "MPY 1 WC ".
                                        eError = SendSerialCommand("MPY " & miXMotor & " WC ")

                                        If eError = ProberError.None Then
                                            eError = SendSerialCommand("MPY " & miYMotor & " WC ")

                                            If eError = ProberError.None Then
                                                eError = SendSerialCommand("LY ")

                                                If eError = ProberError.None Then
                                                    eError = SendSerialCommand("RY ")

                                                    If eError = ProberError.None Then
                                                        ' SetMotorRate receives the single mgiXYRate value
                                                        ' together with -1, unlike the USB setups, which
                                                        ' read per-axis rates from the controller.
                                                        eError = SetMotorRate(mgiXYRate, -1)

                                                        If eError = ProberError.None Then
                                                            eError = SendSerialCommand("RCN ")

                                                            If eError = ProberError.None Then
                                                                eError = GetCalibrationSettings()

                                                                If eError <> ProberError.None Then
                                                                    ' The repeated MPY, the LD commands and QueryVersion
                                                                    ' run only in this branch, where calibration
                                                                    ' returned Calibration and bGetCal is False. When
                                                                    ' calibration returns None, they are skipped.
                                                                    If Not bGetCal And eError = ProberError.Calibration Then
                                                                        eError = SendSerialCommand("MPY " & miXMotor & " WC ")
                                                                        If eError = ProberError.None Then
                                                                            eError = SendSerialCommand("MPY " & miYMotor & " WC ")
                                                                            If eError = ProberError.None Then
                                                                                ' "LD" has no space before the number, so with
                                                                                ' miYMotor = 2 the next command is "LD2 WC ".
                                                                                eError = SendSerialCommand("LD" & miXMotor & " WC ")
                                                                                If eError = ProberError.None Then
                                                                                    eError = SendSerialCommand("LD" & miYMotor & " WC ")
                                                                                    If eError = ProberError.None Then
                                                                                        ' The tolerated Calibration error is overwritten by
                                                                                        ' these later steps. If they all succeed, eError
                                                                                        ' ends as None and the setup succeeds.
                                                                                        eError = QueryVersion(sVersion)
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If eError <> ProberError.None Then
                    Return eError
                End If
                Return ProberError.None
            Else
                ' A closed port is reported without any attempt to open it.
                Return ProberError.NotInit
            End If

            'catch and return any unexpected errors
        Catch Exept As Exception
            gLastErrorInfo = "Access Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try


    End Function

    ''*********************************************************************************
    '' DESCRIPTION: 
    ''
    '' PARAMETERS:
    ''
    '' RETURNS:    Error
    ''
    '' MODIFICATION HISTORY:
    '' 05/2010 - added X, Y RateControl to program values buttons
    '' 07/21/2010 - intergrated with SDI COM dll
    ''*********************************************************************************
    Private Function AccessUSBSetup(ByVal bGetCal As Boolean) As ProberError
        ' The command sequence matches AccessSetup but is written as a flat list of early returns,
        ' with no open-port check. Every failing step calls Close() before returning its code. An
        ' exception goes to the catch block, which does not call Close().
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim eError As ProberError

        Try
            eError = SendSerialCommand("FL ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("AB ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("EN ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = QueryXY(sngStartX, sngStartY, False)
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("MPY " & miXMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("MPY " & miYMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("LY ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("RY ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            ' The rate is set from mgiXYRate, the same value AccessSetup uses.
            eError = SetMotorRate(mgiXYRate, -1)
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("RCN ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = GetCalibrationSettings()
            If eError <> ProberError.None Then
                ' The empty branch lets a forgiven Calibration error fall through to the MPY and
                ' LD steps below. Any other error, or bGetCal True, closes and returns.
                If Not bGetCal And eError = ProberError.Calibration Then

                Else
                    Close()
                    Return eError
                End If
            End If

            ' These four commands run whether calibration succeeded or was forgiven, unlike
            ' AccessSetup, which sends them only in the forgiven case. No version query follows
            ' them.
            eError = SendSerialCommand("MPY " & miXMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("MPY " & miYMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("LD" & miXMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            eError = SendSerialCommand("LD" & miYMotor & " WC ")
            If eError <> ProberError.None Then
                Close()
                Return eError
            End If

            Return ProberError.None

            'catch and return any unexpected errors
        Catch Exept As Exception
            ' An exception becomes SoftwareError without calling Close().
            gLastErrorInfo = "AccessUSB Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try

    End Function

    ''*********************************************************************************
    '' DESCRIPTION:
    ''
    '' PARAMETERS: none
    ''
    '' RETURNS: an Error code
    ''
    '' MODIFICATION HISTORY:
    '' 02/05/2005 - Added Error Checking on warning and motorlimits
    '' 02/13/2006 - added calibration file
    '' 09/07/2006 - Added code for To probe for X, and Y Axis
    '' 07/21/2010 - intergrated with SDI COM dll
    ''*********************************************************************************
    Private Function AccessNMCSetup(ByVal bGetCal As Boolean) As ProberError
        ' The setup flushes USB, queries XY, powers X and Y, sets limit windows for X, Y and Z,
        ' then loads calibration. It uses no override offset, so the windows start near zero.
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim lngError As ProberController.clsProberController.ErrorCode
        Dim eError As ProberError

        Try

            pcProber.FlushUSB()

            ' Position is queried before power. A query failure returns its own ProberError rather
            ' than Hardware.
            eError = QueryXY(sngStartX, sngStartY, False)
            If eError <> ProberError.None Then Return eError

            lngError = pcProber.MotorPower(miXMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorPower(miYMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' The X window is tolerance to travel plus tolerance. With mdMaxXTravelMicrons =
            ' 200000, it runs from 5000 to 205000.
            lngError = pcProber.MotorLimits(miXMotor, miMoveLimitTolerance, mdMaxXTravelMicrons + miMoveLimitTolerance)

            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' Here the Y offset is added, widening the window. With travel 150000 and offset
            ' 10000, the window runs from 5000 to 165000.
            lngError = pcProber.MotorLimits(miYMotor, miMoveLimitTolerance, mdMaxYTravelMicrons + mdYOffsetDefault + miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorLimits(miZMotor, -mdMaxZBottomTravelMicrons + miMoveLimitTolerance, miMoveLimitTolerance)
            ' The Z window lies mostly below zero. With mdMaxZBottomTravelMicrons = 30000, it runs
            ' from -25000 to 5000. The Z motor gets limits here although it is never powered in
            ' this function.
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            eError = GetCalibrationSettings()

            If eError <> ProberError.None Then
                ' A missing calibration is forgiven only when bGetCal is False.
                If Not bGetCal And eError = ProberError.Calibration Then
                    Return ProberError.None
                Else
                    Return eError
                End If
            End If

            Return ProberError.None

            'catch and return any unexpected errors
        Catch Exept As Exception
            gLastErrorInfo = "AccessNMC Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try

    End Function


    ''*********************************************************************************
    '' DESCRIPTION: Sets the Motor Rates, sets return variables, sets move boundaries
    ''
    '' PARAMETERS: none
    ''
    '' RETURNS: an Error code
    ''
    '' MODIFICATION HISTORY:
    '' 05/17/2010
    '' 07/21/2010 - intergrated with SDI COM dll
    ''*********************************************************************************
    Private Function Access2NMCSetup(ByVal bGetCal As Boolean) As ProberError
        ' The steps are the same as AccessNMCSetup, except that the Z window depth comes from
        ' mdMaxZBaseTravelMicrons instead of mdMaxZBottomTravelMicrons.
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim lngError As ProberController.clsProberController.ErrorCode
        Dim eError As ProberError

        Try

            pcProber.FlushUSB()

            eError = QueryXY(sngStartX, sngStartY, False)
            If eError <> ProberError.None Then Return eError

            lngError = pcProber.MotorPower(miXMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorPower(miYMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorLimits(miXMotor, miMoveLimitTolerance, mdMaxXTravelMicrons + miMoveLimitTolerance)

            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorLimits(miYMotor, miMoveLimitTolerance, mdMaxYTravelMicrons + mdYOffsetDefault + miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' With mdMaxZBaseTravelMicrons = 40000, the Z window runs from -35000 to 5000.
            lngError = pcProber.MotorLimits(miZMotor, -mdMaxZBaseTravelMicrons + miMoveLimitTolerance, miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            eError = GetCalibrationSettings()

            If eError <> ProberError.None Then
                If Not bGetCal And eError = ProberError.Calibration Then
                    Return ProberError.None
                Else
                    Return eError
                End If
            End If

            Return ProberError.None

            'catch and return any unexpected errors
        Catch Exept As Exception
            gLastErrorInfo = "Access2NMC Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try

    End Function

    '*********************************************************************************
    ' DESCRIPTION: Sets the Motor Rates, sets return variables, sets move boundaries
    ' PARAMETERS: none
    ' RETURNS: an Error code
    ' MODIFICATION HISTORY:
    ' 09/09/2010 Modified from AccessNMC
    '******************************************************************************
    Private Function Access3Setup(ByVal bGetCal As Boolean) As ProberError
        ' This is the shortest USB setup: flush, XY query, power for X and Y, then calibration. It
        ' sets no motor limits and reads no rates, so those fields keep their earlier values.
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim eError As ProberError
        Dim lgError As ProberController.clsProberController.ErrorCode

        Try
            ' Flush the USB communication buffer
            pcProber.FlushUSB()

            ' The motors are powered only after the position query succeeds.
            eError = QueryXY(sngStartX, sngStartY, False)
            If eError <> ProberError.None Then Return eError

            lgError = pcProber.MotorPower(miXMotor, True)
            If lgError <> Nothing Then
                HarwareErrorText(lgError)

                Return ProberError.Hardware
            End If

            lgError = pcProber.MotorPower(miYMotor, True)
            If lgError <> Nothing Then
                HarwareErrorText(lgError)

                Return ProberError.Hardware
            End If

            ' A Calibration error is forgiven when bGetCal is False. Everything else propagates.
            eError = GetCalibrationSettings()

            If eError <> ProberError.None Then
                If Not bGetCal And eError = ProberError.Calibration Then
                    Return ProberError.None
                Else
                    Return eError
                End If
            End If

            Return ProberError.None

            'catch and return any unexpected errors
        Catch Exept As Exception
            gLastErrorInfo = "Access3 Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try

    End Function
    '******************************************************************************
    Private Function AccessHFSetup(ByVal bGetCal As Boolean) As ProberError
        ' The structure follows AccessDH2Setup, but axes are addressed through the motor fields
        ' rather than fixed indices. The second pair is miRMotor and miSMotor, and the Z motor is
        ' also powered. Unlike AccessDH2Setup, this function wraps everything in a Try, so
        ' exceptions become SoftwareError.
        Dim sngStartX As Double
        Dim sngStartY As Double
        Dim sngStartX2 As Double
        Dim sngStartY2 As Double
        Dim sngstartz, sngstartz2 As Double
        Dim lngError As ProberController.clsProberController.ErrorCode
        Dim eError As ProberError

        Try
            pcProber.FlushUSB()

            ' FileLoad must succeed before any rate is queried.
            lngError = pcProber.FileLoad()
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' Five rate sets are read: X, Y, R into the X2 fields, S into the Y2 fields, and Z
            ' into the Z1 fields. The Z2 rate fields are not filled here.
            lngError = pcProber.QueryMotorRates(miXMotor, mgiX1LowRate, mgiX1HighRate, mgiX1HomeRate, mgiX1CorrectionRate)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If
            lngError = pcProber.QueryMotorRates(miYMotor, mgiY1LowRate, mgiY1HighRate, mgiY1HomeRate, mgiY1CorrectionRate)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If
            lngError = pcProber.QueryMotorRates(miRMotor, mgiX2LowRate, mgiX2HighRate, mgiX2HomeRate, mgiX2CorrectionRate)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If
            lngError = pcProber.QueryMotorRates(miSMotor, mgiY2LowRate, mgiY2HighRate, mgiY2HomeRate, mgiY2CorrectionRate)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If
            lngError = pcProber.QueryMotorRates(miZMotor, mgiZ1LowRate, mgiZ1HighRate, mgiZ1HomeRate, mgiZ1CorrectionRate)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If

            eError = QueryXYXY(sngStartX, sngStartY, sngStartX2, sngStartY2, False, -1, False)
            If eError <> ProberError.None Then Return eError

            ' Both Z positions are queried even though only miZMotor is powered and queried for
            ' rates.
            eError = QueryZZ(sngstartz, sngstartz2, -1)
            If eError <> ProberError.None Then Return eError

            lngError = pcProber.MotorPower(miXMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If
            lngError = pcProber.MotorPower(miYMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            lngError = pcProber.MotorPower(miRMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If
            lngError = pcProber.MotorPower(miSMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' Z is powered here, unlike in AccessDH2Setup, but no limit window is set for it.
            lngError = pcProber.MotorPower(miZMotor, True)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)

                Return ProberError.Hardware
            End If

            ' The limit windows use the same override layout as AccessDH2Setup. With travel
            ' 200000, X runs from 1005000 to 1205000.
            lngError = pcProber.MotorLimits(miXMotor, 1005000, miMoveLimitOverride + mdMaxXTravelMicrons + miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If

            ' The Y offset is subtracted here, as in AccessDH2Setup. The terms are reordered, but
            ' the sum is the same.
            lngError = pcProber.MotorLimits(miYMotor, 1005000, miMoveLimitOverride + mdMaxYTravelMicrons + miMoveLimitTolerance - mdYOffsetDefault)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If
            lngError = pcProber.MotorLimits(miRMotor, 1005000, miMoveLimitOverride + mdMaxX2TravelMicrons + miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If

            ' The S motor limit adds no second offset, unlike the Y2 limit in AccessDH2Setup. With
            ' mdMaxY2TravelMicrons = 150000, the upper bound is 1155000.
            lngError = pcProber.MotorLimits(miSMotor, 1005000, miMoveLimitOverride + mdMaxY2TravelMicrons + miMoveLimitTolerance)
            If lngError <> Nothing Then
                HarwareErrorText(lngError)
                Return ProberError.Hardware
            End If

            ' Calibration comes last. A forgiven Calibration error returns None with all five
            ' motors powered.
            eError = GetCalibrationSettings()

            If eError <> ProberError.None Then
                If Not bGetCal And eError = ProberError.Calibration Then
                    Return ProberError.None
                Else
                    Return eError
                End If
            End If

            Return ProberError.None

        Catch Exept As Exception
            ' Any exception in the sequence becomes SoftwareError, with its message kept in
            ' gLastErrorInfo.
            gLastErrorInfo = "Access3TP Setup Error: " & Exept.Message
            Return ProberError.SoftwareError
        End Try

    End Function

End Class
