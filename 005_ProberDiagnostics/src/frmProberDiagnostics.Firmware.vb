Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports ProberController

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

#Region "NMC Routines"

    ''' <summary>
    ''' Uploads every .hpf settings file from Firmware\&lt;prober type text&gt;\ to the prober as a
    ''' .txt file, then asks the controller to load the files. Individual upload failures only
    ''' change the message box text. The function returns True whenever no exception occurs, and
    ''' False only from the exception handler.
    ''' </summary>
    Public Function UpdateHPFFiles() As Boolean
        Dim siError As clsProberController.ErrorCode
        Dim sError As String = ""
        Dim sFile As String
        Dim sOrigFile As String
        Dim sNewFile As String
        Dim sDirectory As String
        Dim sFiles() As String
        Dim bSuccess As Boolean

        Try
            bSuccess = True
            Select Case gptProber
                Case TaltaRio.Prober.ProberType.NMC, TaltaRio.Prober.ProberType.NMC_HPx, TaltaRio.Prober.ProberType.NMC_DTX, TaltaRio.Prober.ProberType.NMC_M1000, TaltaRio.Prober.ProberType.NMCDL
                    sDirectory = Application.StartupPath
                    ' Appends a trailing backslash only when StartupPath lacks one, so the folder
                    ' path never gets a doubled separator.
                    If sDirectory.Substring(sDirectory.Length - 1, 1) <> "\" Then
                        sDirectory = sDirectory + "\"
                    End If
                    ' Example: with type text NMC_HPx this gives <startup>\Firmware\NMC_HPx\. A
                    ' missing folder makes GetFiles throw, which lands in the handler below.
                    sDirectory += "Firmware\" + txtProberType.Text + "\"

                    sFiles = System.IO.Directory.GetFiles(sDirectory)
                    For Each sOrigFile In sFiles
                        ' Lower-casing makes the extension test case-insensitive and also sets the
                        ' name the file gets on the prober.
                        sFile = System.IO.Path.GetFileName(sOrigFile).ToLower()
                        ' Length above 4 excludes a bare .hpf name. Example: Align.HPF becomes
                        ' align.hpf here and is written as align.txt, which WriteProberFile then
                        ' pads to 12 characters.
                        If sFile.Length > 4 AndAlso sFile.Substring(sFile.Length - 4) = ".hpf" Then
                            sNewFile = sFile.Replace(".hpf", ".txt")
                            ' Every file is attempted even after one fails. bSuccess only records
                            ' that at least one upload failed.
                            If Not WriteProberFile(sOrigFile, sNewFile) Then
                                bSuccess = False
                            End If
                        End If
                    Next

                    ' The message box blocks until dismissed and is shown before FileLoad runs.
                    If bSuccess Then
                        MsgBox("Factory Settings Update Complete!")
                    Else
                        MsgBox("Factory Settings Update Failed!")
                    End If

                    ' FileLoad runs whether or not the uploads succeeded.
                    siError = gProberController.FileLoad
                    If siError <> clsProberController.ErrorCode.NoError Then
                        DisplayStatusString("Query Version: " + gProberController.ErrorMessage(siError))
                    Else
                        DisplayStatusString("Load Files Successful")
                    End If

                    DisplayResultsString("Update Complete")
            End Select
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the controller boot, controller and motor .bin images from the Firmware folder to the
    ''' prober under fixed names. It then resets so the new control.bin is picked up, programs the
    ''' boot loader, programs the motor boards and resets again. Returns False when a programming
    ''' step fails, ProberReset reports failure, or an exception occurs. Upload results from
    ''' WriteProberFile are not checked.
    ''' </summary>
    Public Function FirmwareUpdate() As Boolean
        Dim siError As clsProberController.ErrorCode
        Dim sError As String = ""
        Dim sFile As String
        Dim sBaseFilename As String
        Dim sDirectory As String
        Dim sFiles() As String
        Dim sBootControllerFirmware As String
        Dim sControllerFirmware As String
        Dim sMotionFirmware As String

        Try
            Select Case gptProber
                Case TaltaRio.Prober.ProberType.NMC, TaltaRio.Prober.ProberType.NMC_HPx, TaltaRio.Prober.ProberType.NMC_DTX, TaltaRio.Prober.ProberType.NMC_M1000, TaltaRio.Prober.ProberType.NMCDL
                    sDirectory = Application.StartupPath
                    If sDirectory.Substring(sDirectory.Length - 1, 1) <> "\" Then
                        sDirectory = sDirectory + "\"
                    End If
                    sDirectory += "Firmware\"

                    ' Unlike UpdateHPFFiles, this reads the Firmware folder itself rather than a
                    ' per-type subfolder, so all prober types share the same images.
                    sFiles = System.IO.Directory.GetFiles(sDirectory)
                    sBootControllerFirmware = "controllerbootv"
                    sControllerFirmware = "controllerv"
                    sMotionFirmware = "motorv"
                    ' Names are matched on a lowercase prefix plus .bin. The three prefixes cannot
                    ' overlap, since controllerbootv starts with controllerb, not controllerv. If
                    ' two files share a prefix, each is uploaded in turn under the same prober
                    ' name.
                    For Each sBaseFilename In sFiles
                        sFile = System.IO.Path.GetFileName(sBaseFilename).ToLower()
                        ' The length test requires at least one character between the prefix and
                        ' .bin. AndAlso keeps the Substring calls from running on shorter names.
                        If sFile.Length > sBootControllerFirmware.Length + 4 AndAlso (sFile.Substring(0, sBootControllerFirmware.Length) = sBootControllerFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                            WriteProberFile(sBaseFilename, "boot.bin")
                        End If
                        If sFile.Length > sControllerFirmware.Length + 4 AndAlso (sFile.Substring(0, sControllerFirmware.Length) = sControllerFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                            WriteProberFile(sBaseFilename, "control.bin")
                        End If
                        If sFile.Length > sMotionFirmware.Length + 4 AndAlso (sFile.Substring(0, sMotionFirmware.Length) = sMotionFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                            WriteProberFile(sBaseFilename, If(gptProber = TaltaRio.Prober.ProberType.NMC_DTX Or gptProber = TaltaRio.Prober.ProberType.NMCDL, "FFmotor.bin", "0Fmotor.bin"))
                        End If
                    Next

                    ' The reset sits between the uploads and ProgramBootLoader. ProberReset closes
                    ' and reopens the connection after a 15 second wait.
                    If Not ProberReset("This will load new CONTROL.BIN") Then Return False

                    DisplayResultsString("Program Boot Controller")
                    siError = gProberController.ProgramBootLoader
                    If siError <> clsProberController.ErrorCode.NoError Then
                        DisplayStatusString("Program Boot Loader: " + gProberController.ErrorMessage(siError))
                        ' Dropping the controller forces a reconnect through btnConnectNMC_Click
                        ' before any other routine can use it.
                        gProberController = Nothing
                        Return False
                    End If
            End Select

            ' The motor step differs by type. NMC_DTX and NMCDL pass True as the second
            ' ProgramMotors argument, and their status text gives a longer time.
            Select Case gptProber
                Case TaltaRio.Prober.ProberType.NMC, TaltaRio.Prober.ProberType.NMC_HPx, TaltaRio.Prober.ProberType.NMC_M1000
                    DisplayResultsString("Program motors. This will take 4+ minutes...")
                    siError = gProberController.ProgramMotors(True, False)
                    If siError <> clsProberController.ErrorCode.NoError Then
                        DisplayStatusString("Program Motors: " + gProberController.ErrorMessage(siError))
                        gProberController = Nothing
                        Return False
                    End If
                Case TaltaRio.Prober.ProberType.NMC_DTX, TaltaRio.Prober.ProberType.NMCDL
                    DisplayResultsString("Program motors. This will take 8+ minutes...")
                    siError = gProberController.ProgramMotors(True, True)
                    If siError <> clsProberController.ErrorCode.NoError Then
                        DisplayStatusString("Program Motors: " + gProberController.ErrorMessage(siError))
                        gProberController = Nothing
                        Return False
                    End If
            End Select

            ' This final reset also runs for prober types outside both Select blocks, since it
            ' sits after them.
            If Not ProberReset("This will reset the Prober.") Then Return False
            DisplayResultsString("Update Complete")
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the expected versions from the Firmware folder's file names: index 0 is the
    ''' controller, 1 the boot controller, and 2 through 9 carry the same motor version for all
    ''' eight motor slots. Entries with no matching file keep their previous value. Errors are shown
    ''' in a message box and swallowed, so the caller may see partly filled or unchanged entries.
    ''' </summary>
    Private Sub GetFirmwareFileVersions(ByRef sFileVersions() As String)
        Dim sFile As String
        Dim sDirectory As String
        Dim sFiles() As String
        Dim sBootControllerFirmware As String
        Dim sControllerFirmware As String
        Dim sMotionFirmware As String
        Dim sMotionFirmwareVersion As String

        Try
            sDirectory = Application.StartupPath
            If sDirectory.Substring(sDirectory.Length - 1, 1) <> "\" Then
                sDirectory = sDirectory + "\"
            End If
            sDirectory += "Firmware\"

            sFiles = System.IO.Directory.GetFiles(sDirectory)
            sBootControllerFirmware = "controllerbootv"
            sControllerFirmware = "controllerv"
            sMotionFirmware = "motorv"
            For Each sBaseFilename As String In sFiles
                sFile = System.IO.Path.GetFileName(sBaseFilename).ToLower()
                If sFile.Length > sBootControllerFirmware.Length + 4 AndAlso (sFile.Substring(0, sBootControllerFirmware.Length) = sBootControllerFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                    ' The version is three single characters taken after the prefix, skipping the
                    ' character right after the first one. Example: controllerbootv1_23.bin gives
                    ' characters 1, 2 and 3, so 1.2.3. A multi-digit major part keeps only its
                    ' first digit.
                    sFileVersions(1) = sFile.Substring(sBootControllerFirmware.Length, 1) + "." + sFile.Substring(sBootControllerFirmware.Length + 2, 1) + "." + sFile.Substring(sBootControllerFirmware.Length + 3, 1)
                End If
                If sFile.Length > sControllerFirmware.Length + 4 AndAlso (sFile.Substring(0, sControllerFirmware.Length) = sControllerFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                    sFileVersions(0) = sFile.Substring(sControllerFirmware.Length, 1) + "." + sFile.Substring(sControllerFirmware.Length + 2, 1) + "." + sFile.Substring(sControllerFirmware.Length + 3, 1)
                End If
                If sFile.Length > sMotionFirmware.Length + 4 AndAlso (sFile.Substring(0, sMotionFirmware.Length) = sMotionFirmware And sFile.Substring(sFile.Length - 4) = ".bin") Then
                    ' One motor file supplies the version for every motor slot. Array index 10 is
                    ' never set here.
                    sMotionFirmwareVersion = sFile.Substring(sMotionFirmware.Length, 1) + "." + sFile.Substring(sMotionFirmware.Length + 2, 1) + "." + sFile.Substring(sMotionFirmware.Length + 3, 1)
                    sFileVersions(2) = sMotionFirmwareVersion
                    sFileVersions(3) = sMotionFirmwareVersion
                    sFileVersions(4) = sMotionFirmwareVersion
                    sFileVersions(5) = sMotionFirmwareVersion
                    sFileVersions(6) = sMotionFirmwareVersion
                    sFileVersions(7) = sMotionFirmwareVersion
                    sFileVersions(8) = sMotionFirmwareVersion
                    sFileVersions(9) = sMotionFirmwareVersion
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Queries the versions reported by the prober, splits them into tokens and compares them by
    ''' position with the file versions from GetFirmwareFileVersions, writing one result line per
    ''' token. Returns True only when every compared token matches; for NMC, NMC_HPx and NMC_M1000
    ''' the query must also succeed, and for NMC_DTX and NMCDL exactly ten tokens must come back.
    ''' Any mismatch or exception gives False.
    ''' </summary>
    Public Function FirmwareCheck() As Boolean
        Dim siError As clsProberController.ErrorCode
        Dim bUpdateNeeded As Boolean
        Dim sFirmwareVersions As String
        ' Spaces, colons and square brackets all separate tokens, and empty entries are dropped.
        ' The reply must therefore list its versions in the same order as the file array:
        ' controller, boot, then motors.
        Dim cSplit() As Char = {" "c, ":"c, "["c, "]"c}
        Dim sFirmwareVersionList() As String
        ' Bound 10 gives eleven slots, indices 0 to 10.
        Dim sFileVersions(10) As String
        Dim siCount As Integer

        sFirmwareVersions = ""
        Try
            bUpdateNeeded = False
            Select Case gptProber
                Case TaltaRio.Prober.ProberType.NMC, TaltaRio.Prober.ProberType.NMC_HPx, TaltaRio.Prober.ProberType.NMC_M1000
                    sFirmwareVersions = ""
                    bUpdateNeeded = False
                    ' In this branch, only NMC_M1000 passes True for the third argument.
                    siError = gProberController.QueryVersion(sFirmwareVersions, True, gptProber = TaltaRio.Prober.ProberType.NMC_M1000)
                    ' A failed query is shown and marks an update as needed, as the count check of
                    ' NMC_DTX and NMCDL does for an empty reply, so a prober that did not answer is
                    ' never reported as up to date. Any tokens that came back are still compared.
                    If siError <> clsProberController.ErrorCode.NoError Then
                        bUpdateNeeded = True
                        DisplayStatusString("Query Version: " + gProberController.ErrorMessage(siError))
                    End If

                    sFirmwareVersionList = sFirmwareVersions.Split(cSplit, StringSplitOptions.RemoveEmptyEntries)

                    GetFirmwareFileVersions(sFileVersions)
                    DisplayStatusString("Checking File versions")
                    ' Tokens beyond the file array are skipped by the bound test below rather than
                    ' flagged.
                    For siCount = 0 To sFirmwareVersionList.Length - 1
                        If siCount < sFileVersions.Length Then
                            If sFirmwareVersionList(siCount) <> sFileVersions(siCount) Then
                                bUpdateNeeded = True
                                Select Case siCount
                                    Case 0
                                        DisplayResultsString("Controller Firmware Version " + sFirmwareVersionList(siCount) + " does not match file version " + sFileVersions(siCount) + "!")
                                    Case 1
                                        DisplayResultsString("Controller Boot Firmware Version " + sFirmwareVersionList(siCount) + " does not match file version " + sFileVersions(siCount) + "!")
                                    Case Else
                                        ' Token index minus one gives the motor number, so token 2
                                        ' is Motor 1 and token 9 is Motor 8.
                                        DisplayResultsString("Motor " + (siCount - 1).ToString() + " Firmware Version " + sFirmwareVersionList(siCount) + "does not match file version " + sFileVersions(siCount) + "!")
                                End Select
                            Else
                                Select Case siCount
                                    Case 0
                                        DisplayResultsString("Controller Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                    Case 1
                                        DisplayResultsString("Controller Boot Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                    Case Else
                                        DisplayResultsString("Motor " + (siCount - 1).ToString() + " Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                End Select
                            End If
                        End If
                    Next siCount
                    DisplayStatusString("")
                Case TaltaRio.Prober.ProberType.NMC_DTX, TaltaRio.Prober.ProberType.NMCDL
                    sFirmwareVersions = ""
                    bUpdateNeeded = False

                    ' These types always pass True as the third argument.
                    siError = gProberController.QueryVersion(sFirmwareVersions, True, True)
                    If siError <> clsProberController.ErrorCode.NoError Then
                        DisplayStatusString("Query Version: " + gProberController.ErrorMessage(siError))
                    End If

                    sFirmwareVersionList = sFirmwareVersions.Split(cSplit, StringSplitOptions.RemoveEmptyEntries)

                    GetFirmwareFileVersions(sFileVersions)
                    DisplayStatusString("Checking File versions")
                    For siCount = 0 To sFirmwareVersionList.Length - 1
                        If siCount < sFileVersions.Length Then
                            If sFirmwareVersionList(siCount) <> sFileVersions(siCount) Then
                                bUpdateNeeded = True
                                Select Case siCount
                                    Case 0
                                        DisplayResultsString("Controller Firmware Version " + sFirmwareVersionList(siCount) + " does not match file version " + sFileVersions(siCount) + "!")
                                    Case 1
                                        DisplayResultsString("Controller Boot Firmware Version " + sFirmwareVersionList(siCount) + " does not match file version " + sFileVersions(siCount) + "!")
                                    Case Else
                                        DisplayResultsString("Motor " + (siCount - 1).ToString() + " Firmware Version " + sFirmwareVersionList(siCount) + "does not match file version " + sFileVersions(siCount) + "!")
                                End Select
                            Else
                                Select Case siCount
                                    Case 0
                                        DisplayResultsString("Controller Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                    Case 1
                                        DisplayResultsString("Controller Boot Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                    Case Else
                                        DisplayResultsString("Motor " + (siCount - 1).ToString() + " Firmware Version " + sFirmwareVersionList(siCount) + " is up to date")
                                End Select
                            End If
                        End If
                    Next
                    ' Ten tokens means controller, boot and eight motors. Any other count,
                    ' including an empty reply, marks an update as needed even when every compared
                    ' token matched.
                    If sFirmwareVersionList.Length <> 10 Then
                        bUpdateNeeded = True
                        DisplayResultsString("Incorrect number of versions. Verify all board have been programmed!")
                    End If
                    DisplayStatusString("")
            End Select

            If bUpdateNeeded Then Return False
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends to the info box and the log. DoEvents lets the form repaint during long blocking
    ''' operations, which also lets other queued clicks run before the current routine finishes.
    ''' </summary>
    Private Sub DisplayProberStatusString(ByVal sResults As String)
        Try
            txtInfoNMC.AppendText(sResults + vbNewLine)
            LogAdd(sResults)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as DisplayProberStatusString, but for the results box, which holds the
    ''' step-by-step progress of each routine.
    ''' </summary>
    Private Sub DisplayResultsString(ByVal sResults As String)
        Try
            txtResultsNMC.AppendText(sResults + vbNewLine)
            LogAdd(sResults)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces rather than appends, so the status box holds only the latest message. Update forces
    ''' an immediate repaint. Passing an empty string clears the box and still passes the empty
    ''' string to LogAdd.
    ''' </summary>
    Private Sub DisplayStatusString(ByVal sStatus As String)
        Try
            txtStatusNMC.Text = sStatus
            txtStatusNMC.Update()
            LogAdd(sStatus)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches a file from the prober's SD storage into a local file. The prober-side name is first
    ''' forced to exactly 12 characters.
    ''' </summary>
    Private Function ReadProberFile(ByVal sFilename As String, ByVal sFirmwareFilename As String) As Boolean
        Dim siError As clsProberController.ErrorCode

        Try
            ' Longer names are cut to their first 12 characters and shorter ones padded with
            ' trailing spaces, both lowercased. A name of exactly 12 characters passes through
            ' unchanged, case included. Example: control.bin (11 characters) gains one trailing
            ' space.
            If sFirmwareFilename.Length > 12 Then
                sFirmwareFilename = sFirmwareFilename.Substring(0, 12).ToLower
            End If
            If sFirmwareFilename.Length < 12 Then
                sFirmwareFilename = sFirmwareFilename.PadRight(12).ToLower
            End If
            DisplayResultsString("Reading " + sFirmwareFilename + " from Prober")
            siError = gProberController.SDReadFile(sFilename, sFirmwareFilename)
            If siError <> clsProberController.ErrorCode.NoError Then
                DisplayStatusString("Read File: " + gProberController.ErrorMessage(siError))
                Return False
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads a local file to the prober's SD storage under a name normalized to 12 characters, as
    ''' in ReadProberFile. A missing local file is reported on the status line, but the function
    ''' still returns True. Only a controller error or an exception returns False.
    ''' </summary>
    Private Function WriteProberFile(ByVal sFilename As String, ByVal sFirmwareFilename As String) As Boolean
        Dim siError As clsProberController.ErrorCode

        Try
            If System.IO.File.Exists(sFilename) Then
                If sFirmwareFilename.Length > 12 Then
                    sFirmwareFilename = sFirmwareFilename.Substring(0, 12).ToLower
                End If
                ' Example: boot.bin is 8 characters and is sent as boot.bin followed by four
                ' spaces.
                If sFirmwareFilename.Length < 12 Then
                    sFirmwareFilename = sFirmwareFilename.PadRight(12).ToLower
                End If
                DisplayResultsString("Writing " + sFilename + " to Prober")
                siError = gProberController.SDWriteFile(sFilename, sFirmwareFilename)
                If siError <> clsProberController.ErrorCode.NoError Then
                    DisplayStatusString("Write File: " + gProberController.ErrorMessage(siError))
                    Return False
                End If
            Else
                DisplayStatusString("Write File: File Not Found")
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the controller, then closes and reopens the connection after a fixed 15 second wait,
    ''' logging each step. The reset error code and a failed reopen are only displayed. The function
    ''' returns True unless an exception is raised.
    ''' </summary>
    Private Function ProberReset(ByVal sReason As String) As Boolean
        Dim bReset As Boolean
        Dim siError As clsProberController.ErrorCode

        Try
            bReset = False
            DisplayResultsString("Reset Prober (" + sReason + ")")
            siError = gProberController.Reset(0)
            DisplayResultsString("Close Prober Connection")
            ProberDisconnect()
            DisplayResultsString("Wait 15 Seconds")
            ' Sleeps on the UI thread, so the form does not repaint or respond for these 15
            ' seconds.
            System.Threading.Thread.Sleep(15000)
            DisplayResultsString("Open Prober Connection")
            If Not ProberConnect() Then
                DisplayStatusString("Controller Open Failure")
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces any existing controller with a new connection, counts the motor controllers and
    ''' enables the maintenance buttons. An open error is tolerated when Open reports boot loader
    ''' mode. In that case the motor query is skipped and the buttons are still enabled.
    ''' </summary>
    Private Sub btnConnectNMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectNMC.Click
        Dim bReset As Boolean
        Dim siError As clsProberController.ErrorCode
        Dim bMC1 As Boolean
        Dim bMC2 As Boolean

        Try
            Select Case gptProber
                Case TaltaRio.Prober.ProberType.NMC, TaltaRio.Prober.ProberType.NMC_HPx, TaltaRio.Prober.ProberType.NMC_DTX, TaltaRio.Prober.ProberType.NMC_M1000, TaltaRio.Prober.ProberType.NMCDL
                    ' The previous connection is closed first, so only one controller object is
                    ' held at a time.
                    If Not gProberController Is Nothing Then
                        gProberController.Close()
                        gProberController = Nothing
                    End If
                    gProberController = New clsProberController
                    siError = gProberController.Open(0, bReset)
                    ' And evaluates both sides. The handler aborts only when there is an error and
                    ' boot loader mode was not reported.
                    If siError <> clsProberController.ErrorCode.NoError And Not bReset Then
                        DisplayStatusString("Controller Open: " + gProberController.ErrorMessage(siError))
                        Exit Sub
                    End If
                    If Not bReset Then
                        siError = gProberController.QueryMotorControllers(bMC1, bMC2)
                        If siError <> clsProberController.ErrorCode.NoError Then
                            DisplayStatusString("Query Motor Controllers: " + gProberController.ErrorMessage(siError))
                            Exit Sub
                        End If
                        ' Example: bMC1 False and bMC2 True gives 1, the same count as bMC1 alone.
                        If bMC1 Then
                            If bMC2 Then
                                giMotorcontrollers = 2
                            Else
                                giMotorcontrollers = 1
                            End If
                        ElseIf bMC2 Then
                            giMotorcontrollers = 1
                        Else
                            giMotorcontrollers = 0
                        End If
                    Else
                        DisplayResultsString("Boot Loader Mode")
                    End If

                    DisplayResultsString("Prober Connected")
                    ' Buttons are enabled only after a connection succeeds or boot loader mode is
                    ' reported. The early Exit Sub paths leave them as they were.
                    btnCheckComNMC.Enabled = True
                    btnCheckVerNMC.Enabled = True
                    btnUpdateAlignmentNMC.Enabled = True
                    btnFactoryNMC.Enabled = True
                    btnUpdateFWNMC.Enabled = True
                    btnRelayTest.Enabled = True
                    chkNMCUpdate.Enabled = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, , "Exception Error")
        End Try
    End Sub

#End Region

End Class
