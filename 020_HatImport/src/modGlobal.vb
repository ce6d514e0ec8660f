Imports System.Globalization

Module modGlobal

#Region " Public Variables "
    Public HatFileClass As HatFile

    Public gMinimumSpacing As Double

    ''' <summary>
    ''' Set by Main from the command line and includes both square brackets, e.g. "[AB]".
    ''' </summary>
    Public sCADReaderCodes As String

    Public m_WorkstationDB As WorkstationDB
    Public glblTitle As Label
#End Region

    Public Package() As String = {"Both", "DIP", "Front", "Multi", "Probe", "SIP", "DIP 2X", "SIP 2X", "MultiSIP", "DIP II", "SIP II", "Cable"}

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for the modal main window shown below.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim sBoardPath As String
        Dim sDefaultWorkstationDocDir As String
        Dim sSsbDir As String

        ' Any exception below, including one from the argument parsing or the database calls, is
        ' caught at the end of Main and shown with its stack trace instead of ending the process
        ' unhandled.
        Try
            HatFileClass = New HatFile()

            '   get CAD reader path
            sBoardPath = Command()
            If sBoardPath <> "" And InStr(sBoardPath, "[") > 0 And InStr(sBoardPath, "]") > 0 Then
                sCADReaderCodes = sBoardPath.Substring(InStr(sBoardPath, "[") - 1, InStr(sBoardPath, "]") - InStr(sBoardPath, "[") + 1)
                HatFileClass.BoardPath = sBoardPath.Substring(InStr(sBoardPath, "]") + 1)
            Else
                ' End stops the process at once, so nothing after this runs when the codes are
                ' missing.
                MsgBox("Hat Import must be run from inside of Dorrovel Workstation software! This program will exit.")
                End
            End If

            '   get default workstation directories

            sDefaultWorkstationDocDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If sDefaultWorkstationDocDir = "" Then
                sDefaultWorkstationDocDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If
            '   try Vista
            If sDefaultWorkstationDocDir = "" Then
                sDefaultWorkstationDocDir = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                If sDefaultWorkstationDocDir <> "" Then
                    sDefaultWorkstationDocDir = sDefaultWorkstationDocDir & "\Documents"
                End If
            End If
            ' Both folder lookups came back empty, so there is no base folder for the Dorrovel
            ' subfolders and the program stops.
            If sDefaultWorkstationDocDir = "" Then
                MsgBox("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "Hat Import")
                End
            End If
            ' Avoids a doubled separator when the documents path already ends in a backslash; the
            ' empty check above guarantees Length - 1 is not negative.
            If sDefaultWorkstationDocDir.Substring(sDefaultWorkstationDocDir.Length - 1) = "\" Then
                sSsbDir = sDefaultWorkstationDocDir & "Dorrovel\Boards"
            Else
                sSsbDir = sDefaultWorkstationDocDir & "\Dorrovel\Boards"
            End If
            HatFileClass.BoardCurrentPath = sSsbDir
            If sDefaultWorkstationDocDir.Substring(sDefaultWorkstationDocDir.Length - 1) = "\" Then
                sSsbDir = sDefaultWorkstationDocDir & "Dorrovel\CAD Files"
            Else
                sSsbDir = sDefaultWorkstationDocDir & "\Dorrovel\CAD Files"
            End If
            HatFileClass.CADPath = sSsbDir

            ' The database is opened on the board path taken from the command line before the main
            ' window is shown, so the window can rely on an open database.
            m_WorkstationDB = New WorkstationDB
            If (Not m_WorkstationDB Is Nothing) Then
                m_WorkstationDB.OpenDatabase(HatFileClass.BoardPath)
                ' The unit of measure is read from the database before the import window uses it.
                HatFileClass.BoardUnitOfMeasure = m_WorkstationDB.GetUOM()

                Dim myFrmMaiN = New frmMaiN
                ' ShowDialog blocks here until the user closes the window, so the rest of Main
                ' runs only after the import session ends.
                myFrmMaiN.ShowDialog()
                myFrmMaiN.Close()
                myFrmMaiN.Dispose()
            Else
                MsgBox("Hat Import", "Unable to create open " & HatFileClass.BoardPath)
            End If

            HatFileClass = Nothing

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Main")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash, e.g. "C:\A\b.txt" leaves x at 6 and yields
    ''' Right(path, 10 - 5) = "b.txt"; with no backslash x stays 0 and the whole string is returned.
    ''' </summary>
    Public Function GetFileName(ByRef sPath As String) As String
        Dim sFileName As String

        Dim x As Short = 0
        ' The forward-slash position found by this loop is copied to y but not used in the result;
        ' only the backslash scan below decides the file name.
        Dim y As Short = InStr(1, sPath, "/", CompareMethod.Binary)
        Do While y > 0
            x = y + 1
            y = InStr(x, sPath, "/", CompareMethod.Binary)
        Loop
        y = x
        x = 0
        ' Each pass moves x to the character after the latest backslash, so when InStr returns 0 x
        ' marks the start of the last path segment.
        Dim sl As Short = InStr(1, sPath, "\", CompareMethod.Binary)
        Do While sl > 0
            x = sl + 1
            sl = InStr(x, sPath, "\", CompareMethod.Binary)
        Loop
        sl = x
        sFileName = Right(sPath, Len(sPath) - (x - 1))

        GetFileName = sFileName
    End Function

    ''' <summary>
    ''' Invariant culture means "1.5" always reads as one and a half, whatever the machine's
    ''' regional settings; on bad input the message is shown and the function returns 0.
    ''' </summary>
    Public Function StringToDouble(ByVal sString As String) As Double
        Try
            StringToDouble = Convert.ToDouble(sString, CultureInfo.InvariantCulture)
        Catch e As Exception
            MsgBox(e.Message & vbCrLf & vbCrLf & e.StackTrace, MsgBoxStyle.Critical, "Main")
        End Try
    End Function

    ''' <summary>
    ''' Unit names are compared in upper case, and each target unit has a fixed rounding: microns to
    ''' 0 places, MM to 3, INCHES to 5 and MILS to 2.
    ''' </summary>
    Public Function ConvertCoordnate(ByVal sSourceUOM As String, ByVal sResultUOM As String, ByVal dSourceCoordinate As Double) As Double
        Dim iRounding As Integer
        Dim dFactor As Double
        Try
            Select Case UCase(sSourceUOM)
                Case "MILS"

                    '       convert from mils to microns (25.4 microns in a mil)
                    '       convert from mils to MM (.0254 MM in a mil)
                    '       convert from mils to inches (.001 inches in a mil)
                    Select Case UCase(sResultUOM)
                        Case "MICRONS"
                            dFactor = 25.4
                            iRounding = 0
                        Case "MM"
                            dFactor = 0.0254
                            iRounding = 3
                        Case "INCHES"
                            dFactor = 0.001
                            iRounding = 5
                        Case Else
                            dFactor = 0
                    End Select
                    ' A factor of 0 marks an unknown target or a conversion to the same unit; the
                    ' coordinate is then returned as given, without rounding.
                    If dFactor = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ' Example: 100 mils to MM is 100 * 0.0254 = 2.54; 0.5 mil to microns is
                        ' 12.7, which rounds to 13; Math.Round rounds exact halves to the even
                        ' digit.
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dFactor, iRounding)
                    End If
                Case "MICRONS"

                    '       convert from micron to mils (.03937 mils in a micron)
                    '       convert from micron to MM (.001 mm in a micron)
                    '       convert from micron to inches (.00003937 inches in a micron)
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            ' The factor is rounded, so 1000 microns gives 39.37 mils and
                            ' converting back through MM or inches may not return the exact
                            ' starting value.
                            dFactor = 0.03937
                            iRounding = 2
                        Case "MM"
                            dFactor = 0.001
                            iRounding = 3
                        Case "INCHES"
                            dFactor = 0.00003937
                            iRounding = 5
                        Case Else
                            dFactor = 0
                    End Select
                    If dFactor = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dFactor, iRounding)
                    End If
                Case "MM"

                    '       convert from MM to mils (39.37 mils in a MM)
                    '       convert from MM to micron (1000 microns in a mm)
                    '       convert from MM to inches (.03937 inches in a mm)
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            dFactor = 39.37
                            iRounding = 2
                        Case "MICRONS"
                            dFactor = 1000
                            iRounding = 0
                        Case "INCHES"
                            dFactor = 0.03937
                            iRounding = 5
                        Case Else
                            dFactor = 0
                    End Select
                    If dFactor = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dFactor, iRounding)
                    End If
                Case "INCHES"

                    '       convert from inches to mils (1000 mils in an inch)
                    '       convert from inches to MM (25.4 mm in an inch)
                    '       convert from inches to microns (25400 microns in an inch)
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            dFactor = 1000
                            iRounding = 2
                        Case "MM"
                            dFactor = 25.4
                            iRounding = 3
                        Case "MICRONS"
                            dFactor = 25400
                            iRounding = 0
                        Case Else
                            dFactor = 0
                    End Select
                    If dFactor = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dFactor, iRounding)
                    End If
                ' An unknown source unit also returns the coordinate unchanged.
                Case Else
                    dFactor = 0
                    ConvertCoordnate = dSourceCoordinate
            End Select
        Catch e As Exception
            MsgBox(e.Message & vbCrLf & vbCrLf & e.StackTrace, MsgBoxStyle.Critical, "Convert Coordinate")
            ' The string "0" is converted to the Double result, so a failed conversion yields 0
            ' after the message.
            Return "0"
        End Try
    End Function

    Public Const gcAlignCameraOffsetX As Short = 2500
    Public Const gcAlignCameraOffsetY As Short = 200

    ''' <summary>
    ''' Kept as a Double so that it can be passed to ConvertCoordnate when the board uses microns,
    ''' MM or inches.
    ''' </summary>
    Public Const gcBoardSpacerOffset As Double = 800.0 '  in mils

End Module
