Imports System.IO

Imports System.Data.SqlClient
Imports System.Environment
Imports System.Globalization


''' <summary>
''' Holds the state and helpers shared by the whole import. Main fills EvreniaFileClass,
''' sCADReaderCodes and m_WorkstationDB before any form is shown, so code run from those forms finds
''' them already set.
''' </summary>
Module modGlobal
    Public Const gcAlignCameraOffsetX As Short = 2500
    Public Const gcAlignCameraOffsetY As Short = 200
    Public Const gcBoardSpacerOffset As Double = 800

    ''' <summary>
    ''' Holds the bracketed token from the command line with its brackets kept, which is why Main
    ''' compares it against the full text "[NEW]".
    ''' </summary>
    Public sCADReaderCodes As String
    ''' <summary>
    ''' Created at the start of Main and set to Nothing once the dialog returns, so it holds data
    ''' only while a form opened by Main is showing.
    ''' </summary>
    Public EvreniaFileClass As EvreniaFile

    'Global Variable(s)
    Public m_WorkstationDB As WorkstationDB

    Public glblTitle As System.Windows.Forms.Label

    Public gMinimumSpacing As Double
    Public gMaximumSpacing As Double

    ''' <summary>
    ''' Startup sequence. Main parses the command line, builds the Boards and CAD Files paths under
    ''' the user's Documents folder, opens the database at the board path, and then shows one modal
    ''' form. After that form closes, it only clears EvreniaFileClass.
    ''' </summary>
    Public Sub Main()
        Dim frmFrmMain As frmMain
        Dim frmWizard As frmWizard
        Dim szCommand As String
        Dim sPath As String
        Dim e As Exception

        Try
            EvreniaFileClass = New EvreniaFile

            ' The Command lines must be in the form [BOARD NAME](File Path)
            ' Where the File Path is the full path to the file.

            ' Get the Command Line arguments and Strip off the [xxxxx] as we need to get
            ' the Component Name.

            szCommand = Microsoft.VisualBasic.Command()
            ' The Substring arithmetic below needs both brackets. Without them InStr returns 0 and
            ' the offsets would fall before the start of the string.
            If (szCommand <> "") And (InStr(szCommand, "[") > 0) And (InStr(szCommand, "]") > 0) Then
                ' Example: for the command "[NEW] C:\b.db", "[" is at 1 and "]" at 5, so the token
                ' is Substring(0, 5 - 1 + 1), which is "[NEW]".
                sCADReaderCodes = szCommand.Substring(Microsoft.VisualBasic.InStr(szCommand, "[") - 1, Microsoft.VisualBasic.InStr(szCommand, "]") - Microsoft.VisualBasic.InStr(szCommand, "[") + 1)
                ' Substring starts one character past the "]", so the single character right after
                ' the bracket is skipped. In the example that is the space, which leaves
                ' "C:\b.db".
                EvreniaFileClass.ExportBoardPath = szCommand.Substring(Microsoft.VisualBasic.InStr(szCommand, "]") + 1)
            Else
                ' End stops the whole process at once; Main does not return normally.
                MsgBox("LanmeRo must be run from inside of Dorrovel Workstation software! This program will exit.")
                End
            End If

            ' This will set the base DIRECTORY where all of the board for this station will be
            ' stored.

            sPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            ' Checks for a trailing backslash so exactly one separator joins the Documents folder
            ' to the subfolder.
            If sPath.Substring(sPath.Length - 1) = "\" Then
                sPath &= "Dorrovel\" & "Boards"
            Else
                sPath &= ("\Dorrovel\Boards")
            End If

            EvreniaFileClass.ExportBoardCurrentPath = sPath

            ' sPath is fetched again because it still holds the Boards path from the step above.
            sPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            If sPath.Substring(sPath.Length - 1) = "\" Then
                sPath &= "Dorrovel\" & "CAD Files"
            Else
                sPath &= ("\Dorrovel\CAD Files")
            End If

            EvreniaFileClass.ExportCADPath = sPath

            m_WorkstationDB = New WorkstationDB()                   ' Create the Database variables.

            If m_WorkstationDB IsNot Nothing Then       ' CREATE
                ' The database is opened at the path taken from the command line, not at one of
                ' the two folders built above.
                m_WorkstationDB.OpenDatabase(EvreniaFileClass.ExportBoardPath)

                ' Only the exact uppercase token "[NEW]" opens frmMain. Any other bracketed text,
                ' including "[new]", goes to the wizard.
                If sCADReaderCodes = "[NEW]" Then
                    frmFrmMain = New frmMain
                    ' ShowDialog blocks until the user closes the form, and Dispose then frees it.
                    frmFrmMain.ShowDialog()
                    frmFrmMain.Close()
                    frmFrmMain.Dispose()
                Else

                    ' Both sides are switched on before the wizard opens, so the wizard starts
                    ' with top and bottom selected.
                    EvreniaFileClass.ExportBottomSide = True
                    EvreniaFileClass.ExportTopSide = True

                    frmWizard = New frmWizard()
                    frmWizard.ShowDialog()
                    frmWizard.Close()
                    frmWizard.Dispose()
                End If
            Else
                DisplayError("LanmeRo", "Unable to create open " & EvreniaFileClass.ExportBoardPath)
            End If

            EvreniaFileClass = Nothing

        Catch ex As Exception
            ' Any startup exception shows its message and stack trace, and Main then ends.
            e = ex
            MsgBox(e.Message + vbCrLf + vbCrLf + e.StackTrace, MsgBoxStyle.Critical, "Main")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the global Err object. When called from a Catch block, it therefore shows the number
    ''' of the exception just caught; callers pass only a title and some context text.
    ''' </summary>
    Public Sub DisplayError(ByRef sTitle As String, ByRef sMessage As String)
        MsgBox("Error: " & sMessage & vbLf & "Error#: " & Err.Number & " - " & ErrorToString(Err.Number), , sTitle)
    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash. For "C:\a\b.txt" the backslashes sit at 3 and 5,
    ''' so n becomes 6 and Right takes 10 - 5 = 5 characters, giving "b.txt". With no backslash n
    ''' stays 0 and the whole string comes back.
    ''' </summary>
    Public Function GetFileName(ByRef sPath As String) As String
        Dim i As Short
        Dim s As Short
        Dim n As Short
        n = 0
        i = InStr(1, sPath, "/")
        Do While i > 0
            n = i + 1
            i = InStr(n, sPath, "/")
        Loop

        s = n
        n = 0
        i = InStr(1, sPath, "\")
        Do While i > 0
            n = i + 1
            i = InStr(n, sPath, "\")
        Loop
        i = n
        GetFileName = Right(sPath, Len(sPath) - (n - 1))
    End Function

    ''' <summary>
    ''' Multiplies by a factor chosen for each pair of units, then rounds to a number of decimals
    ''' set by the target unit: microns 0, mils 2, mm 3, inches 5. Unit names match regardless of
    ''' case. Example: 100 mils to "mm" gives 100 * 0.0254 = 2.54.
    ''' </summary>
    Public Function ConvertCoordnate(ByVal sSourceUOM As String, ByVal sResultUOM As String, ByVal dSourceCoordinate As Double) As Double
        Dim dTemp As Double
        Dim iPrecision As Integer
        Dim e As Exception

        Try
            ' Conversion is needed.
            Select Case UCase(sSourceUOM)
                Case "MILS"
                    Select Case UCase(sResultUOM)
                        Case "MICRONS"
                            dTemp = 25.4
                            iPrecision = 0

                        Case "MM"
                            dTemp = 0.0254
                            iPrecision = 3

                        Case "INCHES"
                            dTemp = 0.001
                            iPrecision = 5

                        ' When the target is the same unit or an unknown one, the factor stays 0,
                        ' and that 0 means the input is returned unchanged. So MILS to MILS gives
                        ' back the value as it came in.
                        Case Else
                            dTemp = 0
                    End Select

                    If dTemp = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dTemp, iPrecision)
                    End If

                Case "MICRONS"
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            dTemp = 0.03937
                            iPrecision = 2

                        Case "MM"
                            dTemp = 0.001
                            iPrecision = 3

                        Case "INCHES"
                            dTemp = 0.00003937
                            iPrecision = 5

                        Case Else
                            dTemp = 0
                    End Select

                    If dTemp = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dTemp, iPrecision)
                    End If

                Case "MM"
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            dTemp = 39.37
                            iPrecision = 2

                        Case "MICRONS"
                            dTemp = 1000
                            iPrecision = 0

                        Case "INCHES"
                            dTemp = 0.03937
                            iPrecision = 5

                        Case Else
                            dTemp = 0
                    End Select

                    If dTemp = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dTemp, iPrecision)
                    End If

                Case "INCHES"
                    Select Case UCase(sResultUOM)
                        Case "MILS"
                            dTemp = 1000
                            iPrecision = 2

                        Case "MM"
                            dTemp = 25.4
                            iPrecision = 3

                        Case "MICRONS"
                            ' Example: 2.5 inches to microns gives 2.5 * 25400 = 63500, with no
                            ' decimals kept.
                            dTemp = 25400
                            iPrecision = 0

                        Case Else
                            dTemp = 0
                    End Select

                    If dTemp = 0 Then
                        ConvertCoordnate = dSourceCoordinate
                    Else
                        ConvertCoordnate = Math.Round(dSourceCoordinate * dTemp, iPrecision)
                    End If

                ' An unknown source unit also returns the value unchanged.
                Case Else
                    dTemp = 0
                    ConvertCoordnate = dSourceCoordinate

            End Select

            ' Exits here so that a successful result is not replaced by the zero returned at the
            ' end.
            Exit Function

        Catch ex As Exception
            e = ex
            MsgBox(e.Message + vbCrLf + vbCrLf + e.StackTrace, MsgBoxStyle.Critical, "Convert Coordinate")
        End Try

        ' Reached only after a caught exception; the text "0" turns into the Double value zero.
        Return "0"
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, so "." is always the decimal point whatever the
    ''' workstation locale, and "1.5" reads as 1.5. Text that can't be parsed or that overflows is
    ''' swallowed and gives 0, so a caller can't tell bad text from a real zero.
    ''' </summary>
    Public Function StringToDouble(sString As String) As Double
        Try
            Return Convert.ToDouble(sString, CultureInfo.InvariantCulture)
        Catch ex As Exception

        End Try
        Return 0
    End Function

End Module
