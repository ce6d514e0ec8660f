Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Hat File class
''' </summary>
Friend Class HatFile
#Region "Module Level Variables/Constants"

    ''' <summary>
    ''' Holds one entry per row accepted by ReadHATTextFile, in file order. Entries are written from
    ''' index 0 and ReDim Preserve resizes the array to the count so far, so a later read that
    ''' accepts at least one row replaces the earlier list. The field stays Nothing until some row
    ''' is accepted. PreScanComponentLines and CreateComponents both read this array.
    ''' </summary>
    Public ComponentLines() As ComponentLine

    ''' <summary>
    ''' Side values as numbers: Top 0, Bottom 1, None 2, Both 3. The import code below picks sides
    ''' through TopSequence, BottomSequence and the Side text of each row, not through this enum.
    ''' </summary>
    Public Enum BoardSides
        Top = 0
        Bottom = 1
        None = 2
        Both = 3
    End Enum

    ''' <summary>
    ''' One accepted row of the tab-separated file. Fields take columns 0 to 16 in declaration
    ''' order. All are kept as text except NumberOfPins, which is the rounded Val of column 1, and
    ''' Test, which is False only for the text FALSE. Package becomes Multi when column 5 is blank
    ''' or not a known package.
    ''' </summary>
    Structure ComponentLine
        Dim ComponentName As String
        Dim NumberOfPins As Integer
        Dim OrderNumber As String
        Dim PartNumber As String
        Dim Test As Boolean
        Dim Package As String
        Dim PinSpacing As String
        Dim Type As String
        Dim PartPackage As String
        Dim PosPartTol As String
        Dim NegPartTol As String
        Dim PartValue As String
        Dim Replacement As String
        Dim Supplier As String
        Dim Rotation As String
        Dim Side As String
        Dim Height As String
    End Structure

    ''' <summary>
    ''' Fixed column counts per table. The creation methods below size their parameter arrays from
    ''' GetColumnCount at run time, not from these constants.
    ''' </summary>
    Public Const NumberOfColumnInBoard As Integer = 22
    Public Const NumberOfColumnInSequence As Integer = 92
    Public Const NumberOfColumnInComponent As Integer = 39
    Public Const NumberOfColumnInPin As Integer = 30
    Public Const NumberOfColumnInRange As Integer = 64

    ''' <summary>
    ''' Slot selectors for the two sequences. CreateTopSequence and CreateBottomSequence map 0 to
    ''' Top, 1 to Middle, 2 to Bottom and 3 to Base, and store the text Bad Slot for any other
    ''' value. They must be set before CreateComponents runs.
    ''' </summary>
    Public SlotTop As Int16
    Public SlotBottom As Int16

    ''' <summary>
    ''' Win32 registry constants. In the calls shown here only HKEY_LOCAL_MACHINE, KEY_QUERY_VALUE
    ''' and REG_SZ are passed, all by the two range lookup methods that read the Software Mode
    ''' value.
    ''' </summary>
    Private Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Private Const HKEY_CURRENT_USER As Integer = &H80000001
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const HKEY_USERS As Integer = &H80000003
    Private Const ERROR_SUCCESS As Short = 0
    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const STANDARD_RIGHTS_READ As Integer = &H20000
    Private Const STANDARD_RIGHTS_WRITE As Integer = &H20000
    Private Const STANDARD_RIGHTS_EXECUTE As Integer = &H20000
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Private Const STANDARD_RIGHTS_ALL As Integer = &H1F0000
    Private Const KEY_QUERY_VALUE As Short = &H1S
    Private Const KEY_SET_VALUE As Short = &H2S
    Private Const KEY_CREATE_SUB_KEY As Short = &H4S
    Private Const KEY_ENUMERATE_SUB_KEYS As Short = &H8S
    Private Const KEY_NOTIFY As Short = &H10S
    Private Const KEY_CREATE_LINK As Short = &H20S
    Private Const KEY_READ As Boolean = True
    Private Const REG_DWORD As Short = 4
    Private Const REG_BINARY As Short = 3
    Private Const REG_SZ As Short = 1
    ''' <summary>
    ''' These flags choose which board sides get a sequence. CreateComponent returns True without
    ''' writing anything for a row whose side is disabled, so disabling a side silently drops its
    ''' components.
    ''' </summary>
    Public TopSequence As Boolean
    Public BottomSequence As Boolean
    ''' <summary>
    ''' List box that receives every status line. It must be assigned before any method that reports
    ''' status. Otherwise OutputStatus throws a null reference inside its own Try and shows a
    ''' message box instead.
    ''' </summary>
    Public ResultsObject As ListBox

    Public FilePath As String
    Public BoardPath As String
    ''' <summary>
    ''' CreateComponents writes HatTopLog.txt and HatBottomLog.txt into this folder.
    ''' BoardUnitOfMeasure is the target unit passed to ConvertCoordnate when the grid size is
    ''' computed.
    ''' </summary>
    Public BoardCurrentPath As String
    Public CADPath As String
    Public BoardUnitOfMeasure As String
    ''' <summary>
    ''' Created in the constructor and used only to create the two log files. Both log streams are
    ''' opened by CreateComponents and closed at its end. The sequence, component, pin and range
    ''' methods all write to them, so they may only run inside that window.
    ''' </summary>
    Private FsoSOLRAZO As Scripting.FileSystemObject
    Private tsTopLog As Scripting.TextStream
    Private tsBottomLog As Scripting.TextStream

#End Region

#Region "Global Property Variables"
    Private mvarFilePath As String
    Private mvarComponentRecordCount As Integer
    Private mvarPinRecordCount As Integer
    Private mvarResultsObject As Object

    Private mvarUnitOfMeasure As String
    Private mvarSourceFile As String

#End Region

    Private m_SequenceOrderNumber As Integer = 0
    ''' <summary>
    ''' Per-side running order numbers written into each new component row. They start at 0, so the
    ''' first component on a side gets 1. They are never reset here, so a second CreateComponents
    ''' run on the same instance keeps counting up. CreateComponentPins also advances the counter
    ''' of the component's side when it splits a large component.
    ''' </summary>
    Private m_TopComponentOrderNumber As Integer = 0
    Private m_BottomComponentOrderNumber As Integer = 0
    ''' <summary>
    ''' Reset to 0 whenever a component or a split part of one is created.
    ''' </summary>
    Private m_PinOrderNumber As Integer


    '*****************************************
    ' Range Information
    '*****************************************

    Private gbRange1Enabled As Boolean
    Private gsRange1Name As String
    Private glRange1Voltage As Integer
    Private glRange1Resistance As Integer
    Private glRange1Frequency As Integer

    Private gbRange2Enabled As Boolean
    Private gsRange2Name As String
    Private glRange2Voltage As Integer
    Private glRange2Resistance As Integer
    Private glRange2Frequency As Integer

    Private gbRange3Enabled As Boolean
    Private gsRange3Name As String
    Private glRange3Voltage As Integer
    Private glRange3Resistance As Integer
    Private glRange3Frequency As Integer

    Private gbRange4Enabled As Boolean
    Private gsRange4Name As String
    Private glRange4Voltage As Integer
    Private glRange4Resistance As Integer
    Private glRange4Frequency As Integer

    ''' <summary>
    ''' ANSI registry entry points, used by GetRangeResistance and GetRangeFrequency to read one
    ''' string value. The data buffer is passed as a preallocated String, and lpcbData goes in as
    ''' the buffer size and comes back as the number of bytes written.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer

    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer

    ''' <summary>
    ''' Reads the tab-separated component list. The first line is taken as headers and discarded.
    ''' Each later non-empty line is split on tabs, checked, and appended to ComponentLines when it
    ''' has a name, a positive pin count and a side of TOP or BOTTOM. Rejected rows are reported
    ''' only in the list box, because every call passes bLog False. The result is True whenever no
    ''' exception occurs, including when the file does not exist.
    ''' </summary>
    Public Function ReadHATTextFile(ByVal sFilePath As String) As Boolean

        Dim bReturn As Boolean                  ' Function return.
        Dim bValidPackage As Boolean            ' Set to True if a valid package found.
        Dim iComponentCounter As Integer        ' Used to track the number of component lines.
        Dim tsSOLRAZO As StreamReader               ' Text stream.
        Dim iLineCounter As Integer             ' Tracks the current line number from the Hat file.
        Dim saLineArray() As String             ' Array of strings from the Hat file.
        Dim sReadLine As String                 ' String from the Hat file.

        Try

            ' Set up some variables.
            iComponentCounter = 0
            iLineCounter = 0

            ' A missing file skips all reading and the method still returns True, leaving
            ' ComponentLines as it was.
            If IO.File.Exists(sFilePath) = True Then

                ' Set up a stream to read from the Hat File.
                tsSOLRAZO = New StreamReader(sFilePath)

                If tsSOLRAZO IsNot Nothing Then

                    ' Each pass reads exactly one line: the header in the Else branch on the first
                    ' pass and a data row afterwards. This keeps iLineCounter in step with the
                    ' physical line number.
                    Do Until tsSOLRAZO.EndOfStream = True

                        ' Vb6  Array replacing function
                        Array.Resize(Of String)(saLineArray, 0)

                        ' First line of the HAT file is the headers, skip it for now.
                        If iLineCounter > 0 Then

                            ' Read one line from the file.
                            sReadLine = tsSOLRAZO.ReadLine

                            If sReadLine IsNot Nothing Then

                                ' Empty lines are skipped without a status message.
                                If sReadLine <> "" Then

                                    ' Split the single line.
                                    saLineArray = sReadLine.Split(vbTab)

                                    If Not saLineArray Is Nothing Then
                                        ' Indices 0 through 16 are read below, so a row needs at
                                        ' least 17 tab-separated fields. Any fields after the
                                        ' seventeenth are ignored.
                                        If saLineArray.Length < 17 Then
                                            OutputStatus("Line: " & iLineCounter.ToString & " skipped. Less than 16 fields", False, True)

                                        ElseIf saLineArray(0) = "" And saLineArray(1) = "" And saLineArray(15) = "" Then
                                            ' Reached only when the name, the pin count and the
                                            ' side are all empty. Rows with just some of them
                                            ' empty fall through to the checks below.
                                            OutputStatus("Line: " & iLineCounter.ToString & " skipped. Component Name, Number of Pins and/or Side blank.", False, True)

                                        ' Check for valid components.
                                        ElseIf saLineArray(0) <> "" Then

                                            ' Component must have pins.
                                            If Val(saLineArray(1)) > 0 Then

                                                ' Must be a valid side.
                                                If (saLineArray(15).ToUpper = "TOP") Or (saLineArray(15).ToUpper = "BOTTOM") Then

                                                    ' Pin count must be greater than zero.
                                                    If CInt(Val(saLineArray(1))) > 0 Then

                                                        ' Everything checks out, valid component so redimension
                                                        ' and update the array.
                                                        ReDim Preserve ComponentLines(iComponentCounter)

                                                        ComponentLines(iComponentCounter).ComponentName = saLineArray(0)
                                                        ' Val reads the leading number of the text and CInt
                                                        ' rounds half to even. So 14 pins gives 14, 2.5
                                                        ' gives 2 and 3.5 gives 4.
                                                        ComponentLines(iComponentCounter).NumberOfPins = CInt(Val(saLineArray(1)))

                                                        ' Order Number should start as 1 in the Hat file this breaks 
                                                        ' the component sequence.
                                                        If saLineArray(2) = "" Or Val(saLineArray(2)) = 0 Then
                                                            ' A blank or zero order number is replaced by the
                                                            ' row's 1-based position among accepted rows. For
                                                            ' example, the third accepted row gets 3. Any other
                                                            ' text, such as 7a, is kept as written.
                                                            ComponentLines(iComponentCounter).OrderNumber = (iComponentCounter + 1).ToString
                                                        Else
                                                            ComponentLines(iComponentCounter).OrderNumber = saLineArray(2)
                                                        End If

                                                        ComponentLines(iComponentCounter).PartNumber = saLineArray(3)

                                                        ' Only the text FALSE, in any letter case, turns
                                                        ' testing off. A blank cell and any other text, such
                                                        ' as no or 0, both give True.
                                                        If saLineArray(4) <> "" Then
                                                            If saLineArray(4).ToUpper = "FALSE" Then
                                                                ComponentLines(iComponentCounter).Test = False
                                                            Else
                                                                ComponentLines(iComponentCounter).Test = True
                                                            End If
                                                        Else
                                                            ComponentLines(iComponentCounter).Test = True
                                                        End If

                                                        If saLineArray(5) <> "" Then
                                                            bValidPackage = False

                                                            ' The package text must equal one entry of Package.
                                                            ' The first match ends the search, and no match
                                                            ' leaves bValidPackage False, so the row gets Multi.
                                                            For Each sPackage As String In Package
                                                                If sPackage = saLineArray(5) Then
                                                                    bValidPackage = True
                                                                    Exit For
                                                                End If
                                                            Next sPackage

                                                            If bValidPackage = True Then
                                                                ComponentLines(iComponentCounter).Package = saLineArray(5)
                                                            Else
                                                                ComponentLines(iComponentCounter).Package = "Multi"
                                                            End If
                                                        Else
                                                            ComponentLines(iComponentCounter).Package = "Multi"
                                                        End If

                                                        ' The remaining columns are copied as raw text with
                                                        ' no checks. Side is already known to be TOP or
                                                        ' BOTTOM in some letter case.
                                                        ComponentLines(iComponentCounter).PinSpacing = saLineArray(6)
                                                        ComponentLines(iComponentCounter).Type = saLineArray(7)
                                                        ComponentLines(iComponentCounter).PartPackage = saLineArray(8)
                                                        ComponentLines(iComponentCounter).PosPartTol = saLineArray(9)
                                                        ComponentLines(iComponentCounter).NegPartTol = saLineArray(10)
                                                        ComponentLines(iComponentCounter).PartValue = saLineArray(11)
                                                        ComponentLines(iComponentCounter).Replacement = saLineArray(12)
                                                        ComponentLines(iComponentCounter).Supplier = saLineArray(13)
                                                        ComponentLines(iComponentCounter).Rotation = saLineArray(14)
                                                        ComponentLines(iComponentCounter).Side = saLineArray(15)
                                                        ComponentLines(iComponentCounter).Height = saLineArray(16)

                                                        ' The counter moves only for accepted rows, so
                                                        ' ComponentLines has no gaps and its length equals
                                                        ' the counter.
                                                        iComponentCounter += 1

                                                    Else
                                                        ' Reached when column 1 reads as a fraction no
                                                        ' larger than one half. For example, 0.4 passes the
                                                        ' Val check above because 0.4 is above 0, but CInt
                                                        ' rounds it to 0.
                                                        OutputStatus("Line: " & iLineCounter.ToString & " Component: " & saLineArray(0) & " has zero pins !!!", False, True)
                                                        ' Just continue with the next component.
                                                    End If

                                                Else
                                                    OutputStatus("Line: " & iLineCounter.ToString & " Component: " & saLineArray(0) & " has an invalid Side !!!", False, True)
                                                    ' Just continue with the next component.
                                                End If

                                            Else
                                                OutputStatus("Line: " & iLineCounter.ToString & " Component: " & saLineArray(0) & " has an invalid Number Of Pins !!!", False, True)
                                                ' Just continue with the next component.
                                            End If

                                        Else
                                            OutputStatus("Line: " & iLineCounter.ToString & " has an invalid Component Name", False, True)
                                            ' Just continue with the next component.
                                        End If

                                    End If


                                End If
                            End If

                        Else
                            ' Must be the first line, read it in to get the headers.
                            saLineArray = tsSOLRAZO.ReadLine.Split(vbTab)

                        End If

                        ' Runs for every line read: the header, blank lines, rejected rows and
                        ' accepted rows.
                        iLineCounter += 1

                    Loop

                End If

            End If

            ' Set the return.
            bReturn = True

        Catch ex As Exception
            ' An exception, for example a file read error, shows a message box and leaves the
            ' result False. Rows accepted before the failure stay in ComponentLines.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        Finally
            If tsSOLRAZO IsNot Nothing Then
                tsSOLRAZO.Close()
            End If
        End Try

        Return bReturn

    End Function


    Public Function ReadExcelFile(ByVal sFilePath As String) As Boolean

    End Function

    ''' <summary>
    ''' Counts the entries in ComponentLines and sums their pin counts, then shows both totals in
    ''' the list box. It changes nothing, so it can run any number of times between reading and
    ''' importing.
    ''' </summary>
    Public Function PreScanComponentLines() As Boolean

        Dim bReturn As Boolean               ' Function return.
        Dim bValidLine As Boolean
        Dim iTotalPinCount As Integer
        Dim iTotalComponentCount As Integer
        Dim iTotalLineCount As Integer

        Try
            bReturn = True
            iTotalPinCount = 0
            iTotalComponentCount = 0
            iTotalLineCount = 0

            ' When no row was accepted, only a message is shown and no totals are printed.
            If ComponentLines Is Nothing Then
                OutputStatus("No valid lines to import!", False, True)
            Else

                For Each lLoop As ComponentLine In ComponentLines
                    iTotalLineCount += 1
                    bValidLine = True
                    ' Every entry counts as a component, so the count always equals the length of
                    ' ComponentLines.
                    iTotalComponentCount += 1

                    ' Confirm that the important information exists.
                    If lLoop.ComponentName = "" And lLoop.NumberOfPins = 0 And lLoop.Side = "" Then
                        ' Invalid Line.
                    End If

                    ' For example, three entries with 2, 2 and 16 pins report Component Count 3
                    ' and Total Pin Count 20.
                    iTotalPinCount += lLoop.NumberOfPins
                Next lLoop
                OutputStatus("Component Count: " & iTotalComponentCount.ToString, False, True)
                OutputStatus("Total Pin Count: " & iTotalPinCount.ToString, False, True)

                If bReturn = True Then
                    OutputStatus("PreScan Complete!", False, True)
                Else
                    OutputStatus("PreScan Complete **WITH ERRORS** !", False, True)
                End If

            End If

            Return bReturn

        Catch ex As Exception
            ' Exit Function here returns the default False.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Drives the whole import. It opens both log files, creates the enabled side sequences, and
    ''' then creates every component with its pins and ranges. The sequences must come first,
    ''' because their ids and names come back through ByRef arguments and are stored in each
    ''' component row. A failed sequence stops everything before any component is created. A failed
    ''' component is reported and the loop moves on.
    ''' </summary>
    Public Function CreateComponents() As Boolean

        Dim bCreatedAllComponents As Boolean
        Dim sTopSequenceID As String
        Dim sBottomSequenceID As String
        Dim sTopSequenceName As String
        Dim sBottomSequenceName As String

        Try
            sTopSequenceID = ""
            sTopSequenceName = ""
            sBottomSequenceID = ""
            sBottomSequenceName = ""

            ' Both logs are created even when a side is disabled. The True argument overwrites any
            ' logs from an earlier run in the same folder.
            tsTopLog = FsoSOLRAZO.CreateTextFile(BoardCurrentPath & "\" & "HatTopLog.txt", True)
            tsBottomLog = FsoSOLRAZO.CreateTextFile(BoardCurrentPath & "\" & "HatBottomLog.txt", True)

            ' Set to False when any component fails.
            bCreatedAllComponents = True

            ' Adding Sequence Data.
            If TopSequence = True Then

                ' The True argument asks for a sequence related to Components rather than Nets.
                If CreateTopSequence(sTopSequenceID, sTopSequenceName, True) = False Then
                    OutputStatus("Failed to Create Top Sequence", False, True)

                    ' Both streams are closed before leaving, so log text written so far is
                    ' flushed to disk.
                    If Not tsTopLog Is Nothing Then
                        tsTopLog.Close()
                    End If
                    If Not tsBottomLog Is Nothing Then
                        tsBottomLog.Close()
                    End If

                    CreateComponents = False
                    Exit Function
                End If

            End If

            ' Same handling for the bottom side. The top sequence, if created, is kept in the
            ' database.
            If BottomSequence = True Then

                If CreateBottomSequence(sBottomSequenceID, sBottomSequenceName, True) = False Then
                    OutputStatus("Failed to Create Bottom Sequence", False, True)

                    If Not tsTopLog Is Nothing Then
                        tsTopLog.Close()
                    End If
                    If Not tsBottomLog Is Nothing Then
                        tsBottomLog.Close()
                    End If

                    CreateComponents = False
                    Exit Function
                End If

            End If



            ' ComponentLines must already be filled by ReadHATTextFile. If it is Nothing, this
            ' loop throws and the Catch shows a message box. A disabled side leaves its sequence
            ' id empty, but CreateComponent skips that side's rows before reading the id.
            For Each lLoop As ComponentLine In ComponentLines

                ' Creating the component in the database.

                If CreateComponent(lLoop, sTopSequenceName, sBottomSequenceName, tsTopLog, tsBottomLog, sTopSequenceID, sBottomSequenceID) = False Then
                    ' A failed component is reported and the loop continues with the next one.
                    OutputStatus("Failed to create " & lLoop.ComponentName, False, True)
                    bCreatedAllComponents = False
                End If

            Next lLoop

            ' Shown after the loop whether or not components failed. The per-component messages
            ' above tell which ones did.
            OutputStatus("Import Complete", False, True)

            ' Closing flushes the log text written during the run.
            If Not tsTopLog Is Nothing Then
                tsTopLog.Close()
            End If

            If Not tsBottomLog Is Nothing Then
                tsBottomLog.Close()
            End If

            CreateComponents = bCreatedAllComponents

        Catch ex As Exception
            ' An exception anywhere, for example a missing folder in BoardCurrentPath, ends up
            ' here.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            If Not tsTopLog Is Nothing Then
                tsTopLog.Close()
            End If
            If Not tsBottomLog Is Nothing Then
                tsBottomLog.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Creates one component row and then its pins. It first checks that the row's side is enabled
    ''' and returns True at once if it is not. Otherwise it loads the component defaults, fills a
    ''' parameter array sized to the Components table from the row and the defaults, and calls
    ''' AddComponent. On success it passes the new id to CreateComponentPins. It writes to the log
    ''' of the row's side.
    ''' </summary>
    Public Function CreateComponent(ByVal stComponentLine As ComponentLine, ByRef sTopSequenceName As String, ByRef sBottomSequenceName As String, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sTopSequenceID As String, ByRef sBottomSequenceId As String) As Boolean

        Dim iReturn As Integer
        Dim bCreatingSide As Boolean
        Dim bReturn As Boolean
        Dim lReturnId As Integer
        Dim lHGrid As Double
        Dim sComponentId As String
        Dim sDefaultsRegistry As String
        Dim saDefaults() As String

        Dim sHGrid As String
        Dim tsCurrentFile As Scripting.TextStream

        Try

            ' The side is compared without regard to letter case. Because ReadHATTextFile accepts
            ' only TOP or BOTTOM, the Else branch covers rows whose side is disabled.
            If stComponentLine.Side.ToUpper = "TOP" And TopSequence = True Then
                bCreatingSide = True
            ElseIf stComponentLine.Side.ToUpper = "BOTTOM" And BottomSequence = True Then
                bCreatingSide = True
            Else
                bCreatingSide = False
            End If

            If bCreatingSide = True Then

                ' Get the current defaults that are set in the File \ Options Menu.
                sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\Component", "Options")

                If sDefaultsRegistry <> "" Then
                    saDefaults = Split(sDefaultsRegistry, vbTab)
                Else
                    'assign defaults 
                    ReDim saDefaults(10)
                    ' Fallback values when nothing is saved. Index 2 is left Nothing, so position
                    ' 11 of the row is stored as Nothing in that case.
                    saDefaults(3) = "0"
                    saDefaults(4) = "Recheck"
                    saDefaults(5) = "None"
                    saDefaults(6) = "True"
                    saDefaults(7) = "False"
                    saDefaults(9) = "3"
                    saDefaults(10) = "100"
                End If

                ' Sized to the table's column count. Positions 0 to 32 are filled below, so the
                ' table must have at least 33 columns. Any positions after 32 stay Nothing.
                Dim vaParameters(m_WorkstationDB.GetColumnCount("Components") - 1) As Object

                ' The key is left empty, and the new id comes back through lReturnId.
                vaParameters(0) = vbNullString

                If stComponentLine.Side.ToUpper = "TOP" Then
                    tsCurrentFile = tsTopLog
                    ' The sequence id text from CreateComponents is converted here. It is never
                    ' empty for an enabled side, because CreateComponents stops when a sequence
                    ' cannot be created.
                    vaParameters(1) = CLng(sTopSequenceID)
                Else
                    tsCurrentFile = tsBottomLog
                    vaParameters(1) = CLng(sBottomSequenceId)
                End If

                tsCurrentFile.WriteLine("Component: " & stComponentLine.ComponentName)
                vaParameters(2) = stComponentLine.ComponentName
                vaParameters(3) = ""
                vaParameters(4) = stComponentLine.PartNumber

                tsCurrentFile.WriteLine("  Replacement: " & stComponentLine.PartNumber)
                vaParameters(5) = ""
                vaParameters(6) = stComponentLine.Package
                vaParameters(7) = stComponentLine.PartNumber
                vaParameters(8) = stComponentLine.PartPackage

                tsCurrentFile.WriteLine("  Part Package: " & stComponentLine.PartPackage)
                ' Positions 9, 11 and 12 take saved defaults 5, 2 and 4. With no saved string they
                ' get None, Nothing and Recheck.
                vaParameters(9) = saDefaults(5)
                vaParameters(10) = stComponentLine.NumberOfPins
                tsCurrentFile.WriteLine("  Number Of Pins: " & CStr(stComponentLine.NumberOfPins))
                vaParameters(11) = saDefaults(2)
                vaParameters(12) = saDefaults(4)

                ' Convert defaults for HGrid size.
                Select Case CInt(saDefaults(3))
                    Case 0
                        lHGrid = 8
                    Case 1
                        lHGrid = 16
                    Case 2
                        lHGrid = 24
                    Case 3
                        lHGrid = 48
                    Case Else
                        lHGrid = 0
                End Select
                lHGrid = ConvertCoordnate("MILS", BoardUnitOfMeasure, lHGrid)
                ' The format keeps up to five decimals and drops trailing zeros. A value of 8 is
                ' stored as the text 8, and 0.203200 would be stored as 0.2032.
                sHGrid = Format(lHGrid, "0.#####")
                vaParameters(13) = sHGrid

                ' CBool accepts True or False text in any letter case. Other text throws and the
                ' component is logged as failed.
                vaParameters(14) = CBool(saDefaults(7))
                vaParameters(15) = CBool(saDefaults(6))
                vaParameters(16) = stComponentLine.PartValue
                vaParameters(17) = stComponentLine.PosPartTol
                vaParameters(18) = stComponentLine.NegPartTol
                ' Val reads the leading number of the text, so the fallback defaults give 100 here
                ' and 3 on the next line.
                vaParameters(19) = CInt(Val(saDefaults(10)))
                vaParameters(20) = CInt(Val(saDefaults(9)))
                vaParameters(21) = 0
                vaParameters(22) = 0
                vaParameters(23) = 0

                ' Each side numbers its components separately. For example, top rows T1, T2 and
                ' bottom row B1 get 1, 2 and 1. The counters go up before the database call, so a
                ' failed add still uses up a number.
                If stComponentLine.Side.ToUpper = "TOP" Then
                    m_TopComponentOrderNumber += 1
                    vaParameters(24) = m_TopComponentOrderNumber
                Else
                    m_BottomComponentOrderNumber += 1
                    vaParameters(24) = m_BottomComponentOrderNumber
                End If

                vaParameters(25) = "Component"
                ' DBNull stores a database null in these two columns, not an empty value.
                vaParameters(26) = DBNull.Value
                vaParameters(27) = DBNull.Value
                vaParameters(28) = False
                vaParameters(29) = stComponentLine.Rotation
                vaParameters(30) = stComponentLine.Side
                vaParameters(31) = stComponentLine.Height
                vaParameters(32) = stComponentLine.Test

                ' A status of 0 means success, and lReturnId then holds the new component id.
                iReturn = m_WorkstationDB.AddComponent(vaParameters, lReturnId)

                If iReturn = 0 Then
                    sComponentId = lReturnId.ToString
                    ' A fresh component starts its pin numbering again.
                    m_PinOrderNumber = 0

                    ' A status of 0 with an id of -1 is still treated as a failure and written to
                    ' the log.
                    If CInt(sComponentId) = -1 Then
                        tsCurrentFile.WriteLine("Unable to add Component: " & stComponentLine.ComponentName)
                        CreateComponent = False
                        Exit Function
                    Else
                        ' The pin result is not checked here. Pin failures appear in the list box
                        ' and the log, but this method still returns True.
                        CreateComponentPins(tsTopLog, tsBottomLog, sComponentId, stComponentLine)
                    End If

                Else
                    ' A nonzero status returns False without a log entry. CreateComponents then
                    ' reports the failure by component name.
                    CreateComponent = False
                    Exit Function
                End If

            End If

            ' If we got this far then we were successful.
            bReturn = True

        Catch ex As Exception
            ' The log is chosen by side again, because the exception may occur before
            ' tsCurrentFile was assigned.
            If stComponentLine.Side.ToUpper = "TOP" Then
                tsCurrentFile = tsTopLog
            Else
                tsCurrentFile = tsBottomLog
            End If
            tsCurrentFile.WriteLine("Hat File Create Component: " & ex.Message)
            ' Set the return.
            bReturn = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Creates the TOP sequence row and its companion records. It loads the sequence defaults,
    ''' fills a row sized to the Sequences table and calls AddSequence. On success it returns the
    ''' new id and the name TOP through the ByRef arguments. It then adds one instruction record and
    ''' four alignment records named Top1, Top2, TopZ1 and TopZ2, all with values 0 and 0. tsTopLog
    ''' must already be open.
    ''' </summary>
    Public Function CreateTopSequence(ByRef sTopSequenceID As String, ByRef sTopSequenceName As String, ByVal bComponentSequence As Boolean) As Boolean

        Dim bReturn As Boolean
        Dim iReturn As Integer
        Dim lReturnId As Integer
        Dim iOrderNumber As Integer
        Dim sDefaultsRegistry As String
        Dim saDefaults() As String
        Dim vaParameters() As Object
        Dim sInstruction As String
        Dim sSlot As String

        Try
            ' First log in the TOP Log file.
            tsTopLog.WriteLine("Create Top Side Sequence Record")

            ' Assume success.
            bReturn = True

            ' => Sequence Creation
            sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\Sequence", "Options")

            ' Saved defaults need at least 18 tab-separated fields, since indices up to 17 are
            ' read. The fallback array leaves indices 0, 1, 6 and 10 as Nothing, and none of these
            ' are read below.
            If sDefaultsRegistry <> "" Then
                saDefaults = Split(sDefaultsRegistry, vbTab)
            Else
                ReDim saDefaults(18)
                saDefaults(2) = "False"
                saDefaults(3) = "True"
                saDefaults(4) = "False"
                saDefaults(5) = "False"
                saDefaults(7) = "Same"
                saDefaults(8) = "False"
                saDefaults(9) = "Sequence"
                saDefaults(11) = "0"
                saDefaults(12) = "True"
                saDefaults(13) = "False"
                saDefaults(14) = "False"
                saDefaults(15) = "False"
                saDefaults(16) = "False"
                saDefaults(17) = "False"
            End If

            '=> Sequence Main
            ReDim vaParameters(m_WorkstationDB.GetColumnCount("Sequences") - 1)
            '=> Primary Key
            vaParameters(0) = vbNullString
            '=> Board Id
            vaParameters(1) = 1
            '=> Name --TOP
            vaParameters(2) = "TOP"
            ' Returned to the caller, who passes it on to every component.
            sTopSequenceName = "TOP"
            '=> RelateTo --Components
            tsTopLog.WriteLine("  Sequence Name: " & "TOP")

            ' CreateComponents always passes True, which relates the sequence to Components. False
            ' gives Nets.
            If bComponentSequence = True Then

                vaParameters(3) = "Components"

            Else

                vaParameters(3) = "Nets"

            End If

            '=> Side --Top
            tsTopLog.WriteLine("  Side: " & "TOP")
            ' For example, SlotTop 1 stores Middle, and SlotTop 7 stores Bad Slot.
            Select Case SlotTop
                Case 0
                    sSlot = "Top"
                Case 1
                    sSlot = "Middle"
                Case 2
                    sSlot = "Bottom"
                Case 3
                    sSlot = "Base"
                Case Else
                    sSlot = "Bad Slot"
            End Select
            vaParameters(4) = sSlot

            '=> Probe --Top
            vaParameters(5) = "Top"
            '=> Bounds Inspection --Same

            vaParameters(6) = CBool(saDefaults(2))

            '=> Repeat Component --Self Node component

            vaParameters(7) = saDefaults(7)

            '=> Diagnose By Part
            vaParameters(8) = CBool(saDefaults(8))
            '=> Diagnose Options
            vaParameters(9) = CBool(saDefaults(4))
            '=> Diagnose Special Instructions
            vaParameters(10) = ""
            '=> Retest Count
            vaParameters(11) = saDefaults(9)
            '=> Go On Error
            vaParameters(12) = CBool(saDefaults(5))
            '=> Custom Programs Tester
            iOrderNumber = 1
            ' Positions 13 to 16 are always 0 for a new sequence.
            vaParameters(13) = 0
            '=> Custom Programs External
            vaParameters(14) = 0
            '=> Sampled Pins
            vaParameters(15) = 0
            '=> Sampled Net List
            vaParameters(16) = 0
            '=> Show Immunity After Learn
            vaParameters(17) = CBool(saDefaults(3))
            '=> Order Number
            vaParameters(18) = m_WorkstationDB.GetNextSequenceOrderNumber()
            '=> Continue Search from Last Flags
            vaParameters(19) = CBool(saDefaults(12))
            '=> Reset Component Library From Disk Flags
            vaParameters(20) = CBool(saDefaults(13))
            '=> Reset Pin Library From Disk Flags
            vaParameters(21) = CBool(saDefaults(14))
            '=> Compare ALL Pins on a Learn Flags
            vaParameters(22) = CBool(saDefaults(15))
            '=> Use Pattern Matching Technology Flags
            vaParameters(23) = CBool(saDefaults(16))
            '=> View Expert Pin Filter on Warning Flags
            vaParameters(24) = CBool(saDefaults(17))

            ' A status of 0 means success, and lReturnId then holds the new sequence id.
            iReturn = m_WorkstationDB.AddSequence(vaParameters, lReturnId)

            If iReturn = 0 Then

                ' Stored as text. CreateComponent later converts it back with CLng for each top
                ' component.
                sTopSequenceID = lReturnId.ToString

                '=> Sequence Instructions
                For iCount As Integer = 0 To vaParameters.Length - 1
                    ' Clears the array before it is redimensioned for the instruction record. Only
                    ' positions 1 and 2 are filled, and position 0 is left Nothing.
                    vaParameters(iCount) = Nothing
                Next iCount
                ReDim vaParameters(m_WorkstationDB.GetColumnCount("SequenceInstructions"))

                ' Appends a label and the slot name again. For SlotTop 1 the text becomes Middle
                ' followed by four spaces, then Top Side Slot: Middle. For an out-of-range slot
                ' nothing is appended after the label.
                sSlot += "    Top Side Slot: "

                Select Case SlotTop
                    Case 0
                        sSlot += "Top "
                    Case 1
                        sSlot += "Middle "
                    Case 2
                        sSlot += "Bottom "
                    Case 3
                        sSlot += "Base "
                End Select

                ' Wraps the text in a minimal RTF group: an opening brace with rtf1, a line break,
                ' the text and a closing brace.
                sInstruction = "{\rtf1" & vbCrLf & sSlot & "}"


                vaParameters(1) = CInt(sTopSequenceID)
                ' Stored as UTF-16 little-endian bytes, two bytes per character.
                vaParameters(2) = System.Text.Encoding.Unicode.GetBytes(sInstruction)
                tsTopLog.WriteLine("  Instructions: " & sInstruction)

                ' The results of the instruction and alignment calls are not checked, so a failure
                ' here still leaves the method returning True.
                m_WorkstationDB.AddSequenceInstructions(vaParameters, lReturnId)

                '=> Sequence Alignment
                For iCount As Integer = 0 To vaParameters.Length - 1
                    vaParameters(iCount) = Nothing
                Next iCount
                ReDim vaParameters(m_WorkstationDB.GetColumnCount("SequenceAlignments"))

                ' The same array is reused for all four alignment records. Positions 1 to 4 are
                ' overwritten before each call, and only the names differ.
                vaParameters(1) = CInt(sTopSequenceID)
                vaParameters(2) = "Top1"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sTopSequenceID)
                vaParameters(2) = "Top2"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sTopSequenceID)
                vaParameters(2) = "TopZ1"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sTopSequenceID)
                vaParameters(2) = "TopZ2"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)

                tsTopLog.WriteLine(sInstruction)
                bReturn = True
            Else
                ' Got an error response from the database.
                sDefaultsRegistry = m_WorkstationDB.GetDatabaseErrorMessage(iReturn)
                tsTopLog.WriteLine("Error: " & sDefaultsRegistry & " Create Top Side Sequence Record FAILED***")
                ' Exit Function returns False, and CreateComponents closes both logs and stops.
                bReturn = False
                Exit Function
            End If


        Catch ex As Exception
            ' An exception logs the message and returns False. This includes a saved default that
            ' CBool cannot read.
            tsTopLog.WriteLine("Hat File Create Top Sequence: " & ex.Message)
            ' Set the return.
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Mirror of CreateTopSequence for the BOTTOM side, using SlotBottom, the probe Bottom and
    ''' alignment names Bottom1, Bottom2, BottomZ1 and BottomZ2. Unlike the top version, it writes
    ''' no Side line to the log. Its instruction text is only the slot name, with no appended label.
    ''' tsBottomLog must already be open.
    ''' </summary>
    Public Function CreateBottomSequence(ByRef sBottomSequenceId As String, ByRef sBottomSequenceName As String, ByVal bComponentSequence As Boolean) As Boolean

        Dim bReturn As Boolean
        Dim iReturn As Integer
        Dim lReturnId As Integer
        Dim iOrderNumber As Integer
        Dim sDefaultsRegistry As String
        Dim saDefaults() As String
        Dim vaParameters() As Object
        Dim sInstruction As String

        Try
            '=> Create Bottom Sequence record
            tsBottomLog.WriteLine("Create Bottom Side Sequence Record")


            '=> Sequence Main
            sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\Sequence", "Options")
            ' Same default fields as the top side. A saved string needs at least 18 fields.
            If sDefaultsRegistry <> "" Then
                saDefaults = Split(sDefaultsRegistry, vbTab)
            Else
                ReDim saDefaults(18)
                saDefaults(2) = "False"
                saDefaults(3) = "True"
                saDefaults(4) = "False"
                saDefaults(5) = "False"
                saDefaults(7) = "Same"
                saDefaults(8) = "False"
                saDefaults(9) = "Sequence"
                saDefaults(11) = "0"
                saDefaults(12) = "True"
                saDefaults(13) = "False"
                saDefaults(14) = "False"
                saDefaults(15) = "False"
                saDefaults(16) = "False"
                saDefaults(17) = "False"
            End If
            '=> Size of Flags and Ranges.
            ReDim vaParameters(m_WorkstationDB.GetColumnCount("Sequences") - 1)
            '=> Primary Key
            vaParameters(0) = vbNullString
            '=> Board Id
            vaParameters(1) = 1
            '=> Name -- "BOTTOM"
            vaParameters(2) = "BOTTOM"
            sBottomSequenceName = "BOTTOM"
            '=> RelateTo --Components
            tsBottomLog.WriteLine("  Sequence Name: " & "BOTTOM")

            If bComponentSequence = True Then

                vaParameters(3) = "Components"

            Else

                vaParameters(3) = "Nets"

            End If

            '=> Side --Bottom
            Dim sSlot As String
            ' For example, SlotBottom 3 stores Base, and any value outside 0 to 3 stores Bad Slot.
            Select Case SlotBottom
                Case 0
                    sSlot = "Top"
                Case 1
                    sSlot = "Middle"
                Case 2
                    sSlot = "Bottom"
                Case 3
                    sSlot = "Base"
                Case Else
                    sSlot = "Bad Slot"
            End Select
            vaParameters(4) = sSlot
            '=> Probe --Bottom
            vaParameters(5) = "Bottom"
            '=> Bounds Inspection --Same
            vaParameters(6) = CBool(saDefaults(2))
            '=> Repeat Component --Self Node component
            vaParameters(7) = saDefaults(7)
            '=> Diagnose By Part
            vaParameters(8) = CBool(saDefaults(8))
            '=> Diagnose Options
            vaParameters(9) = CBool(saDefaults(4))
            '=> Diagnose Special Instructions
            vaParameters(10) = ""
            '=> Retest Count
            vaParameters(11) = saDefaults(9)
            '=> Go On Error
            vaParameters(12) = CBool(saDefaults(5))
            '=> Custom Programs Tester
            iOrderNumber = 1
            vaParameters(13) = 0
            '=> Custom Programs External
            vaParameters(14) = 0
            '=> Sampled Pins
            vaParameters(15) = 0
            '=> Sampled Net List
            vaParameters(16) = 0
            '=> Show Immunity After Learn
            vaParameters(17) = CBool(saDefaults(3))
            '=> Order Number
            vaParameters(18) = m_WorkstationDB.GetNextSequenceOrderNumber()
            '=> Continue Search from Last Flags
            vaParameters(19) = CBool(saDefaults(12))
            '=> Reset Component Library From Disk Flags
            vaParameters(20) = CBool(saDefaults(13))
            '=> Reset Pin Library From Disk Flags
            vaParameters(21) = CBool(saDefaults(14))
            '=> Compare ALL Pins on a Learn Flags
            vaParameters(22) = CBool(saDefaults(15))
            '=> Use Pattern Matching Technology Flags
            vaParameters(23) = CBool(saDefaults(16))
            '=> View Expert Pin Filter on Warning Flags
            vaParameters(24) = CBool(saDefaults(17))

            ' A status of 0 means success, and lReturnId then holds the new sequence id.
            iReturn = m_WorkstationDB.AddSequence(vaParameters, lReturnId)

            If iReturn = 0 Then

                ' Stored as text for CreateComponent, which converts it back with CLng for each
                ' bottom component.
                sBottomSequenceId = lReturnId.ToString

                '=> Sequence Instructions
                For iCount As Integer = 0 To vaParameters.Length - 1
                    vaParameters(iCount) = Nothing
                Next iCount
                ReDim vaParameters(m_WorkstationDB.GetColumnCount("SequenceInstructions"))
                ' For SlotBottom 3 the RTF text is the opening brace with rtf1, a line break, Base
                ' and the closing brace.
                sInstruction = "{\rtf1" & vbCrLf & sSlot & "}"

                vaParameters(1) = CInt(sBottomSequenceId)
                vaParameters(2) = System.Text.Encoding.Unicode.GetBytes(sInstruction)
                tsBottomLog.WriteLine("  Instructions: " & sInstruction)
                ' As on the top side, the results of the instruction and alignment calls are not
                ' checked.
                m_WorkstationDB.AddSequenceInstructions(vaParameters, lReturnId)

                '=> Sequence Alignment
                For iCount As Integer = 0 To vaParameters.Length - 1
                    vaParameters(iCount) = Nothing
                Next iCount
                ReDim vaParameters(m_WorkstationDB.GetColumnCount("SequenceAlignments"))

                ' The same array is reused for the four alignment records, and positions 1 to 4
                ' are overwritten each time.
                vaParameters(1) = CInt(sBottomSequenceId)
                vaParameters(2) = "Bottom1"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sBottomSequenceId)
                vaParameters(2) = "Bottom2"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sBottomSequenceId)
                vaParameters(2) = "BottomZ1"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                vaParameters(1) = CInt(sBottomSequenceId)
                vaParameters(2) = "BottomZ2"
                vaParameters(3) = 0
                vaParameters(4) = 0
                m_WorkstationDB.AddSequenceAlignment(vaParameters, lReturnId)
                tsBottomLog.WriteLine(sInstruction)

                bReturn = True

            Else
                ' Turns the database status into text for the log, using the defaults variable to
                ' hold it.
                sDefaultsRegistry = m_WorkstationDB.GetDatabaseErrorMessage(iReturn)
                tsBottomLog.WriteLine("Error: " & sDefaultsRegistry & " Create Bottom Side Sequence Record FAILED***")
                bReturn = False
                Exit Function

            End If

        Catch ex As Exception
            ' An exception logs the message and returns False, so CreateComponents closes the logs
            ' and stops.
            tsBottomLog.WriteLine("Hat File Create Bottom Sequence: " & ex.Message)
            ' Set the return.
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Creates up to four range records for one pin from the saved range defaults. Each range takes
    ''' eight consecutive default fields starting at its index times 8, plus one condition at 32
    ''' plus its index and one flag at 36 plus its index. For example, range 2 reads fields 8 to 15,
    ''' 33 and 37. A range is created only when its first field is the text True.
    ''' </summary>
    Private Function CreateRanges(ByVal sPinId As String, ByRef tsStream As Scripting.TextStream) As Boolean

        Dim bReturn As Boolean
        Dim iReturn As Integer
        Dim lReturnId As Integer
        Dim iPinCounter As Integer
        Dim iRangeCounter As Integer
        Dim iOrderNumber As Integer
        Dim sDefaultsRegistry As String
        Dim saDefaults() As String
        Dim saDefaultsTHP() As String
        Dim vaParameters() As Object

        Try

            ' Set the boolean flag. (Assume success).
            bReturn = True

            'Grab the Ranges defaults from the registry
            sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\Range", "Options")

            ' A saved range string needs at least 40 fields, since index 39 is the highest one
            ' read.
            If sDefaultsRegistry <> "" Then
                saDefaults = Split(sDefaultsRegistry, vbTab)
            Else
                'Ranges Short set to defaults
                ReDim saDefaults(39)

                ' The fallback enables ranges 1 and 2 and disables ranges 3 and 4.
                saDefaults(0) = "True"
                saDefaults(1) = "3"
                saDefaults(2) = "100"
                saDefaults(3) = "200"
                saDefaults(4) = "True"
                saDefaults(5) = "5"
                saDefaults(6) = "5"
                saDefaults(7) = "0"

                saDefaults(8) = "True"
                saDefaults(9) = "3"
                saDefaults(10) = "10K"
                saDefaults(11) = "200"
                saDefaults(12) = "True"
                saDefaults(13) = "5"
                saDefaults(14) = "5"
                saDefaults(15) = "0"

                saDefaults(16) = "False"
                saDefaults(17) = "3"
                saDefaults(18) = "1K"
                saDefaults(19) = "200"
                saDefaults(20) = "True"
                saDefaults(21) = "5"
                saDefaults(22) = "5"
                saDefaults(23) = "0"

                saDefaults(24) = "False"
                saDefaults(25) = "3"
                saDefaults(26) = "100K"
                saDefaults(27) = "200"
                saDefaults(28) = "True"
                saDefaults(29) = "5"
                saDefaults(30) = "5"
                saDefaults(31) = "0"

                'Set Range conditions to tracker
                saDefaults(32) = "Tracker"
                saDefaults(33) = "Tracker"
                saDefaults(34) = "Tracker"
                saDefaults(35) = "Tracker"

                'Set Dumb device flag to false
                saDefaults(36) = "False"
                'set Range up to false
                saDefaults(37) = "False"
                'set Diode check to false
                saDefaults(38) = "False"
                'set Current Limit Mode to false
                saDefaults(39) = "False"


            End If

            'Grab the defaults for Through hole pins
            sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\RangeTHP", "Options")

            ' Only the first four through-hole fields are read, and the same four values go into
            ' every range of the pin. A saved string therefore needs at least four fields.
            If sDefaultsRegistry <> "" Then
                saDefaultsTHP = Split(sDefaultsRegistry, vbTab)
            Else
                'Range TypeTicks set to defaults.
                ReDim saDefaultsTHP(23)

                saDefaultsTHP(0) = "False"
                saDefaultsTHP(1) = "False"
                saDefaultsTHP(2) = "False"
                saDefaultsTHP(3) = "False"

                saDefaultsTHP(4) = "False"
                saDefaultsTHP(5) = "False"
                saDefaultsTHP(6) = "False"
                saDefaultsTHP(7) = "False"

                saDefaultsTHP(8) = "False"
                saDefaultsTHP(9) = "False"
                saDefaultsTHP(10) = "False"
                saDefaultsTHP(11) = "False"

                saDefaultsTHP(12) = "False"
                saDefaultsTHP(13) = "False"
                saDefaultsTHP(14) = "False"
                saDefaultsTHP(15) = "False"


            End If

            ' Assume only one range for now - that is the number of Ranges available.
            iPinCounter = 1

            ' Create each of the ranges for the current Pin.
            ReDim vaParameters(m_WorkstationDB.GetColumnCount("Ranges") - 1)

            ' Create a Range.
            For iRangeCounter = 0 To 3

                ' The text is compared exactly with True. A saved value of true in lower case
                ' leaves the range disabled, even though CBool would accept it.
                If saDefaults(iRangeCounter * 8 + 0) = "True" Then
                    tsStream.WriteLine("  Range " & (iRangeCounter + 1).ToString & ": Enabled")

                    vaParameters(0) = vbNullString
                    ' Links the range to the pin created just before by CreatePin.
                    vaParameters(1) = sPinId
                    ' Numbers the ranges actually added to this pin, starting at 1 and moving up
                    ' only after a successful add. If range 1 is disabled and range 2 is enabled,
                    ' range 2 is stored as number 1.
                    vaParameters(2) = iPinCounter

                    vaParameters(3) = CBool(saDefaults(iRangeCounter * 8 + 0))
                    vaParameters(4) = saDefaults(iRangeCounter * 8 + 1)
                    vaParameters(5) = saDefaults(iRangeCounter * 8 + 2)
                    vaParameters(6) = saDefaults(iRangeCounter * 8 + 3)
                    vaParameters(7) = CBool(saDefaults(iRangeCounter * 8 + 4))

                    vaParameters(8) = 0
                    vaParameters(9) = 0
                    vaParameters(10) = 0
                    vaParameters(11) = 0
                    vaParameters(12) = 0
                    vaParameters(13) = 0

                    ' Val reads the leading number of the text, so the fallback 5 becomes 5.
                    vaParameters(14) = CInt(Val(saDefaults(iRangeCounter * 8 + 5)))
                    vaParameters(15) = CInt(Val(saDefaults(iRangeCounter * 8 + 6)))
                    vaParameters(16) = saDefaults(iRangeCounter * 8 + 7)
                    vaParameters(17) = CBool(saDefaultsTHP(0))
                    vaParameters(18) = False
                    vaParameters(19) = False
                    vaParameters(20) = False
                    vaParameters(21) = CBool(saDefaultsTHP(1))
                    vaParameters(22) = False
                    vaParameters(23) = False
                    vaParameters(24) = False
                    vaParameters(25) = CBool(saDefaultsTHP(2))
                    vaParameters(26) = False
                    vaParameters(27) = False
                    vaParameters(28) = False
                    vaParameters(29) = CBool(saDefaultsTHP(3))
                    vaParameters(30) = False
                    vaParameters(31) = False
                    vaParameters(32) = False
                    vaParameters(33) = ""
                    vaParameters(34) = ""

                    ' Range 1 reads fields 32 and 36, and range 4 reads fields 35 and 39.
                    vaParameters(35) = saDefaults(iRangeCounter + 32)
                    vaParameters(36) = CBool(saDefaults(iRangeCounter + 36))

                    vaParameters(37) = 1024
                    vaParameters(38) = 786
                    vaParameters(39) = 320
                    vaParameters(40) = 240

                    vaParameters(41) = 800
                    vaParameters(42) = 0
                    vaParameters(43) = False
                    vaParameters(44) = ""

                    vaParameters(45) = "0"

                    'Add the Range to the pin
                    iReturn = m_WorkstationDB.AddRange(vaParameters, lReturnId)
                    ' A status of 0 means success. The array is then cleared before the next
                    ' enabled range fills it again.
                    If iReturn = 0 Then

                        ' Add the range to the pin in the database.
                        For iCount As Integer = 0 To vaParameters.Length - 1
                            vaParameters(iCount) = Nothing
                        Next iCount

                        ' A status of 0 with an id of -1 stops at once and returns False, so later
                        ' ranges of this pin are not created.
                        If lReturnId = -1 Then
                            tsStream.WriteLine("  Range " & (iRangeCounter + 1).ToString & ": Id Error***")
                            Return False
                        End If

                        iPinCounter += 1
                        tsStream.WriteLine("  Range " & (iRangeCounter + 1).ToString & ": Added")
                    Else
                        ' An add error is only logged. The loop continues with the next range and
                        ' the result stays True.
                        tsStream.WriteLine("  Range " & (iRangeCounter + 1).ToString & ": Add Error " & _
                                           m_WorkstationDB.ErrorMessage(iReturn) & "***")
                    End If

                End If

            Next iRangeCounter

        Catch ex As Exception
            ' An exception, such as a short saved string or unreadable CBool text, logs the
            ' message and returns False.
            tsStream.WriteLine("Hat File Create Ranges: " & ex.Message)
            ' Set the return.
            bReturn = False
        End Try
        Return (bReturn)

    End Function

    ''' <summary>
    ''' Creates one pin row for a component, using the pin defaults. On success it returns the new
    ''' pin id through sPinId and creates the pin's ranges. It returns True only when the pin is
    ''' added with a real id and CreateRanges reports success. A nonzero status, an id of -1 or an
    ''' exception all leave the result False.
    ''' </summary>
    Public Function CreatePin(ByVal sComponentId As String, ByVal stComponentLine As ComponentLine, ByVal iPinNumber As Integer, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sPinId As String) As Boolean

        Dim iReturn As Integer
        Dim lReturnId As Integer
        Dim sDefaultsRegistry As String
        Dim saDefaults() As String
        Dim vaParameters() As Object
        Dim tsCurrentFile As Scripting.TextStream

        Try

            ' => Show Immunity Defaults
            sDefaultsRegistry = m_WorkstationDB.GetRegistrySetting("Options\Pin", "Options")

            ' A saved pin string needs at least three fields: 0 sets the Faulty flag, 1 the Mode
            ' and 2 the Max PWM.
            If sDefaultsRegistry <> "" Then
                saDefaults = Split(sDefaultsRegistry, vbTab)
            Else
                ReDim saDefaults(2)
                saDefaults(0) = "False"
                saDefaults(1) = "A"
                saDefaults(2) = "0"
            End If

            '=> Create the Pin Record
            '=> Size of Flags and Ranges.
            ReDim vaParameters(m_WorkstationDB.GetColumnCount("Pins") - 1)
            '=> Primary Key
            vaParameters(0) = vbNullString

            ' TOP in any letter case logs to the top file. Every other side goes to the bottom
            ' file.
            If stComponentLine.Side.ToUpper = "TOP" Then
                tsCurrentFile = tsTopLog
            Else
                tsCurrentFile = tsBottomLog
            End If

            '=> Component Id
            vaParameters(1) = sComponentId
            '=> First Label
            vaParameters(2) = ""
            '=> Pin Number
            vaParameters(3) = iPinNumber

            ' The pin number is stored three ways: as a number, as text and as the label id. For
            ' example, pin 3 stores 3, the text 3 and 3.
            tsCurrentFile.WriteLine("  Pin Number: " & CStr(iPinNumber))
            vaParameters(4) = iPinNumber.ToString
            '=> X
            vaParameters(5) = "50"
            '=> Faulty
            vaParameters(6) = CBool(saDefaults(0))
            '=> Is DIP Pin
            vaParameters(7) = False

            '=> Diode Check
            vaParameters(8) = True
            '=> Current Limit Polarity
            vaParameters(9) = "+"
            '=> Current Limit
            vaParameters(10) = "Off"
            '=> On Time
            vaParameters(11) = "0.0"
            '=> Mode
            vaParameters(12) = saDefaults(1)
            '=> Label ID
            vaParameters(13) = iPinNumber
            '=> Diagnose Agree Node From Pin
            vaParameters(14) = 0
            '=> Diagnose Agree Node To Pin
            vaParameters(15) = 0
            '=> Diagnose Agree Node Reference Pin
            vaParameters(16) = 0

            tsCurrentFile.WriteLine("  Pin Y: " & vaParameters(16).ToString)
            '=> Diagnose Agree  Node Component Id
            vaParameters(17) = 0
            '=> Confined Component Id
            vaParameters(18) = 0
            '=> X Test Setup Node Id
            vaParameters(19) = 0
            '=> Y Test Setup Node Id
            vaParameters(20) = 0
            '=> Test Immunity
            vaParameters(21) = DBNull.Value
            '=> Max PWM
            vaParameters(22) = CInt(Val(saDefaults(2)))
            '=> Mask On Learn
            vaParameters(23) = True
            '=> Repetitive Cluster Interval
            vaParameters(24) = False
            '=> Disable Write Enhancement
            vaParameters(25) = False
            '=> Is Contact Pin
            vaParameters(26) = False
            '=> Current Limit Special Circuit
            vaParameters(27) = ""
            vaParameters(28) = ""
            vaParameters(29) = ""
            '=> Repetitive Cluster Source
            vaParameters(30) = ""

            '=> Pass Cap Value
            vaParameters(31) = 0
            '=> Pass Cap Unit
            vaParameters(32) = 0
            '=> Current Limit Symbol
            vaParameters(33) = ""
            '=> Diode Current Limit Symbol
            vaParameters(34) = ""
            '=> Help Note
            vaParameters(35) = ""

            ' A status of 0 means success, and lReturnId then holds the new pin id.
            iReturn = m_WorkstationDB.AddPin(vaParameters, lReturnId)
            If iReturn = 0 Then
                sPinId = lReturnId.ToString

                ' A status of 0 with an id of -1 is treated as a failure.
                If CInt(sPinId) = -1 Then
                    If stComponentLine.Side.ToUpper = "TOP" Then
                        tsCurrentFile = tsTopLog
                    Else
                        tsCurrentFile = tsBottomLog
                    End If

                    tsCurrentFile.WriteLine("Unable to add Pin Number: " & CStr(iPinNumber))
                    CreatePin = False
                    Exit Function
                End If

                ' Ranges are logged to the same side log as the pin.
                If CreateRanges(sPinId, tsCurrentFile) = False Then
                    CreatePin = False
                    Exit Function
                End If

                CreatePin = True
            Else
                ' A nonzero status is logged and the method returns the default False.
                tsCurrentFile.WriteLine("Unable to add Pin Number: " & CStr(iPinNumber))
            End If

        Catch ex As Exception
            ' The log is chosen by side again, because the exception may occur before
            ' tsCurrentFile was set.
            If stComponentLine.Side.ToUpper = "TOP" Then
                tsCurrentFile = tsTopLog
            Else
                tsCurrentFile = tsBottomLog
            End If
            tsCurrentFile.WriteLine("Hat File Create Pin: " & ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Creates all pins of a component in groups of at most 2048. Each group after the first is
    ''' preceded by a RepeatComponent call named after the component with a tilde and the group
    ''' number. Pin numbers run on across groups. For example, 5000 pins gives groups of 2048, 2048
    ''' and 904, with parts U1~2 and U1~3, and pin numbers 1 to 5000. Every pin is created against
    ''' the original component id.
    ''' </summary>
    Public Function CreateComponentPins(ByVal tsTopLog As Scripting.TextStream, ByVal tsBottomLog As Scripting.TextStream, ByVal sComponentId As String, ByVal stComponentLine As ComponentLine) As Boolean

        Dim bReturn As Boolean
        Dim iPin As Integer
        Dim iPinCounter As Integer
        Dim iPinsLeft As Integer
        Dim iPinIndex As Integer
        Dim iTempCounter As Integer
        Dim sPinId As String
        Dim tsCurrentFile As Scripting.TextStream

        sPinId = ""

        Try

            'assume success
            bReturn = True

            'totals the amount of pin to be added
            iPinsLeft = stComponentLine.NumberOfPins

            'grabs the count of the pins imported
            iTempCounter = 0

            'loops as many times as there are groups of pins
            For iPin = 0 To CInt(Fix((iPinsLeft - 1) / 2048))

                'if the amount of pins counter is greater than 2048
                If (iPinsLeft > 2048) Then

                    'if the pincounter is less than the total pin count
                    If (iPin < Fix(iPinsLeft / 2048)) Then

                        'set amount of pins to import to 2048
                        iPinCounter = 2048

                    Else

                        'else if less sets amount of pins to remainder from 2048 group
                        iPinCounter = iPinsLeft Mod 2048

                    End If

                Else

                    'else we set it to the amount of pins in the component
                    iPinCounter = iPinsLeft

                End If


                'if we have already started a component on the current side
                If (iPin > 0) Then


                    'update component counter by one
                    Dim iSideOrderNumber As Integer
                    If stComponentLine.Side.ToUpper = "TOP" Then
                        m_TopComponentOrderNumber += 1
                        iSideOrderNumber = m_TopComponentOrderNumber
                    Else
                        m_BottomComponentOrderNumber += 1
                        iSideOrderNumber = m_BottomComponentOrderNumber
                    End If
                    'create a component with only the pin counter added to the component name 
                    'and specify the name, side component ordernumber(+1), component ID 

                    If m_WorkstationDB.RepeatComponent(sComponentId, stComponentLine.ComponentName & "~" & (iPin + 1).ToString, iSideOrderNumber, CInt(sComponentId)) <> 0 Then
                        ' A nonzero result from RepeatComponent stops at once and returns False.
                        ' Pins already created stay in the database.
                        Return False
                    Else
                        'sets pin order number to 0
                        m_PinOrderNumber = 0
                    End If

                End If

                'for amount of pins left to add
                For iPinIndex = 1 To iPinCounter

                    'allow program to function during process
                    Application.DoEvents()


                    'if Pin fails to create
                    If CreatePin(sComponentId, stComponentLine, iTempCounter + 1, tsTopLog, tsBottomLog, sPinId) = False Then

                        'display error
                        OutputStatus("Error Creating Pin " & CStr(iPinIndex + (iPin * 2048)), False, True)
                        ' A failed pin marks the result False but does not advance iTempCounter.
                        ' The next pass tries the same pin number again. For example, if pin 3
                        ' fails once, the next attempt is pin 3 again and the component ends one
                        ' pin short.
                        bReturn = False

                    Else

                        ' Reports the 1-based pin number that was just created.
                        OutputStatus("Created " & stComponentLine.ComponentName & " Pin " & (iTempCounter + 1).ToString, False, True)

                        'add one to pin count
                        iTempCounter += 1

                    End If

                Next iPinIndex

            Next iPin

            ' True only when every pin was created. The caller does not check this value.
            Return bReturn
        Catch ex As Exception
            If stComponentLine.Side.ToUpper = "TOP" Then
                tsCurrentFile = tsTopLog
            Else
                tsCurrentFile = tsBottomLog
            End If
            ' The log is chosen by the row's side, and the method returns False.
            tsCurrentFile.WriteLine("Hat File Create Component Pins: " & ex.Message)
            ' Set the return.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Turns voltage text into a number and a normalized text form. The texts .2, .4, .6 and .8 map
    ''' to 200, 400, 600 and 800. The whole numbers 1 to 20 and 60 map to themselves. For example,
    ''' .4 gives 400 and .4, and 7 gives 7 and 7. Any other text gives 0 and an empty string.
    ''' </summary>
    Private Sub GetRangeVoltage(ByVal sVoltageLookup As String, _
                                ByRef lVoltage As Integer, _
                                ByRef sVoltage As String)

        Try

            Select Case sVoltageLookup
                Case ".2" : lVoltage = 200 : sVoltage = ".2"
                Case ".4" : lVoltage = 400 : sVoltage = ".4"
                Case ".6" : lVoltage = 600 : sVoltage = ".6"
                Case ".8" : lVoltage = 800 : sVoltage = ".8"
                Case "1" : lVoltage = 1 : sVoltage = "1"
                Case "2" : lVoltage = 2 : sVoltage = "2"
                Case "3" : lVoltage = 3 : sVoltage = "3"
                Case "4" : lVoltage = 4 : sVoltage = "4"
                Case "5" : lVoltage = 5 : sVoltage = "5"
                Case "6" : lVoltage = 6 : sVoltage = "6"
                Case "7" : lVoltage = 7 : sVoltage = "7"
                Case "8" : lVoltage = 8 : sVoltage = "8"
                Case "9" : lVoltage = 9 : sVoltage = "9"
                Case "10" : lVoltage = 10 : sVoltage = "10"
                Case "11" : lVoltage = 11 : sVoltage = "11"
                Case "12" : lVoltage = 12 : sVoltage = "12"
                Case "13" : lVoltage = 13 : sVoltage = "13"
                Case "14" : lVoltage = 14 : sVoltage = "14"
                Case "15" : lVoltage = 15 : sVoltage = "15"
                Case "16" : lVoltage = 16 : sVoltage = "16"
                Case "17" : lVoltage = 17 : sVoltage = "17"
                Case "18" : lVoltage = 18 : sVoltage = "18"
                Case "19" : lVoltage = 19 : sVoltage = "19"
                Case "20" : lVoltage = 20 : sVoltage = "20"
                Case "60" : lVoltage = 60 : sVoltage = "60"
                Case Else : lVoltage = 0 : sVoltage = ""
            End Select

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Turns resistance text into a number and a display text. The display text depends on the
    ''' registry value Software Mode. When that value is M, the display text is the number divided
    ''' by 1000, so 10K gives 10000 and 10. Otherwise it keeps the K form, so 10K gives 10000 and
    ''' 10K. The DS entries show the same text in both modes. Unknown text gives 0 and an empty
    ''' string.
    ''' </summary>
    Private Sub GetRangeResistance(ByVal sResistanceLookup As String, _
                                   ByRef lResistance As Integer, _
                                   ByRef sResistance As String)

        Dim lReturn As Integer
        Dim lBufferLen As Integer
        Dim sSoftMode As String
        Dim lHandle As Integer
        Dim lTypeValue As Integer
        Dim sBuffer As String         ' Buffer to hold string values
        Dim iScaleFactor As Integer       ' Variable to hold the scale factor
        Dim sValue As String          ' Variable used to hold the value


        Try

            sBuffer = ""
            sBuffer = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Dorrovel", "Software Mode", "")

            Select Case sResistanceLookup

                Case "10" : lResistance = 10 : If sBuffer = "M" Then sResistance = ".01" Else sResistance = "10"
                Case "20" : lResistance = 20 : If sBuffer = "M" Then sResistance = ".02" Else sResistance = "20"
                Case "50" : lResistance = 50 : If sBuffer = "M" Then sResistance = ".05" Else sResistance = "50"
                Case "100" : lResistance = 100 : If sBuffer = "M" Then sResistance = ".1" Else sResistance = "100"
                Case "200" : lResistance = 200 : If sBuffer = "M" Then sResistance = ".2" Else sResistance = "200"
                Case "500" : lResistance = 500 : If sBuffer = "M" Then sResistance = ".5" Else sResistance = "500"
                Case "1K" : lResistance = 1000 : If sBuffer = "M" Then sResistance = "1" Else sResistance = "1K"
                Case "2K" : lResistance = 2000 : If sBuffer = "M" Then sResistance = "2" Else sResistance = "2K"
                Case "5K" : lResistance = 5000 : If sBuffer = "M" Then sResistance = "5" Else sResistance = "5K"
                Case "10K" : lResistance = 10000 : If sBuffer = "M" Then sResistance = "10" Else sResistance = "10K"
                Case "20K" : lResistance = 20000 : If sBuffer = "M" Then sResistance = "20" Else sResistance = "20K"
                Case "50K" : lResistance = 50000 : If sBuffer = "M" Then sResistance = "50" Else sResistance = "50K"
                Case "100K" : lResistance = 100000 : If sBuffer = "M" Then sResistance = "100" Else sResistance = "100K"
                Case "DS Low" : lResistance = 54 : If sBuffer = "M" Then sResistance = "DS Low" Else sResistance = "DS Low"
                Case "DS Med1" : lResistance = 1200 : If sBuffer = "M" Then sResistance = "DS Med1" Else sResistance = "DS Med1"
                Case "DS Med2" : lResistance = 27000 : If sBuffer = "M" Then sResistance = "DS Med2" Else sResistance = "DS Med2"
                Case "DS High" : lResistance = 74000 : If sBuffer = "M" Then sResistance = "DS High" Else sResistance = "DS High"
                Case "54" : lResistance = 54 : If sBuffer = "M" Then sResistance = ".054" Else sResistance = "54"
                Case "1.2K" : lResistance = 1200 : If sBuffer = "M" Then sResistance = "1.2" Else sResistance = "1200"
                Case "27K" : lResistance = 27000 : If sBuffer = "M" Then sResistance = "27" Else sResistance = "27K"
                Case "74K" : lResistance = 74000 : If sBuffer = "M" Then sResistance = "74" Else sResistance = "74K"
                Case Else : lResistance = 0 : sResistance = ""
            End Select

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Turns frequency text into a number and a display text, using the same Software Mode rule as
    ''' the resistance lookup. Valid inputs are 20 to 190 in steps of 10, 200 to 900 in steps of
    ''' 100, 1.0K to 1.9K, and 2K to 5K. In M mode 150 gives 150 and .15, and 1.5K gives 1500 and
    ''' 1.5. Otherwise the input text is kept. Unknown text gives 0 and an empty string.
    ''' </summary>
    Private Sub GetRangeFrequency(ByVal sFrequencyLookup As String, _
                                  ByRef lFrequency As Integer, _
                                  ByRef sFrequency As String)

        Dim lReturn As Integer
        Dim lBufferLen As Integer
        Dim sSoftMode As String
        Dim lHandle As Integer
        Dim lTypeValue As Integer
        Dim sBuffer As String      ' Buffer to hold string values
        Dim iScaleFactor As Integer   ' Variable to hold the scale factor
        Dim sValue As String       ' Variable used to hold the value

        Try

            sBuffer = ""
            sBuffer = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Dorrovel", "Software Mode", "")

            Select Case sFrequencyLookup

                Case "20" : lFrequency = 20 : If sBuffer = "M" Then sFrequency = ".02" Else sFrequency = "20"
                Case "30" : lFrequency = 30 : If sBuffer = "M" Then sFrequency = ".03" Else sFrequency = "30"
                Case "40" : lFrequency = 40 : If sBuffer = "M" Then sFrequency = ".04" Else sFrequency = "40"
                Case "50" : lFrequency = 50 : If sBuffer = "M" Then sFrequency = ".05" Else sFrequency = "50"
                Case "60" : lFrequency = 60 : If sBuffer = "M" Then sFrequency = ".06" Else sFrequency = "60"
                Case "70" : lFrequency = 70 : If sBuffer = "M" Then sFrequency = ".07" Else sFrequency = "70"
                Case "80" : lFrequency = 80 : If sBuffer = "M" Then sFrequency = ".08" Else sFrequency = "80"
                Case "90" : lFrequency = 90 : If sBuffer = "M" Then sFrequency = ".09" Else sFrequency = "90"
                Case "100" : lFrequency = 100 : If sBuffer = "M" Then sFrequency = ".1" Else sFrequency = "100"
                Case "110" : lFrequency = 110 : If sBuffer = "M" Then sFrequency = ".11" Else sFrequency = "110"
                Case "120" : lFrequency = 120 : If sBuffer = "M" Then sFrequency = ".12" Else sFrequency = "120"
                Case "130" : lFrequency = 130 : If sBuffer = "M" Then sFrequency = ".13" Else sFrequency = "130"
                Case "140" : lFrequency = 140 : If sBuffer = "M" Then sFrequency = ".14" Else sFrequency = "140"
                Case "150" : lFrequency = 150 : If sBuffer = "M" Then sFrequency = ".15" Else sFrequency = "150"
                Case "160" : lFrequency = 160 : If sBuffer = "M" Then sFrequency = ".16" Else sFrequency = "160"
                Case "170" : lFrequency = 170 : If sBuffer = "M" Then sFrequency = ".17" Else sFrequency = "170"
                Case "180" : lFrequency = 180 : If sBuffer = "M" Then sFrequency = ".18" Else sFrequency = "180"
                Case "190" : lFrequency = 190 : If sBuffer = "M" Then sFrequency = ".19" Else sFrequency = "190"
                Case "200" : lFrequency = 200 : If sBuffer = "M" Then sFrequency = ".2" Else sFrequency = "200"
                Case "300" : lFrequency = 300 : If sBuffer = "M" Then sFrequency = ".3" Else sFrequency = "300"
                Case "400" : lFrequency = 400 : If sBuffer = "M" Then sFrequency = ".4" Else sFrequency = "400"
                Case "500" : lFrequency = 500 : If sBuffer = "M" Then sFrequency = ".5" Else sFrequency = "500"
                Case "600" : lFrequency = 600 : If sBuffer = "M" Then sFrequency = ".6" Else sFrequency = "600"
                Case "700" : lFrequency = 700 : If sBuffer = "M" Then sFrequency = ".7" Else sFrequency = "700"
                Case "800" : lFrequency = 800 : If sBuffer = "M" Then sFrequency = ".8" Else sFrequency = "800"
                Case "900" : lFrequency = 900 : If sBuffer = "M" Then sFrequency = ".9" Else sFrequency = "900"
                Case "1.0K" : lFrequency = 1000 : If sBuffer = "M" Then sFrequency = "1" Else sFrequency = "1.0K"
                Case "1.1K" : lFrequency = 1100 : If sBuffer = "M" Then sFrequency = "1.1" Else sFrequency = "1.1K"
                Case "1.2K" : lFrequency = 1200 : If sBuffer = "M" Then sFrequency = "1.2" Else sFrequency = "1.2K"
                Case "1.3K" : lFrequency = 1300 : If sBuffer = "M" Then sFrequency = "1.3" Else sFrequency = "1.3K"
                Case "1.4K" : lFrequency = 1400 : If sBuffer = "M" Then sFrequency = "1.4" Else sFrequency = "1.4K"
                Case "1.5K" : lFrequency = 1500 : If sBuffer = "M" Then sFrequency = "1.5" Else sFrequency = "1.5K"
                Case "1.6K" : lFrequency = 1600 : If sBuffer = "M" Then sFrequency = "1.6" Else sFrequency = "1.6K"
                Case "1.7K" : lFrequency = 1700 : If sBuffer = "M" Then sFrequency = "1.7" Else sFrequency = "1.7K"
                Case "1.8K" : lFrequency = 1800 : If sBuffer = "M" Then sFrequency = "1.8" Else sFrequency = "1.8K"
                Case "1.9K" : lFrequency = 1900 : If sBuffer = "M" Then sFrequency = "1.9" Else sFrequency = "1.9K"
                Case "2K" : lFrequency = 2000 : If sBuffer = "M" Then sFrequency = "2" Else sFrequency = "2K"
                Case "3K" : lFrequency = 3000 : If sBuffer = "M" Then sFrequency = "3" Else sFrequency = "3K"
                Case "4K" : lFrequency = 4000 : If sBuffer = "M" Then sFrequency = "4" Else sFrequency = "4K"
                Case "5K" : lFrequency = 5000 : If sBuffer = "M" Then sFrequency = "5" Else sFrequency = "5K"
                Case Else : lFrequency = 0 : sFrequency = ""

            End Select


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Splits a comma-separated line in which each field is in double quotes. A first pass counts
    ''' the fields and a second fills them, both walking the line by position. Fields start at index
    ''' 1 and index 0 is left Nothing. For example, the three fields A, empty and B give an array of
    ''' four with A, an empty string and B at 1, 2 and 3. Positions are Int16, so a line longer than
    ''' 32767 characters overflows into the Catch.
    ''' </summary>
    Public Sub SplitLine(ByRef sLine As String, ByRef saReturnFields() As String)

        Dim iFieldCount As Int16
        Dim iNextChar As Int16
        Dim iNextQuote As Int16


        Try


            ' Determine the Number of Fields in the Line
            iFieldCount = 0
            iNextChar = 1

            Do
                ' A comma with no quote in front starts an empty field. A quote starts a quoted
                ' field.
                Select Case Mid$(sLine, iNextChar, 1)
                    Case ","
                        iFieldCount += 1
                        iNextChar += 1


                    Case Chr(34)    ' Quote (")
                        iFieldCount += 1
                        ' Jumps to the closing quote and then two places on, past the quote and
                        ' its separating comma. Quotes inside a field are not supported, because
                        ' the next quote always ends the field.
                        iNextQuote = InStr(iNextChar + 1, sLine, Chr(34))
                        iNextChar = iNextQuote + 2

                    Case Else
                        ' Any other character, including an unquoted value, shows this box and
                        ' ends the count. An empty line also lands here, because Mid$ returns an
                        ' empty string at position 1.
                        MsgBox("Field Count, Invalid next character", MsgBoxStyle.OkOnly, "Split Line")
                        iNextChar = (sLine.Length + 1)

                End Select

            Loop While iNextChar <= sLine.Length

            ' A trailing comma means one more empty field after it. For example, a quoted A
            ' followed by a comma counts two fields.
            If Right$(sLine, 1) = "," Then
                iFieldCount += 1
            End If


            ' Size the Array for number of fields in the line
            Dim saFields(iFieldCount) As String

            ' Parse the Fields into the Field Array
            iFieldCount = 0
            iNextChar = 1

            Do
                Select Case Mid$(sLine, iNextChar, 1)
                    Case ","
                        iFieldCount += 1
                        saFields(iFieldCount) = ""
                        iNextChar += 1


                    Case Chr(34)
                        iFieldCount += 1
                        iNextQuote = InStr(iNextChar + 1, sLine, Chr(34))
                        ' Takes the text between the two quotes. For a quoted A starting at
                        ' position 1, it takes one character from position 2.
                        saFields(iFieldCount) = Mid(sLine, iNextChar + 1, iNextQuote - iNextChar - 1)
                        iNextChar = iNextQuote + 2

                    Case Else
                        MsgBox("Field Value, Invalid next character", MsgBoxStyle.OkOnly, "Split Line")
                        iNextChar = (sLine.Length + 1)

                End Select
            Loop While iNextChar <= sLine.Length

            ' Matches the extra field counted for a trailing comma in the first pass.
            If Right$(sLine, 1) = "," Then
                iFieldCount += 1
                saFields(iFieldCount) = ""
            End If

            ' Copies the result into the caller's array, including the unused index 0.
            ReDim saReturnFields(saFields.Length - 1)
            Array.Copy(saFields, saReturnFields, saFields.Length)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Creates the FileSystemObject that CreateComponents uses for its logs. If creation fails, a
    ''' message box is shown and FsoSOLRAZO stays Nothing. Log creation then fails later inside
    ''' CreateComponents.
    ''' </summary>
    Public Sub New()
        Try

            FsoSOLRAZO = New Scripting.FileSystemObject

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a status line to ResultsObject and selects it, so the list scrolls to the newest
    ''' entry. Refresh repaints at once, because the import runs on the UI thread. When bLog is True
    ''' the text also goes to the top log if bTop is True, or the bottom log otherwise. Every call
    ''' shown passes bLog False.
    ''' </summary>
    Private Sub OutputStatus(ByVal sText As String, ByVal bLog As Boolean, ByVal bTop As Boolean)

        Try
            ResultsObject.Items.Add(sText)
            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
            ResultsObject.Refresh()

            If bLog = True Then
                If bTop = True Then
                    ' The matching log must be open, which is true only while CreateComponents is
                    ' running.
                    tsTopLog.WriteLine(sText)
                Else
                    tsBottomLog.WriteLine(sText)
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try

    End Sub

    ''' <summary>
    ''' Parses a number with the invariant culture, so the decimal separator is always a dot
    ''' whatever the machine's regional settings. For example, 1.5 gives 1.5. Nothing and an empty
    ''' string give 0.
    ''' </summary>
    Private Function GetStringValue(ByVal sNumber As String) As Double

        Try

            If sNumber Is Nothing Or sNumber = "" Then
                GetStringValue = 0
                Exit Function
            End If


            GetStringValue = Convert.ToDouble(sNumber, System.Globalization.CultureInfo.InvariantCulture)

        Catch ex As Exception
            ' Text that cannot be parsed shows a message box, and the function returns the default
            ' 0.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try

    End Function

End Class
