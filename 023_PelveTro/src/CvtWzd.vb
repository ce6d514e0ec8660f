Imports HWDatabase
Imports ADODB
Imports System.IO

Module CvtWzd
    ''' <summary>
    ''' Win32 predefined registry root handles and status/type codes, declared as Integer, so a
    ''' high-bit root such as &amp;H80000000 is the negative 32-bit value -2147483648.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003
    Public Const ERROR_SUCCESS As Integer = 0
    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Const REG_SZ As Integer = 1
    Public Const REG_DWORD As Integer = 4

    Public ShortsArray(,) As Byte
    ''' <summary>
    ''' Lookup tables filled by SetStringConstants. Each is zero-based in the order written, so a
    ''' stored numeric code indexes its text directly, e.g. Prober(2) is "ProberIIc" and Slot(3) is
    ''' "Base". They stay Nothing until SetStringConstants runs, which Main does before any board
    ''' data is read.
    ''' </summary>
    Public Prober() As String
    Public Slot() As String
    Public ComparePriority() As String
    Public CompareResolution() As String
    Public AutoStoreLevel() As String
    Public Package() As String
    Public ConnectionType() As String
    Public OpenCheckType() As String
    Public ShortCheck() As String
    Public OpenRecheckDepth() As String
    Public Pulse() As String
    Public PulseType() As String
    Public channel() As String
    Public dutyCycle() As String
    Public pulseLevel() As String

    Private Const BIF_STATUSTEXT = &H4
    Private Const BIF_RETURNONLYFSDIRS = 1
    Private Const BIF_DONTGOBELOWDOMAIN = 2
    Private Const MAX_PATH = 260
    Private Const WM_USER = &H400
    Private Const BFFM_INITIALIZED = 1
    Private Const BFFM_SELCHANGED = 2
    Private Const BFFM_SETSTATUSTEXT = (WM_USER + 100)
    Private Const BFFM_SETSELECTION = (WM_USER + 102)

    Public gdZOffset As Double
    Public gdZNewOffset As Double
    ' Access or Lightening System
    Public gbAccess As Boolean

    ' Prober or Standalone System
    Public gbProber As Boolean
    Public gdZMax As Double
    Public ScanRecordArray() As ScanRecord = Nothing
    '/Globals
    Public xmlPath As String = ""
    Public dbpath As String = ""
    Public DbFileName As String = ""
    Public systemName As String = ""
    Public systemPath As String = ""
    Public boardName As String = ""
    ''' <summary>
    ''' Filled by GetBoards, which writes each board into the last slot and then grows the array by
    ''' one. After a load it therefore holds one empty trailing element beyond the real boards, and
    ''' ConvertBoards stops one short of the upper bound for that reason.
    ''' </summary>
    Public boardArray() As boardInfo = Nothing
    Public boardpath As String = ""
    Public boardID As String = ""
    Public boardRev As String = ""
    Public boardsPath As String = ""
    ''' <summary>
    ''' Grown the same way as boardArray: ConvertBoards writes a new entry into the last slot and
    ''' then adds one, so the final element is always an empty slot waiting for the next entry.
    ''' </summary>
    Public boardsSelected() As boardSelected = Nothing
    Public sequenceID As String = ""
    Public sequenceName As String = ""
    Public sectionID As String = ""
    Public sectionName As String = ""
    Public componentID As String = ""
    Public componentName As String = ""
    Public pinID As String = ""
    Public pinName As String = ""
    Public rangeID As String = ""
    Public fSigStruct As String = ""
    ' Box Sort Field
    Public SequenceOrderNumber As Integer
    Public ComponentOrderNumber As Integer
    Public PinOrderNumber As Integer
    Public ScanDateTime As DateTime
    Public dtScan As DateTime
    ''' <summary>
    ''' Environment handle returned by code4init and passed to every d4open and error query. Zero
    ''' means start-up failed and Main returns at once; code4initUndo releases it at the end.
    ''' </summary>
    Public cb As Integer ' Code Base START-UP and EXIT Flag
    Public rc As Integer ' Codebase error flag
    ''' <summary>
    ''' Handle of the currently open system DBF, -1 when none is open; LoadSystem and FindSystemPath
    ''' close any earlier handle before opening a new one.
    ''' </summary>
    Public db As Integer ' Databases
    Public configCode As Integer
    Public systemInstructions As String
    Public systemInstrLen As Integer
    ''' <summary>
    ''' Parallel to formBoard.lstSystem and lstPath. Entry n holds the INSTR memo text of the nth
    ''' system record in a 2048-character buffer, and saInstrLen holds the memo's real length.
    ''' </summary>
    Public saInstructions() As String
    Public saInstrLen() As Integer

    ' System database vars
    Public gotSystem As Boolean

    ' Database variables

    Public idx As Integer
    Public boardPK As Integer
    Public sequencePK As Integer
    Public componentPK As Integer
    Public blockNumber As Integer
    Public pinPK As Integer
    Public pinNumber As Integer
    Public rangePK As Integer
    Public scanPK As Integer
    Public scanID As Integer
    Public signaturePK As Integer
    Public hasSignature As Boolean
    Public numberOfMerges As Integer
    ''''''''''''''''' Fault Signature -- FC ''''''''''''''''''''''''''''
    Public fSig As Integer
    ''' <summary>
    ''' Set when a DBF cannot be opened. ShowProgress, the read loop in GetBoards and the end of
    ''' Main all check it, and Main then deletes the output MDB named by DbFileName.
    ''' </summary>
    Public DoAbort As Boolean
    ''' <summary>
    ''' True only for command-line runs outside bHBKMode. It turns DisplayMessage into log writes
    ''' and suppresses the interactive questions in LoadBoard, GetProberSettings and ConvertBoards.
    ''' </summary>
    Public bAutomated As Boolean
    ''' <summary>
    ''' Starts False in Main, which returns 1 only when this is True at the end; it is set during
    ''' the conversion itself.
    ''' </summary>
    Public bConvertSuccessful As Boolean
    ''' <summary>
    ''' True only while formDefaultName is shown because the user declined to overwrite an existing
    ''' board file.
    ''' </summary>
    Public checkFile As Boolean
    Public numberOfComponent As Integer
    Public progressBarFactor As Double
    ''' <summary>
    ''' Set from the board and revision arguments. It makes ValidFilename rewrite names instead of
    ''' rejecting them, skips LoadBoard's prober questions and the start message, and logs the MDB
    ''' path in place of system, board and revision.
    ''' </summary>
    Public bGoldDiskMode As Boolean
    Public bHBKMode As Boolean

    Public hwdMDB As HWDatabase.HWDatabase
    ''' <summary>
    ''' Single ADO connection for the whole run. LoadBoard points it at the new MDB and opens it,
    ''' and Main cancels and closes it after the status form returns.
    ''' </summary>
    Public cnnDatabase As ADODB.Connection

    Public formBoard As frmBoard
    Public formStatus As frmStatus
    Public formDefaultName As frmDefaultName
    ''' <summary>
    ''' Recreated and closed by each LogMessage call; WriteString writes only while it is set.
    ''' </summary>
    Private tsStream As System.IO.StreamWriter

    Private CurrentDirectory As String = ""

    ' Path Data
    Public fPath As String = ""
    Public foName As String = ""
    Public foDir As String = ""
    Public foFilter As String = ""

    'Command Line Parameters
    Public sPSystemFilePath As String = ""
    ''' <summary>
    ''' Filled by ParseParameters from the quoted command-line arguments in the order declared here,
    ''' starting with sPSystemFilePath; any argument not supplied stays "".
    ''' </summary>
    Public sPSystemName As String = ""
    Public sPBoardName As String = ""
    Public sPRevision As String = ""
    Public sPMDBFilePath As String = ""
    Public sPAccessYN As String = ""
    Public sPLogPath As String = ""

    ''' <summary>
    ''' Builds the lookup arrays by splitting fixed semicolon-separated lists. The order of items is
    ''' significant because code indexes these arrays by stored numeric codes. Errors are reported
    ''' through DisplayMessage rather than raised.
    ''' </summary>
    Private Sub SetStringConstants()

        Dim sMessage As String
        Try

            ' parse string constants
            Slot = "Top;Middle;Bottom;Base".Split(";")
            ' The index matches the prober type code read from the registry in GetProberSettings:
            ' 0 is None and 1 to 4 are the prober models.
            Prober = "None;ProberIc;ProberIIc;ProberIIIc;ProberAccess".Split(";")
            ComparePriority = "Same;All;Merge".Split(";")
            AutoStoreLevel = "Sequence;Component/Net;Pin;Range".Split(";")
            Package = "Both;DIP;Front;Multi;Probe;SIP;DIP 2X;SIP 2X".Split(";")
            ConnectionType = "Probes;Scanner;Prober".Split(";")
            ' "===Open Check Type
            OpenCheckType = "None;Check;Recheck".Split(";")
            ' === Shorts Channel
            ShortCheck = "None;Adjacent;All".Split(";")
            ' === Open Recheck Depth
            OpenRecheckDepth = "8;16;24;48".Split(";")
            ' === Pulses
            Pulse = "Off;DC;Pulse".Split(";")
            PulseType = "+;-;+-".Split(";")
            channel = "A;B".Split(";")
            ' dutyCycle has 25 entries in steps of 2, so index n gives 2*(n+1), e.g. index 4 is
            ' "10". pulseLevel has 101 entries from 0.0 to 10.0 in steps of 0.1, so index n gives
            ' n/10, e.g. index 25 is "2.5".
            dutyCycle = "2;4;6;8;10;12;14;16;18;20;22;24;26;28;30;32;34;36;38;40;42;44;46;48;50".Split(";")
            pulseLevel = "0.0;0.1;0.2;0.3;0.4;0.5;0.6;0.7;0.8;0.9;1.0;1.1;1.2;1.3;1.4;1.5;1.6;1.7;1.8;1.9;2.0;2.1;2.2;2.3;2.4;2.5;2.6;2.7;2.8;2.9;3.0;3.1;3.2;3.3;3.4;3.5;3.6;3.7;3.8;3.9;4.0;4.1;4.2;4.3;4.4;4.5;4.6;4.7;4.8;4.9;5.0;5.1;5.2;5.3;5.4;5.5;5.6;5.7;5.8;5.9;6.0;6.1;6.2;6.3;6.4;6.5;6.6;6.7;6.8;6.9;7.0;7.1;7.2;7.3;7.4;7.5;7.6;7.7;7.8;7.9;8.0;8.1;8.2;8.3;8.4;8.5;8.6;8.7;8.8;8.9;9.0;9.1;9.2;9.3;9.4;9.5;9.6;9.7;9.8;9.9;10.0".Split(";")

        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Set String Constants")
        End Try

    End Sub

    ''' <summary>
    ''' Entry point. It returns 1 only when bConvertSuccessful is True at the end, and 0 on every
    ''' early exit and on any exception.
    ''' </summary>
    <STAThread()> _
    Public Function Main() As Integer
        Dim bAbort As Boolean
        Dim sMessage As String
        Dim sParameters As String
        Dim uuid As Guid
        Try
            sParameters = ""
            bAbort = False
            DoAbort = False
            bConvertSuccessful = False

            ' Command() returns the raw argument string without the program name, and
            ' ParseParameters splits it on double quotes into the sP fields.
            sParameters = Interaction.Command()
            ParseParameters(sParameters)
            ' bHBKMode needs the system, board and revision arguments all to equal the same
            ' marker. bGoldDiskMode needs a fixed board name with revision "Any", and in that mode
            ' only the system name decides bHBKMode.
            bHBKMode = ((sPSystemName = "HBK") And (sPBoardName = "HBK") And (sPRevision = "HBK"))
            bGoldDiskMode = ((sPBoardName = "Gold Disk") And (sPRevision = "Any"))
            If bGoldDiskMode Then bHBKMode = (sPSystemName = "HBK")
            ' Automation needs a system file path argument, and bHBKMode runs stay interactive
            ' even when one is given. Because bAutomated is already True, the start message goes
            ' to the log rather than to a message box.
            If sPSystemFilePath <> "" Then
                If Not bHBKMode Then
                    bAutomated = True
                    If Not bGoldDiskMode Then DisplayMessage("Start of Convert", MsgBoxStyle.OkOnly, "Dorrovel Workstation Convert")
                Else
                    bAutomated = False
                End If
            Else
                bAutomated = False
            End If

            ' The lookup arrays must exist before any board is read.
            SetStringConstants()

            ' code4logOpenOff is applied to the handle before the zero check. A zero handle makes
            ' Main return 0 before any form or connection exists.
            cb = CodeBase.code4init()
            CodeBase.code4logOpenOff((cb))
            If cb = 0 Then
                DisplayMessage("code4init() failed", MsgBoxStyle.OkOnly, "Dorrovel Workstation Convert")
                Return 0
            End If

            ' Creates the COM object for this class id at run time and keeps it as the module's
            ' ADODB.Connection. It stays closed until LoadBoard sets its connection string and
            ' opens it.
            uuid = New Guid("00000514-0000-0010-8000-00AA006D2EA4")
            cnnDatabase = New ADODB.Connection

            ' load forms
            formBoard = New frmBoard
            formStatus = New frmStatus
            formDefaultName = New frmDefaultName

            configCode = CodeBase.u4switch()
            ' Databases
            db = -1

            ' Prober Information
            If bAutomated Then
                ' Only "y" or "Y" selects Access; any other value, including a missing argument,
                ' leaves gbAccess False.
                gbAccess = ((sPAccessYN = "y") Or (sPAccessYN = "Y"))
                ' For the rest of the run, DbFileName is the output MDB path and fPath is the
                ' system DBF path.
                DbFileName = sPMDBFilePath
                fPath = sPSystemFilePath

                ' In bHBKMode, GetSystemtoLoad goes straight to GetBoards on the argument path and
                ' returns the board count. With no boards the status form runs the conversion
                ' directly; otherwise the board form lets the user choose.
                If bHBKMode Then
                    If GetSystemtoLoad() < 1 Then
                        ' Board name and revision are padded with spaces to exactly 30 characters,
                        ' e.g. "PSU" plus 27 spaces. An argument longer than 30 gives a negative
                        ' count, the String constructor throws, and Main returns 0 from its Catch.
                        boardName = sPBoardName & New String(" "c, 30 - sPBoardName.Length)
                        boardRev = sPRevision & New String(" "c, 30 - sPRevision.Length)
                        ' ShowDialog blocks until the status form closes. The connection is then
                        ' cancelled and closed, and DoEvents lets pending messages drain before
                        ' the forms are disposed.
                        formStatus.BringToFront()
                        formStatus.ShowDialog()
                        cnnDatabase.Cancel()
                        cnnDatabase.Close()
                        System.Windows.Forms.Application.DoEvents()
                    Else
                        formBoard.ShowDialog()
                        ' A Tag of "CANCEL" marks a user cancel. bAbort then makes the cleanup
                        ' below close the connection instead of calling code4initUndo.
                        If formBoard.Tag = "CANCEL" Then
                            bAbort = True
                        Else
                            cnnDatabase.Cancel()
                            cnnDatabase.Close()
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                Else
                    ' FindSystemPath looks up sPSystemName in the system DBF named by fPath and
                    ' returns that record's PATH, or "" when no record matches.
                    systemPath = FindSystemPath()
                    If Not bGoldDiskMode Then
                        LogMessage("System File Path: " & systemPath)
                    End If

                    If systemPath <> "" Then
                        boardName = sPBoardName & New String(" "c, 30 - sPBoardName.Length)
                        boardRev = sPRevision & New String(" "c, 30 - sPRevision.Length)
                        formStatus.BringToFront()
                        formStatus.ShowDialog()
                        If Not (cnnDatabase Is Nothing) AndAlso cnnDatabase.State = ADODB.ObjectStateEnum.adStateOpen Then
                            cnnDatabase.Cancel()
                            cnnDatabase.Close()
                        Else
                            DoAbort = True
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    Else
                        DisplayMessage("System: " & sPSystemName & " not Found", MsgBoxStyle.Critical, "Dorrovel Workstation Convert")
                    End If
                End If
            Else
                ' The board count from GetSystemtoLoad converts to Boolean. Any nonzero count
                ' shows the board form; zero (dialog cancelled or no records) goes straight to
                ' cleanup.
                If GetSystemtoLoad() Then
                    formBoard.BringToFront()
                    formBoard.ShowDialog()
                    If formBoard.Tag = "CANCEL" Then
                        bAbort = True
                    Else
                        If Not (cnnDatabase Is Nothing) AndAlso cnnDatabase.State = ADODB.ObjectStateEnum.adStateOpen Then
                            cnnDatabase.Cancel()
                            cnnDatabase.Close()
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If

            End If

            ' All three forms are disposed on every normal exit, whichever branch ran.
            formBoard.Dispose()
            formStatus.Dispose()
            formDefaultName.Dispose()
            ' CodeBase is released only when the run was not aborted; on abort the connection is
            ' cancelled and closed again instead.
            If Not bAbort Then
                CodeBase.code4initUndo((cb))
            Else
                If Not (cnnDatabase Is Nothing) Then
                    cnnDatabase.Cancel()
                    cnnDatabase.Close()
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
            ' A partly written MDB from an aborted conversion is deleted so no incomplete board
            ' file is left at DbFileName.
            If DoAbort = True Then
                If File.Exists(DbFileName) Then File.Delete(DbFileName)
            End If

            cnnDatabase = Nothing
            If bConvertSuccessful = True Then
                Return 1
            Else
                Return 0
            End If

        Catch ex As Exception
            ' Any unexpected exception shows its message and stack trace, releases CodeBase,
            ' disposes whichever forms exist and closes an open connection before returning 0.
            sMessage = ex.Message & vbCrLf & ex.StackTrace
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Main Function")
            CodeBase.code4initUndo((cb))
            If Not (formBoard Is Nothing) Then formBoard.Dispose()
            If Not (formStatus Is Nothing) Then formStatus.Dispose()
            If Not (formDefaultName Is Nothing) Then formDefaultName.Dispose()
            If Not (cnnDatabase Is Nothing) Then
                If (cnnDatabase.State = ADODB.ObjectStateEnum.adStateOpen) Then
                    cnnDatabase.Close()
                End If
                cnnDatabase = Nothing
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Opens a system DBF through OpenCodebase. A nonzero handle with a negative CodeBase error
    ''' code returns -1, a zero handle sets DoAbort and returns 0, and otherwise the handle is
    ''' returned. The Integer result is tested as a Boolean, so any nonzero handle counts as opened.
    ''' </summary>
    Public Function CBOpenSystem(ByRef filePath As String) As Integer
        Dim result As Integer = -1
        Dim sMessage As String
        Try
            result = OpenCodebase(filePath)
            If result Then
                If (CodeBase.code4errorCode(cb, False) < 0) Then
                    DisplayMessage("Failed to open codebase file.", MsgBoxStyle.Critical, "Dorrovel Workstation Convert")
                    Return -1
                End If
            Else
                DoAbort = True
            End If
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Open System")
        End Try
        Return result

    End Function
    ''' <summary>
    ''' Opens a DBF only if both it and its index file exist. The index name replaces the path's
    ''' last three characters with "CDX", so "C:\Sys\HBOARD.DBF" needs "C:\Sys\HBOARD.CDX". Returns
    ''' the d4open handle, or 0 when a file is missing or CodeBase reports an error. It returns -1
    ''' only when an exception is caught, e.g. a path shorter than three characters makes Substring
    ''' throw. The ByRef parameter hides the module's fPath.
    ''' </summary>
    Public Function OpenCodebase(ByRef fPath As String) As Integer
        Dim result As Integer = -1
        Dim sMessage As String

        Try
            If System.IO.File.Exists(fPath) Then
                If System.IO.File.Exists(fPath.Substring(0, fPath.Length - 3) & "CDX") Then
                    result = CodeBase.d4open(cb, fPath)
                    If CodeBase.code4errorCode(cb, False) < 0 Then
                        result = 0
                    End If
                Else
                    DisplayMessage(fPath.Substring(0, fPath.Length - 3) & "CDX " & "File missing!", MsgBoxStyle.Information, "Open Codebase")
                    result = 0
                End If
            Else
                DisplayMessage(fPath & " File missing!", MsgBoxStyle.Information, "Open Codebase")
                result = 0
            End If
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Open Codebase")
        End Try
        Return result

    End Function
    ''' <summary>
    ''' Closes a data handle and reports errors instead of raising them, so calls from Catch blocks
    ''' cannot throw again.
    ''' </summary>
    Public Sub CloseCodebase(ByVal nCodebase As Integer)
        Dim sMessage As String
        Try
            CodeBase.d4close(nCodebase)
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Close Codebase")
        End Try
    End Sub

    ''' <summary>
    ''' Converts one board interactively. It creates an empty MDB at DbFileName, opens cnnDatabase
    ''' on it, asks the prober questions, then copies board details, buttons and sequences in that
    ''' order. The buttons and sequences both need the definition string returned by
    ''' LoadBoardDetails. On error the connection is closed and set to Nothing.
    ''' </summary>
    Public Sub LoadBoard(ByRef filePath As String)
        Dim boardDef As String
        Dim sMessage As String
        Try
            '===Load the board definition
            boardDef = ""

            ' create the MDB database
            hwdMDB = New HWDatabase.HWDatabase
            hwdMDB.CreateDatabase(DbFileName)
            hwdMDB = Nothing

            ' Uses the Jet 4.0 OLE DB provider, where Engine Type 5 is the Jet 4.x file format.
            ' The file must already exist from CreateDatabase before Open.
            cnnDatabase.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DbFileName + ";Jet OLEDB:Engine Type=5;"
            cnnDatabase.Open()

            ' The questions are skipped in automated and gold disk runs, where gbProber and
            ' gbAccess keep their earlier values. The Access question comes only after a Yes to
            ' the first; a No clears gbProber but leaves gbAccess unchanged.
            If ((Not bAutomated) And (Not bGoldDiskMode)) Then

                If MessageBox.Show("Was the test created with a Dorrovel Prober?", "Dorrovel Workstation Convert", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    gbProber = True
                    gbAccess = (MessageBox.Show("Was the test created with a Dorrovel Access Prober?", "Dorrovel Workstation Convert", MessageBoxButtons.YesNo) = DialogResult.Yes)
                Else
                    gbProber = False
                End If
            End If

            ' copy the board table to the database board table
            boardDef = Board.LoadBoardDetails()
            ' copy the Buttons table to the database Buttons table
            Button.LoadButtons("ROOT", boardDef)
            ' create sequence records
            Sequence.LoadSequences(boardDef)

        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Board")
            DoAbort = True
            If Not (cnnDatabase Is Nothing) Then
                cnnDatabase.Close()
                cnnDatabase = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Same steps as LoadBoard without the questions. gbProber and gbAccess keep whatever values
    ''' they already had, e.g. gbAccess from the command line.
    ''' </summary>
    Public Sub LoadBoardAuto()
        Dim boardDef As String
        Dim sMessage As String
        Try
            '===Load the board definition
            boardDef = ""

            ' create the MDB database
            hwdMDB = New HWDatabase.HWDatabase
            hwdMDB.CreateDatabase(DbFileName)
            hwdMDB = Nothing

            cnnDatabase.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DbFileName + ";Jet OLEDB:Engine Type=5;"
            cnnDatabase.Open()

            ' copy the board table to the database board table
            boardDef = Board.LoadBoardDetails()
            ' copy the Buttons table to the database Buttons table
            Button.LoadButtons("ROOT", boardDef)
            ' create sequence records
            Sequence.LoadSequences(boardDef)

        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Board")
            DoAbort = True
            If Not (cnnDatabase Is Nothing) Then
                cnnDatabase.Close()
                cnnDatabase = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Maps CodeBase seek return codes to names for messages: 0 is success, 2 is after and 3 is end
    ''' of file; any other code gives "other".
    ''' </summary>
    Public Function GetSeekStatus(ByRef i As Integer) As String

        Select Case i
            Case 0
                GetSeekStatus = "r4success"
            Case 3
                GetSeekStatus = "r4eof"
            Case 2
                GetSeekStatus = "r4after"
            Case Else
                GetSeekStatus = "other"
        End Select

    End Function

    ''' <summary>
    ''' Combines a low byte and a high byte into a signed 16-bit value as text. A high byte of 128
    ''' or more is negative in two's complement: b1 = 52, b2 = 255 gives 255*256 + 52 - 65536 =
    ''' -204, while b1 = 52, b2 = 1 gives "308".
    ''' </summary>
    Public Function ToShort(ByRef b1 As Byte, ByRef b2 As Byte) As String
        Dim b(2) As Byte

        b(0) = b1
        b(1) = b2

        If b2 >= 128 Then
            ToShort = CStr(CInt(b2 * 256 + b1 - 65536))
        Else
            ToShort = CStr(CInt(b2 * 256 + b1))
        End If

    End Function
    ''' <summary>
    ''' Puts the four bytes in argument order and reinterprets them with BitConverter, which follows
    ''' the machine's byte order, so on little-endian Windows b1 is the least significant byte.
    ''' Errors are reported and return 0.
    ''' </summary>
    Public Function BytesToSingle(ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte, ByVal b4 As Byte) As Single
        Dim bytesArray(3) As Byte
        Dim sMessage As String
        Dim v As Single
        Try
            bytesArray(0) = b1
            bytesArray(1) = b2
            bytesArray(2) = b3
            bytesArray(3) = b4
            v = BitConverter.ToSingle(bytesArray, 0)
            Return v
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "BytesToSingle")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Same approach as BytesToSingle for eight bytes read as a Double, with b1 least significant
    ''' on little-endian machines; errors return 0.
    ''' </summary>
    Public Function BytesToDouble(ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte, ByVal b4 As Byte, _
                                    ByVal b5 As Byte, ByVal b6 As Byte, ByVal b7 As Byte, ByVal b8 As Byte) As Double
        Dim bytesArray(7) As Byte
        Dim sMessage As String
        Dim v As Double
        Try
            bytesArray(0) = b1
            bytesArray(1) = b2
            bytesArray(2) = b3
            bytesArray(3) = b4
            bytesArray(4) = b5
            bytesArray(5) = b6
            bytesArray(6) = b7
            bytesArray(7) = b8
            v = BitConverter.ToDouble(bytesArray, 0)
            Return v
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "BytesToDouble")
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' BitConverter.ToInt16 gives a signed value widened to Integer: b1 = 255, b2 = 255 gives -1,
    ''' and b1 = 1, b2 = 1 gives 257.
    ''' </summary>
    Public Function BytesToShort(ByVal b1 As Byte, ByVal b2 As Byte) As Integer
        Dim bytesArray(1) As Byte
        Dim sMessage As String
        Dim v As Integer
        Try
            bytesArray(0) = b1
            bytesArray(1) = b2
            v = BitConverter.ToInt16(bytesArray, 0)
            Return v
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "BytesToShort")
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Reads four bytes as a signed 32-bit Integer, low byte first on little-endian machines: 0, 1,
    ''' 0, 0 gives 256.
    ''' </summary>
    Public Function BytesToLong(ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte, ByVal b4 As Byte) As Integer
        Dim bytesArray(3) As Byte
        Dim sMessage As String
        Dim v As Integer
        Try
            bytesArray(0) = b1
            bytesArray(1) = b2
            bytesArray(2) = b3
            bytesArray(3) = b4
            v = BitConverter.ToInt32(bytesArray, 0)
            Return v
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "BytesToLong")
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Shows text in one status box chosen by level: 1 board, 2 sequence, 3 component, 4 pin. Any
    ''' other level only processes pending messages.
    ''' </summary>
    Public Sub ShowProgress(ByRef txt As String, ByRef level As Integer)

        ' DoEvents lets the status form handle clicks between updates, so a cancel that has set
        ' DoAbort is seen here. The text is then left unchanged and only the cursor is reset.
        System.Windows.Forms.Application.DoEvents()
        If DoAbort = True Then
            AbortConversion()
            Exit Sub
        End If
        Select Case level
            Case 1
                formStatus.txtBoard.Text = txt
                formStatus.txtBoard.Refresh()
            Case 2
                formStatus.txtSequence.Text = txt
                formStatus.txtSequence.Refresh()
            Case 3
                formStatus.txtComponent.Text = txt
                formStatus.txtComponent.Refresh()
            Case 4
                formStatus.txtPin.Text = txt
                formStatus.txtPin.Refresh()
        End Select

    End Sub
    ''' <summary>
    ''' Behaves differently by mode. In gold disk mode it rewrites the ByRef name in place with
    ''' substitute characters, e.g. "A/B:C?.MDB" becomes "A-B-C-.MDB", and always returns True.
    ''' Otherwise the name is unchanged and False is returned at the first backslash, slash, colon,
    ''' asterisk, question mark, double quote, less-than, greater-than or bar; semicolons are
    ''' accepted.
    ''' </summary>
    Public Function ValidFilename(ByRef sFilename As String) As Boolean
        ' Dorrovel is much more relaxed about file naming conventions (quotes are allowed,
        ' for example) so take a finer sieve.
        If bGoldDiskMode Then
            sFilename = sFilename.Replace("\", "-")
            sFilename = sFilename.Replace("/", "-")
            sFilename = sFilename.Replace(":", "-")
            sFilename = sFilename.Replace("*", "#")
            sFilename = sFilename.Replace("?", "-")
            sFilename = sFilename.Replace("<", "[")
            sFilename = sFilename.Replace(">", "]")
            sFilename = sFilename.Replace("|", "!")
            sFilename = sFilename.Replace(";", ",")
            sFilename = sFilename.Replace(Chr(34).ToString(), "'")

        Else
            Dim i As Integer
            Dim c As Integer

            ' Reads one character per step; inside this loop the Min always yields a length of 1.
            For i = 1 To sFilename.Length
                c = Asc(sFilename.Substring(i - 1, System.Math.Min(1, sFilename.Length - (i - 1)))(0))
                Select Case c
                    Case 92, 47, 58, 42, 63, 34, 60, 62, 124
                        Return False
                End Select
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only restores the default cursor; stopping the work is left to the code that checks DoAbort.
    ''' </summary>
    Public Sub AbortConversion()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Returns SelectedPath when the dialog is closed with OK; a cancel or a caught exception
    ''' returns "".
    ''' </summary>
    Public Function BrowseForFolder(ByRef owner As frmBoard, ByRef Title As String, ByRef StartDir As String) As String
        Dim result As String = ""
        Dim sMessage As String

        Try
            Dim board_dialog As New FolderBrowserDialog
            board_dialog.SelectedPath = StartDir
            board_dialog.ShowNewFolderButton = True
            board_dialog.Description = Title
            If board_dialog.ShowDialog(owner) = DialogResult.OK Then
                result = board_dialog.SelectedPath
            End If
            board_dialog.Dispose()

        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Browse For Folder")
        End Try
        Return (result)

    End Function
    ''' <summary>
    ''' Dir returns the matching file name, or "" when nothing with normal attributes matches, so a
    ''' folder path gives False.
    ''' </summary>
    Public Function FileExists(ByRef fn As String) As Boolean
        Dim result As String

        result = Dir(fn, FileAttribute.Normal)

        If result = "" Then
            FileExists = False
        Else
            FileExists = True
        End If
    End Function

    ''' <summary>
    ''' Values up to 60 come back as written, e.g. 12 gives "12". Above 60 only 200, 400, 600 and
    ''' 800 are recognised, e.g. 400 gives "0.4"; any other value above 60, e.g. 100, gives "0".
    ''' </summary>
    Public Function GetVoltage(ByRef v As Integer) As String
        Dim result As String = String.Empty

        If v > 60 Then
            Select Case v
                Case 200
                    result = "0.2"
                Case 400
                    result = "0.4"
                Case 600
                    result = "0.6"
                Case 800
                    result = "0.8"
                Case Else
                    result = "0"
            End Select
        Else
            result = CStr(v)
        End If
        Return result

    End Function

    ''' <summary>
    ''' Values under 1000 other than 54 come back as plain numbers, e.g. 470 gives "470". 54 and the
    ''' listed values from 1000 up map to labels, e.g. 2000 gives "2K" and 27000 gives "Med2". An
    ''' unlisted value of 1000 or more, e.g. 3000, matches no Case and returns the empty string.
    ''' </summary>
    Public Function GetResistance(ByRef r As Integer) As String
        Dim result As String = String.Empty

        If (r >= 1000) Or (r = 54) Then
            Select Case r
                Case 1000
                    result = "1K"
                Case 2000
                    result = "2K"
                Case 5000
                    result = "5K"
                Case 10000
                    result = "10K"
                Case 20000
                    result = "20K"
                Case 50000
                    result = "50K"
                Case 100000
                    result = "100K"
                Case 54
                    result = "Low"
                Case 1200
                    result = "Med1"
                Case 27000
                    result = "Med2"
                Case 74000
                    result = "High"
            End Select
        Else
            result = CStr(r)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Values under 1000 come back as plain numbers, e.g. 999 gives "999". Listed values map to
    ''' kilohertz labels, e.g. 1500 gives "1.5K". Unlisted values of 1000 or more, e.g. 2500, return
    ''' the empty string.
    ''' </summary>
    Public Function GetFrequency(ByRef f As Integer) As String
        Dim result As String = String.Empty

        If f >= 1000 Then
            Select Case f
                Case 1000
                    result = "1K"
                Case 1100
                    result = "1.1K"
                Case 1200
                    result = "1.2K"
                Case 1300
                    result = "1.3K"
                Case 1400
                    result = "1.4K"
                Case 1500
                    result = "1.5K"
                Case 1600
                    result = "1.6K"
                Case 1700
                    result = "1.7K"
                Case 1800
                    result = "1.8K"
                Case 1900
                    result = "1.9K"
                Case 2000
                    result = "2K"
                Case 3000
                    result = "3K"
                Case 4000
                    result = "4K"
                Case 5000
                    result = "5K"

            End Select
        Else
            result = CStr(f)
        End If
        Return result

    End Function

    ''' <summary>
    ''' Reads Z conversion values for one slot from the registry in four stages and returns False at
    ''' the first that fails. The stages are the 3.x Z offset into dZOffset, the prober type code,
    ''' the new offset for that type and slot into dZNewOffset, and the unit options. Only when all
    ''' succeed is dZMax set from a per-model, per-slot table. Messages mostly appear only when not
    ''' automated and gbProber is True.
    ''' </summary>
    Public Function GetProberSettings(ByVal sSlot As String, ByRef dZOffset As Double, ByRef dZNewOffset As Double, ByRef dZMax As Double) As Boolean
        Dim zOffset As Integer
        Dim bRC As Boolean = False
        Dim regReturnArray() As String
        Dim uom As String = ""
        Dim zOffsetString As String = ""
        Dim zOffsetRegName As String = ""
        Dim keyName As String
        Dim valueName As String
        Dim sMessage As String
        Dim topMax As Double
        Dim middleMax As Double
        Dim bottomMax As Double
        Dim baseMax As Double

        Try
            bRC = True
            keyName = "Hardware Settings"
            valueName = "Z Offset"
            '===READ IN the 3.X Registry information
            If ModRegistry.Read3xRegistryKey(keyName, valueName, zOffset) <> 0 Then
                If ((Not bAutomated) And gbProber) Then
                    DisplayMessage("Unable to read Prober Offset information from the registry for Version 3.X." & vbCrLf & _
                                   "All Z settings will be set to zero." & vbCrLf & _
                                   "To Correct, perform a camera offset in 3.X for each slot of the Prober before converting.", _
                                    MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                End If
                bRC = False
                dZOffset = 0.0
            Else
                ' A stored offset of zero or less, or exactly 1000, is treated as never set:
                ' dZOffset becomes 0 and the function returns False. Any other value, e.g. 250, is
                ' copied into dZOffset. The zero-or-less message is the only one not gated on
                ' gbProber.
                If zOffset <= 0 Then
                    If Not bAutomated Then
                        DisplayMessage("Unable to read Prober Offset information from the registry for Version 3.X." & vbCrLf & _
                           "All Z settings will be set to zero." & vbCrLf & _
                           "To Correct, perform a camera offset in 3.X for each slot of the Prober before converting.", _
                            MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                    End If
                    dZOffset = 0
                    bRC = False
                ElseIf zOffset = 1000 Then
                    If ((Not bAutomated) And gbProber) Then
                        DisplayMessage("Unable to read Prober Offset information from the registry for Version 3.X." & vbCrLf & _
                             "All Z settings will be set to zero." & vbCrLf & _
                             "To Correct, perform a camera offset in 3.X for each slot of the Prober before converting.", _
                              MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                    End If
                    dZOffset = 0.0
                    bRC = False
                Else
                    dZOffset = zOffset
                End If
            End If

            If bRC = False Then Return False

            ' Get the Offset file
            keyName = "Options\Hardware"
            valueName = "Options"
            ' valueName carries the value name in and is read afterwards as the returned data.
            ' That data is tab-separated, and its third field (index 2) is the prober type code;
            ' fewer than three fields counts as failure.
            If ModRegistry.ReadRegistryKey(keyName, "", valueName, Nothing) <> 0 Then
                bRC = False
            ElseIf valueName <> "" Then
                regReturnArray = valueName.Split(Chr(9))
                If regReturnArray.GetUpperBound(0) > 1 Then
                    zOffsetString = regReturnArray(2)
                Else
                    bRC = False
                End If
            Else
                bRC = False
            End If

            If bRC = False Then
                If ((Not bAutomated) And gbProber) Then
                    DisplayMessage("Unable to read Prober Offset information from the registry. " & _
                                   "All Z positions will be set to Zero. " & _
                                   "To Convert Z positions perform an Offset for each slot of the " & _
                                   "Prober before converting", MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                End If
                Return bRC
            End If

            ' Determine which prober values minimum Z to use
            Select Case Val(zOffsetString)
                ' Type codes 1 to 4 pick the registry key for that prober model, in the same order
                ' as the Prober array. Code 0 or any other code leaves no key, and the function
                ' returns False after the next block. Val reads the leading digits, so "3" gives
                ' 3.
                Case 0
                    zOffsetRegName = ""
                    bRC = False
                Case 1 : zOffsetRegName = "ProberIcOffset"
                Case 2 : zOffsetRegName = "ProberIIcOffset"
                Case 3 : zOffsetRegName = "ProberIIIcOffset"
                Case 4 : zOffsetRegName = "ProberAccessOffset"
                Case Else
                    zOffsetRegName = ""
                    bRC = False
            End Select

            ' Get offset used to convert Z
            dZNewOffset = 0.0
            ' The offset key is the model key plus the slot, e.g. code 2 with slot "Middle" reads
            ' "ProberIIcOffset\Middle". Its third tab-separated field is in mils and is converted
            ' to microns. An empty or missing field returns False with dZNewOffset left at 0.
            If zOffsetRegName <> "" Then
                keyName = zOffsetRegName & "\" & sSlot
                valueName = zOffsetRegName
                If ModRegistry.ReadRegistryKey(keyName, "", valueName, Nothing) <> 0 Then
                    bRC = False
                ElseIf valueName <> "" Then
                    regReturnArray = valueName.Split(Chr(9))
                    If regReturnArray.GetUpperBound(0) > 1 Then
                        If regReturnArray(2) <> "" Then
                            dZNewOffset = Pin.ConvertUOM(CDbl(regReturnArray(2)), "Mils", "Microns")
                        Else
                            bRC = False
                        End If
                    Else
                        bRC = False
                    End If
                Else
                    bRC = False
                End If
            End If

            ' Gold disk runs also suppress this message, unlike the earlier offset messages.
            If bRC = False Then
                If ((Not bAutomated) And gbProber And Not bGoldDiskMode) Then
                    DisplayMessage("Unable to read Prober Offset information from the Registry. " & _
                                   "All Z positions will be set to Zero. " & _
                                   "To Convert Z positions perform an Offset for each slot of the " & _
                                   "Prober before converting", MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                End If
                Return bRC
            End If


            ' Get Units Of Measure used for Z axis
            keyName = "Options\General"
            valueName = "Options"
            ' The units field is the fourth tab-separated item (index 3), so at least four fields
            ' are needed. A failure here is always reported, through the log when automated.
            If ModRegistry.ReadRegistryKey(keyName, "", valueName, Nothing) <> 0 Then
                bRC = False
            ElseIf valueName <> "" Then
                regReturnArray = valueName.Split(Chr(9))
                If regReturnArray.GetUpperBound(0) > 2 Then
                    uom = regReturnArray(3)
                Else
                    bRC = False
                End If
            Else
                bRC = False
            End If
            If bRC = False Then
                DisplayMessage("Unable to read Unit Of Measure information from the registry. " & _
                               "All Z positions will be set to Zero. ", _
                               MsgBoxStyle.Information, "Dorrovel Workstation Convert")

                Return bRC
            End If

            ' The same type code indexes Prober to choose the model's maximum-Z table in mils.
            ' Code 1 uses one depth for every slot; e.g. code 3 with slot "Base" gives -111760
            ' mils before conversion to microns.
            Select Case Prober(CInt(Val(zOffsetString)))
                Case "ProberIc" ' ProberIc
                    topMax = -24587.2
                    middleMax = -24587.2
                    bottomMax = -24587.2
                    baseMax = -24587.2
                Case "ProberIIc" ' ProberIIc
                    topMax = -24587.2
                    middleMax = -50393.6
                    bottomMax = -63601.6
                    baseMax = -63601.6

                Case "ProberIIIc" ' ProberIIIc
                    topMax = -24587.2
                    middleMax = -50393.6
                    bottomMax = -63601.6
                    baseMax = -111760.0
                Case "ProberAccess" ' ProberAccess
                    topMax = -30162.0
                    middleMax = -55562.0
                    bottomMax = -68262.0
                    baseMax = -68262.0
                Case "ProberAccessRot" ' ProberAccessRotatingDeck
                    topMax = -24200.0
                    middleMax = -496600.0
                    bottomMax = -62600.0
                    baseMax = -62600.0
            End Select

            ' A slot name other than the four listed leaves dZMax unchanged while still returning
            ' True.
            Select Case sSlot
                Case "Top" : dZMax = Pin.ConvertUOM(topMax, "Mils", "Microns")
                Case "Middle" : dZMax = Pin.ConvertUOM(middleMax, "Mils", "Microns")
                Case "Bottom" : dZMax = Pin.ConvertUOM(bottomMax, "Mils", "Microns")
                Case "Base" : dZMax = Pin.ConvertUOM(baseMax, "Mils", "Microns")
            End Select
            Return bRC
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Outside bHBKMode it asks for the system DBF with the open dialog and returns 0 if the dialog
    ''' is cancelled. A missing file is only reported, and LoadSystem then fails on it. In bHBKMode
    ''' no dialog is shown. Returns LoadSystem's count, or 0 on error.
    ''' </summary>
    Public Function GetSystemtoLoad() As Integer
        Dim sMessage As String
        Try
            If bHBKMode = False Then

                Call Open_FileOpenDialog()
                If foName = "" Then Return 0
                If FileExists(fPath) <> True Then DisplayMessage(fPath & " does not exist.", MsgBoxStyle.Information, "Dorrovel Workstation Convert")
                gotSystem = False
            End If

            Return LoadSystem()
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Get System To Load")
            Exit Function
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Reads every system DBF record into formBoard's system and path lists and the parallel
    ''' instruction arrays. It then selects the first system, sets gotSystem and returns the record
    ''' count; a nonzero d4top result, meaning no first record, returns 0. In bHBKMode it skips the
    ''' system file and returns the board count from GetBoards for the argument path.
    ''' </summary>
    Public Function LoadSystem() As Integer
        ' Load System Names and Paths (if any) into lists for board selection.
        Dim sMessage As String
        Dim Return_Value As Integer = 0
        Try
            formBoard.lstSystem.Items.Clear()
            If bHBKMode = False Then
                If (db <> -1) Then CloseCodebase(db)
                db = CBOpenSystem(fPath)
                If db = -1 Or db = 0 Then
                    db = -1
                    Return 0
                End If

                Dim nSystem As Integer = CodeBase.d4field(db, "NAME")
                Dim nPath As Integer = CodeBase.d4field(db, "PATH")
                Dim nInstr As Integer = CodeBase.d4field(db, "INSTR")
                If CodeBase.d4top(db) Then
                    CloseCodebase(db)
                    Return (0)
                End If
                Dim i As Integer = 0
                Dim system As String
                Dim path As String
                Dim instrBuffer As String

                Do
                    system = CodeBase.f4str(nSystem)
                    path = CodeBase.f4str(nPath)
                    ' A fresh 2048-space buffer is made for each record so a shorter memo cannot
                    ' inherit the previous record's text; saInstrLen keeps the real memo length.
                    instrBuffer = New String(" "c, 2048)
                    CodeBase.f4memoNcpy(nInstr, instrBuffer, CShort(Math.Min(CodeBase.f4memoLen(nInstr), instrBuffer.Length)))

                    formBoard.lstSystem.Items.Add(system.TrimEnd())
                    idx = formBoard.lstSystem.Items.Count - 1

                    formBoard.lstPath.Items.Add(path.TrimEnd())

                    ' idx always equals i because lstSystem was cleared on entry, so growing the
                    ' arrays to i makes room for index idx.
                    ReDim Preserve saInstructions(i)
                    saInstructions(idx) = instrBuffer
                    ReDim Preserve saInstrLen(i)
                    saInstrLen(idx) = CodeBase.f4memoLen(nInstr)
                    ' d4skip returns 0 while another record exists; any other code, such as end of
                    ' file, ends the loop.
                    rc = CodeBase.d4skip(db, 1)
                    i = i + 1
                Loop While rc = 0

                Return_Value = i
                CloseCodebase(db)
                formBoard.lstSystem.SelectedIndex = 0
                gotSystem = True
            Else
                systemPath = sPSystemFilePath
                Return_Value = GetBoards(0)

            End If

            Return Return_Value
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Exit Function
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Asks for an output folder, then queues each board selected in lstBoard under the file name
    ''' name-revision.MDB. Invalid or existing names are resolved with the user, and the status form
    ''' then runs the conversion. Exceptions are reported through DisplayMessage.
    ''' </summary>
    Public Sub ConvertBoards()
        Dim sMessage As String
        Try

            boardsPath = BrowseForFolder(formBoard, "", "C:\Winhunt")
            If boardsPath = "" Then
                Exit Sub
            End If
            Dim fn As String
            Dim action As Integer
            Dim sMessage1 As String = ""
            Dim len As Integer

            ' The loop stops one before the upper bound because GetBoards leaves an empty trailing
            ' element. Every selected index is queued.
            For len = 0 To boardArray.GetUpperBound(0) - 1
                If formBoard.lstBoard.GetSelected(len) Then
                    ' Trailing spaces are trimmed from name and revision: name "PSU   " with
                    ' revision "B  " gives "PSU-B.MDB".
                    DbFileName = boardArray(len).name.TrimEnd & "-" & boardArray(len).Revision.TrimEnd & ".MDB"
                    ' The existence check below uses whatever DbFileName holds after
                    ' formDefaultName closes.
                    If Not ValidFilename(DbFileName) Then formDefaultName.ShowDialog()
                    fn = Dir(boardsPath & "\" & DbFileName, FileAttribute.Normal)

                    If fn <> "" Then    ' File exists
                        sMessage1 = "File " & boardsPath & "\" & DbFileName & " already exists. Overwrite?"
                        If Not bAutomated Then
                            action = MessageBox.Show(sMessage1, "Dorrovel Workstation Convert", MessageBoxButtons.YesNoCancel)
                            ' Yes keeps the name and the existing file is overwritten later. No
                            ' sets checkFile while formDefaultName asks for another name. Cancel
                            ' leaves without queuing or converting anything.
                            Select Case action
                                Case DialogResult.Yes
                                Case DialogResult.No
                                    checkFile = True
                                    formDefaultName.ShowDialog()
                                    checkFile = False
                                Case DialogResult.Cancel   ' Return to System / Board selction screen (cancel function)
                                    Exit Sub
                            End Select
                        Else
                            ' Automated runs ask nothing; they log and continue with the same
                            ' name.
                            DisplayMessage(sMessage1, MsgBoxStyle.YesNoCancel, "Dorrovel Workstation Convert")
                        End If
                    End If
                    ' The untrimmed board name and revision and the full output path are stored in
                    ' the empty last slot before the array grows.
                    boardsSelected(boardsSelected.GetUpperBound(0)).fileName = boardsPath & "\" & DbFileName
                    boardsSelected(boardsSelected.GetUpperBound(0)).boardName = boardArray(len).name
                    boardsSelected(boardsSelected.GetUpperBound(0)).Revision = boardArray(len).Revision
                    ReDim Preserve boardsSelected(0 To boardsSelected.GetUpperBound(0) + 1)
                End If
            Next
            formStatus.ShowDialog()
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Convert Boards")
        End Try

    End Sub


    ''' <summary>
    ''' Reads HBOARD.DBF from the system path at list index idx, or from the argument path in
    ''' bHBKMode. It fills boardArray and formBoard.lstBoard with one entry per board and returns
    ''' the list count. A file that cannot be opened sets DoAbort, an empty table returns 0, and the
    ''' read loop also stops once DoAbort is set.
    ''' </summary>
    Public Function GetBoards(ByRef idx As Integer) As Integer
        Dim dbBoard As Integer
        Dim fn As String = ""
        Dim nBoardID As Integer
        Dim system As String = ""
        Dim sys As String
        Dim nboardName As Integer
        Dim nRevision As Integer
        Dim name1 As String = ""
        Dim rev As String = ""
        Dim bname As String = ""
        Dim boardID As String = ""
        Dim board As boardInfo
        Try

            ' boardInfo is a Structure, so each assignment into boardArray copies it; reusing one
            ' variable across iterations does not change earlier entries.
            board = boardInfo.CreateInstance()

            formBoard.lstBoard.Items.Clear()
            If bHBKMode = False Then
                fn = formBoard.lstPath.Items(idx).ToString
                ' The PATH field holds a folder, and the file name is appended after a backslash:
                ' "C:\Sys1" gives "C:\Sys1\HBOARD.DBF".
                fn = fn & "\HBOARD.DBF"
            Else
                fn = sPSystemFilePath & "\HBOARD.DBF"
            End If

            dbBoard = OpenCodebase(fn)
            If dbBoard Then
                nBoardID = CodeBase.d4field(dbBoard, "ID")
                nboardName = CodeBase.d4field(dbBoard, "NAME")
                nRevision = CodeBase.d4field(dbBoard, "REV")
                name1 = system.TrimEnd()
                rev = bname.TrimEnd()
                sys = name1 & "-" & rev
                If CodeBase.d4top(dbBoard) Then
                    CloseCodebase(dbBoard)
                    Return 0
                End If
                ReDim boardArray(0)
                Do
                    boardID = CodeBase.f4str(nBoardID)
                    system = CodeBase.f4str(nboardName)
                    bname = CodeBase.f4str(nRevision)
                    board.name = system
                    board.Revision = bname
                    board.ID = boardID
                    boardArray(boardArray.GetUpperBound(0)) = board
                    ReDim Preserve boardArray(0 To boardArray.GetUpperBound(0) + 1)

                    ' The list text trims both parts, so name "PSU   " with revision "B  " shows
                    ' as "PSU-B".
                    name1 = system.TrimEnd()
                    rev = bname.TrimEnd()
                    sys = name1 & "-" & rev
                    formBoard.lstBoard.Items.Add(sys.TrimEnd())

                    rc = CodeBase.d4skip(dbBoard, 1)
                Loop While rc = 0 And (Not DoAbort)
                CloseCodebase(dbBoard)
            Else
                DoAbort = True
            End If
            Return (formBoard.lstBoard.Items.Count)
        Catch ex As Exception
            ' On error the board file is closed and the function returns 0.
            CloseCodebase(dbBoard)
            Exit Function
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Shows the save dialog in the folder from GetMyDocumentsFolder, filtered to MDB files and
    ''' prefilled with DbFileName. OK sets DbFileName to the chosen path; cancel or an error clears
    ''' DbFileName and dbpath. Both dialogs get the same settings so they start in the same place.
    ''' </summary>
    Public Sub Open_FileSaveDialog()
        Dim Result As DialogResult
        Dim directory As String = ""
        Dim temp As String = ""
        Try
            directory = GetMyDocumentsFolder()
            formBoard.OpenFileDialog1.InitialDirectory = directory
            formBoard.SaveFileDialog1.InitialDirectory = directory
            formBoard.OpenFileDialog1.Filter = "*.MDB | *.MDB"
            formBoard.SaveFileDialog1.Filter = "*.MDB | *.MDB"
            formBoard.OpenFileDialog1.FileName = DbFileName
            formBoard.SaveFileDialog1.FileName = DbFileName
            formBoard.OpenFileDialog1.Title = "Convert - Select Name of New Board File"
            formBoard.SaveFileDialog1.Title = "Convert - Select Name of New Board File"

            Result = formBoard.SaveFileDialog1.ShowDialog
            If Result = DialogResult.OK Then
                formBoard.OpenFileDialog1.FileName = formBoard.SaveFileDialog1.FileName
                DbFileName = formBoard.OpenFileDialog1.FileName
            Else
                dbpath = ""
                DbFileName = ""
            End If

        Catch ex As Exception
            dbpath = ""
            DbFileName = ""
        End Try

    End Sub

    ''' <summary>
    ''' The first call, while foName is "", starts in a fixed folder at "System.dbf"; later calls
    ''' reuse the last name, folder and filter. OK stores the full path in both fPath and foName,
    ''' and foDir keeps the dialog's initial directory rather than the chosen file's folder. Cancel
    ''' clears fPath and foName, which GetSystemtoLoad reads as cancellation.
    ''' </summary>
    Public Sub Open_FileOpenDialog()
        Dim Result As DialogResult
        Try
            If (foName = "") Then
                formBoard.OpenFileDialog1.ShowReadOnly = False
                formBoard.OpenFileDialog1.InitialDirectory = "C:\Winhunt"
                formBoard.SaveFileDialog1.InitialDirectory = "C:\Winhunt"
                formBoard.OpenFileDialog1.FileName = "System.dbf"
                formBoard.SaveFileDialog1.FileName = "System.dbf"
                formBoard.OpenFileDialog1.Filter = "System Files (*.dbf)|*.dbf"
                formBoard.SaveFileDialog1.Filter = "System Files (*.dbf)|*.dbf"
            Else
                formBoard.OpenFileDialog1.InitialDirectory = foDir
                formBoard.SaveFileDialog1.InitialDirectory = foDir
                formBoard.OpenFileDialog1.FileName = foName
                formBoard.SaveFileDialog1.FileName = foName
                formBoard.OpenFileDialog1.Filter = foFilter
                formBoard.SaveFileDialog1.Filter = foFilter
            End If

            Result = formBoard.OpenFileDialog1.ShowDialog
            If Result = DialogResult.OK Then
                formBoard.SaveFileDialog1.FileName = formBoard.OpenFileDialog1.FileName
                fPath = formBoard.OpenFileDialog1.FileName
                foName = formBoard.OpenFileDialog1.FileName
                foDir = formBoard.OpenFileDialog1.InitialDirectory
                foFilter = formBoard.OpenFileDialog1.Filter
            Else
                fPath = ""
                foName = ""
            End If

        Catch ex As Exception
            foName = ""
        End Try

    End Sub

    Public Function GetMyDocumentsFolder() As String
        '  -------------------------------------------------------------
        '  Function to return the user's Documents path
        '  ----------------------------------------------------------
        Dim folder As String
        Dim sMessage As String

        Try
            If (sPMDBFilePath <> "") Then
                folder = sPMDBFilePath
                If Not IO.Directory.Exists(folder) Then
                    DisplayMessage("The Workstation Default Board folder is an invalid path. Please check Workstation General Options and set Board Path to a valid path.", MsgBoxStyle.Information, "PelveTro")
                    Return ("")
                End If
            Else
                ' retrieves the user's SpecialFolder.MyDocuments. 
                folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                If folder = "" Then
                    folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                End If

                If folder = "" Then
                    folder = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                    If folder <> "" Then
                        folder = folder & "\Documents"
                    End If
                End If

                If folder = "" Then
                    DisplayMessage("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "PelveTro")
                    Return ""
                End If

                If Not IO.Directory.Exists(folder) Then
                    DisplayMessage("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "PelveTro")
                    Return ""
                End If

                ' Takes the last character, with Max keeping the start index at 0 or above.
                If folder.Substring(Math.Max(folder.Length - 1, 0)) <> "\" Then
                    folder = folder & "\"
                End If
                folder = folder & "Dorrovel\Boards"

                If Not IO.Directory.Exists(folder) Then
                    DisplayMessage("My Documents Dorrovel\Boards folder is an invalid path. Please make sure this path exists.", MsgBoxStyle.Information, "PelveTro")
                    Return ""
                End If


            End If
            Return folder

        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Splitting on double quotes puts every quoted argument at an odd index. Seven quoted
    ''' arguments give 15 pieces, with the system file path at 1, the system name at 3 and the log
    ''' path at 13. Each field is assigned only when the array reaches its index, so trailing
    ''' arguments may be left out and keep "". A quoted argument cannot itself contain a quote.
    ''' </summary>
    Public Sub ParseParameters(ByRef sParameters As String)
        Dim sArray() As String
        ' Started through Shell under Mono, the quotes around the comma-separated values are gone.
        If InStr(sParameters, """") = 0 Then sParameters = """" & Replace(sParameters, ",", """,""") & """"
        sArray = sParameters.Split("""")
        ' sArray(0) is 
        ' sArray(1) is sPSystemFilePath
        ' sArray(2) is the space
        ' sArray(3) is sPSystemName
        ' sArray(4) is the space
        ' sArray(5) is sPBoardName
        ' sArray(6) is the space
        ' sArray(7) is sPRevision
        ' sArray(8) is the space
        ' sArray(9) is sPMDBFilePath
        ' sArray(10) is the space
        ' sArray(11) is sPAccessYN
        ' sArray(12) is the space
        ' sArray(13) is sPLogPath
        If sArray.GetUpperBound(0) > 0 Then
            sPSystemFilePath = sArray(1)
        End If
        If sArray.GetUpperBound(0) > 2 Then
            sPSystemName = sArray(3)
        End If
        If sArray.GetUpperBound(0) > 4 Then
            sPBoardName = sArray(5)
        End If
        If sArray.GetUpperBound(0) > 6 Then
            sPRevision = sArray(7)
        End If
        If sArray.GetUpperBound(0) > 8 Then
            sPMDBFilePath = sArray(9)
        End If
        If sArray.GetUpperBound(0) > 10 Then
            sPAccessYN = sArray(11)
        End If
        If sArray.GetUpperBound(0) > 12 Then
            sPLogPath = sArray(13)
        End If


    End Sub

    ''' <summary>
    ''' Opens the system DBF at fPath and scans every record, returning the trimmed PATH of the
    ''' record whose trimmed NAME equals sPSystemName exactly, case included. If several records
    ''' match the last one wins, and no match returns "". gotSystem is set once the scan finishes.
    ''' </summary>
    Public Function FindSystemPath() As String
        Dim result As String = String.Empty
        Dim nSystem As Integer
        Dim nPath As Integer
        Dim nInstr As Integer
        Dim system As String
        Dim path As String
        Dim sMessage As String
        Try
            result = ""
            If (db <> -1) Then CloseCodebase(db)
            db = CBOpenSystem(fPath)
            If db = -1 Or db = 0 Then
                db = -1
                Return result
            End If

            nSystem = CodeBase.d4field(db, "NAME")
            nPath = CodeBase.d4field(db, "PATH")
            nInstr = CodeBase.d4field(db, "INSTR")
            If CodeBase.d4top(db) Then
                CloseCodebase(db)
                Return (result)
            End If
            Dim i As Integer = 0
            Do
                system = CodeBase.f4str(nSystem)
                path = CodeBase.f4str(nPath)
                If system.TrimEnd() = sPSystemName Then
                    result = path.TrimEnd()
                End If

                rc = CodeBase.d4skip(db, 1)
                i = i + 1
            Loop While rc = 0

            CloseCodebase(db)
            gotSystem = True
            Return (result)
        Catch ex As Exception
            sMessage = ex.Message
            DisplayMessage(sMessage, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Interactive runs show a message box with the given style. Automated runs write a timestamped
    ''' log line instead and ignore the style, so no prompt ever blocks. Gold disk lines name the
    ''' MDB path instead of system, board and revision.
    ''' </summary>
    Public Sub DisplayMessage(ByVal sMessage As String, ByVal mbsButtons As MsgBoxStyle, ByVal sTitle As String)

        If bAutomated = False Then
            MsgBox(sMessage, mbsButtons, sTitle)
        Else
            If bGoldDiskMode = False Then
                LogMessage(Date.Now.ToString & " - " & sPSystemName & " - " & _
                           sPBoardName & " - " & sPRevision & " - " & sTitle & _
                           " - " & sMessage)
            Else
                LogMessage(Date.Now.ToString & " - " & sPMDBFilePath & " - " & _
                           sTitle & " - " & sMessage)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens sPLogPath, when given, in append mode for every entry and closes it again, so each line is on disk
    ''' before the next step even if the run ends abruptly.
    ''' </summary>
    Public Sub LogMessage(ByVal sMessage As String)

        If sPLogPath = "" Then Exit Sub
        tsStream = New System.IO.StreamWriter(sPLogPath, True)
        WriteString(sMessage)
        tsStream.Flush()
        tsStream.Close()
        tsStream.Dispose()

    End Sub
    ''' <summary>
    ''' Nothing and DBNull give 0. Anything else goes through Val, which reads only the leading
    ''' number, then CInt, which rounds halves to even: "12abc" gives 12, "2.5" gives 2, "3.7" gives
    ''' 4, and non-numeric text gives 0.
    ''' </summary>
    Public Function ConvertToInteger(ByVal oObject As Object) As Integer

        If oObject Is Nothing Then
            Return (0)
        End If
        If oObject Is DBNull.Value Then
            Return (0)
        End If
        Return (CInt(Val(oObject)))

    End Function
    ''' <summary>
    ''' WriteLine already ends the line, so the added vbCrLf leaves a blank line after every log
    ''' entry; nothing is written while tsStream is Nothing.
    ''' </summary>
    Private Sub WriteString(ByVal sMessage As String)

        If tsStream Is Nothing = False Then
            tsStream.WriteLine(sMessage & vbCrLf)
        End If

    End Sub
    ''' <summary>
    ''' CreateInstance sets the strings to String.Empty because a Structure made with New leaves
    ''' reference fields Nothing; RecordNumber stays 0.
    ''' </summary>
    Public Structure ScanRecord
        Public SerialNumber As String
        Public LearnNumber As String
        Public RecordNumber As Double
        Public Shared Function CreateInstance() As ScanRecord
            Dim result As New ScanRecord()
            result.SerialNumber = String.Empty
            result.LearnNumber = String.Empty
            Return (result)
        End Function
    End Structure
    ''' <summary>
    ''' One HBOARD.DBF row as GetBoards reads it, with the field text kept untrimmed; CreateInstance
    ''' gives empty strings instead of Nothing.
    ''' </summary>
    Public Structure boardInfo
        Public name As String
        Public Revision As String
        Public ID As String
        Public Shared Function CreateInstance() As boardInfo
            Dim result As New boardInfo()
            result.name = String.Empty
            result.Revision = String.Empty
            result.ID = String.Empty
            Return (result)
        End Function
    End Structure
    ''' <summary>
    ''' One queued conversion built by ConvertBoards: the untrimmed board name and revision and the
    ''' full output MDB path.
    ''' </summary>
    Public Structure boardSelected
        Public boardName As String
        Public fileName As String
        Public Revision As String

        Public Shared Function CreateInstance() As boardSelected
            Dim result As New boardSelected()
            result.boardName = String.Empty
            result.fileName = String.Empty
            result.Revision = String.Empty
            Return (result)
        End Function

    End Structure
End Module
