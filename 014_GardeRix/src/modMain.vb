Option Strict Off
Option Explicit On

''' <summary>
''' Holds the program's shared state: the CAMCAD automation object, the cached file list, wizard
''' page numbers, help-call codes, alignment point names and the web links read at startup.
''' </summary>
Module modMain
    'Main Program Module
    Public objCAMCAD As CAMCAD.Application

    'Returned parameter in CCOM checking routines
    Public CCFileList(,) As String  'CAMCAD file list array variable

    ''' <summary>
    ''' These are row indices into the first dimension of CCFileList, and the second dimension is
    ''' the file, so CCFileList(FILELIST_NAME, 2) is the name of the third file returned by CAMCAD.
    ''' </summary>
    Public Const FILELIST_POSITION As Integer = 0 'File list posistion
    Public Const FILELIST_NAME As Integer = 1 'File list name
    Public Const FILELIST_TYPE As Integer = 2 'File list type
    Public Const FILELIST_GEOMETRY As Integer = 3 'File list geometry #

    '  ** Miscellaneous **

    Public iMode As Integer 'View of the CAMCAD view

    Public bTopView As Boolean 'Flag to determine which side of the board has been selected
    Public bDFTLicensed As Boolean 'Flag to determine if we have a DFT license
    Public gbDeveloper As Boolean 'Flag to determine if developer license has been enabled

    'Editing server stuff
    Public gsFilename As String = ""
    ''' <summary>
    ''' Wizard pages are numbered consecutively from 0 to 14, fifteen pages in all.
    ''' </summary>
    Public Const gcSTART As Integer = 0 'start wizard page number
    Public Const gcIMPORT_CAD_FILE As Integer = 1 'import cad file wizard page number
    Public Const gcCLEAN_DISPLAY As Integer = 2 'clean display wizard page number
    Public Const gcPANELIZE_BOARD As Integer = 3 'panelize board wizard page number
    Public Const gcSELECT_ALIGNMENT_POINTS As Integer = 4 'select alignment points wizard page number
    Public Const gcSET_LAYERS As Integer = 5 'set layers wizard page number
    Public Const gcLAUNCH_DEVICE_TYPER As Integer = 6 'launch device typeris wizard page number
    Public Const gcCOMPONENT_VALUES As Integer = 7 'component valeus wizard page number
    Public Const gcPIN_OFFSETTING As Integer = 8 'pin offsetting wizard page number
    Public Const gcDFT_ANALYSIS As Integer = 9 'dft analysis wizard page number
    Public Const gcSETUP_TEST_POINTS As Integer = 10 'setup test points wizard page number
    Public Const gcIMPORT_SCHEMATIC As Integer = 11 'import schematic wizard page number
    Public Const gcSOLRAZO_EXPORT As Integer = 12 'SOLRAZO export wizard page number
    Public Const gcSAVE_CC_FILE As Integer = 13 'save CC file wizard page number
    Public Const gcSOLRAZO_FILE_FORMAT As Integer = 14 'SOLRAZO file format wizard page number

    'Launch HTML Help file through SOLRAZO Assist
    Public Const HH_DISPLAY_TOPIC As Integer = &H0
    Public Const HH_SET_WIN_TYPE As Integer = &H4
    Public Const HH_GET_WIN_TYPE As Integer = &H5
    Public Const HH_GET_WIN_HANDLE As Integer = &H6
    Public Const HH_DISPLAY_TEXT_POPUP As Integer = &HE
    Public Const HH_HELP_CONTEXT As Integer = &HF
    Public Const HH_TP_HELP_CONTEXTMENU As Integer = &H10
    Public Const HH_TP_HELP_WM_HELP As Integer = &H11

    Public Const HH_CLOSE_ALL As Integer = &H12

    'Globally declared RSI web links
    Public gsaRSIWebLinks(14) As String

    ' variables for storing alignment point names
    Public gsAlignTop1 As String = ""
    Public gsAlignTop2 As String = ""
    Public gsAlignBottom1 As String = ""
    Public gsAlignBottom2 As String = ""
    ''' <summary>
    ''' Backing field for IE, which stays Nothing until the getter first runs.
    ''' </summary>
    Private _IE As System.Windows.Forms.WebBrowser = Nothing
    Public Property IE() As System.Windows.Forms.WebBrowser
        Get
            ' The browser control is created on first read, so every later read returns the same
            ' instance unless the setter replaces it.
            If _IE Is Nothing Then
                _IE = New System.Windows.Forms.WebBrowser
            End If
            Return _IE
        End Get
        Set(ByVal value As System.Windows.Forms.WebBrowser)
            _IE = value
        End Set
    End Property

    Public Sub Main()
        Dim i As Integer
        Dim ans As String = ""
        Dim hFilePtr As IO.StreamReader
        ' Added a check to make sure the application is running from inside HW's application
        If Command().IndexOf("]"c) + 1 = Nothing Or Command().IndexOf("]"c) + 1 = 0 Then
            ' Reached when the command line has no ']' character: IndexOf then returns -1, making
            ' the sum 0, and comparing an Integer with Nothing also tests for 0, so both halves of
            ' the check catch the same case.
            MessageBox.Show("SOLRAZO Assist must be run from inside of Dorrovel Workstation software! This program will exit.", Application.ProductName)
        Else
            ' The top side is selected and the alignment names are emptied before the wizard
            ' opens.
            bTopView = True

            ' varialbles for alignment point strings
            gsAlignTop1 = ""
            gsAlignTop2 = ""
            gsAlignBottom1 = ""
            gsAlignBottom2 = ""
            'Populate RSI Web Links
            hFilePtr = IO.File.OpenText(My.Application.Info.DirectoryPath & "\documents\RSIWebLinks.txt")
            ' Each line of the links file fills the next slot from index 0, and Peek returns -1 at
            ' end of file, which ends the loop; an empty file leaves every slot Nothing.
            i = 0
            Do While hFilePtr.Peek <> -1
                ans = hFilePtr.ReadLine
                gsaRSIWebLinks(i) = ans
                i += 1
            Loop
            hFilePtr.Close()

            'call open dialog
            frmMain.ShowDialog()
        End If

        'close program
        Environment.Exit(0)
    End Sub
    ''' <summary>
    ''' Appends the number and text of the current Err state, so the detail shown is whatever error
    ''' Err last recorded, not one tied to sMessage; Chr(10) puts it on its own line.
    ''' </summary>
    Public Sub DisplayError(ByRef sTitle As String, ByRef sMessage As String)
        'Display error message
        MessageBox.Show("Error: " & sMessage & Chr(10) & "Error#: " & Err.Number & " - " & ErrorToString(Err.Number), sTitle, MessageBoxButtons.OK)

    End Sub

    'Update the file list if anything has changed in CAMCAD
    Public Function UpdateFileList() As Integer
        Dim iCurrentFiles() As Integer = Nothing
        Dim i As Integer
        Dim lReturnCode As Integer
        Dim sLastError As String

        Dim sTitle As String

        Dim iErrCode As Integer = 0

        Dim sName As String = ""
        Dim blnTop As Boolean
        Dim iPanel As Integer
        Dim sngValue As Single
        Dim iNumLayers As Integer
        Dim iFileType As Integer
        Dim iGeometry As Integer

        Try
            ' -1 means every API call succeeded, and any failed GetFileArray or GetFile2 call sets
            ' it to 0, which is returned; with three files and the second failing, 0 comes back
            ' while the other two rows are still filled.
            iErrCode = -1

            ' GetFileArray fills iCurrentFiles with CAMCAD file numbers, and a nonzero return is
            ' an error code turned into text by CCGetAPIReturnString.
            lReturnCode = objCAMCAD.GetFileArray(iCurrentFiles)

            If lReturnCode <> 0 Then
                sTitle = "Get File Array"
                sLastError = CAMCADAPI.CCGetAPIReturnString(lReturnCode)
                DisplayError(sTitle, sLastError)
                ' CCFileList is not resized on this path, so it keeps the list from the last
                ' successful call, or Nothing if there was none.
                iErrCode = 0
            Else
                ' Four rows with one column per file: five files give an upper bound of 4 and an
                ' array of (3, 4), and ReDim without Preserve discards the previous list.
                ReDim CCFileList(3, iCurrentFiles.GetUpperBound(0))

                For i = 0 To iCurrentFiles.GetUpperBound(0)
                    ' Numbers are stored as strings through implicit conversion, which Option
                    ' Strict Off allows.
                    CCFileList(FILELIST_POSITION, i) = iCurrentFiles(i)

                    ' All four Single outputs land in sngValue and are not used, and sName and the
                    ' other outputs are reused from one iteration to the next.
                    lReturnCode = objCAMCAD.GetFile2(iCurrentFiles(i), sName, iPanel, blnTop, sngValue, sngValue, sngValue, sngValue, iNumLayers, iFileType, iGeometry)

                    ' A failed call leaves that file's name, type and geometry unset while its
                    ' position stays recorded, and the loop goes on with the next file.
                    If lReturnCode <> 0 Then
                        sTitle = "Get File Info"
                        sLastError = CAMCADAPI.CCGetAPIReturnString(lReturnCode)
                        DisplayError(sTitle, sLastError)
                        iErrCode = 0
                    Else
                        CCFileList(FILELIST_NAME, i) = sName
                        CCFileList(FILELIST_TYPE, i) = iFileType
                        CCFileList(FILELIST_GEOMETRY, i) = iGeometry
                    End If
                Next
            End If
            Return (iErrCode)
        Catch
            ' An exception returns iErrCode as it stood, which is -1 unless an API call had
            ' already failed.
            DisplayError("SOLRAZO Assist", "Update File List")
            Return (iErrCode)
        End Try
    End Function

    'Launch an HTML page from the web
    Public Sub HyperJump(ByVal URL As String)
        Try
            ' Shell starts the URL as a command in a normal focused window, and a failure to start
            ' is reported rather than thrown.
            Shell(URL, AppWinStyle.NormalFocus)
        Catch
            DisplayError("SOLRAZO Assist", "Hyper Jump")
        End Try
    End Sub

    'Determine if a certain file type is present in CAMCAD
    Public Function CheckForFileType(ByRef iFileType As Integer) As Boolean
        Dim j As Integer

        ' The list is refreshed first, so the answer reflects CAMCAD's current files; if the
        ' refresh fails, the previous list is searched instead.
        CheckForFileType = False

        Try
            UpdateFileList()

            If Not CCFileList Is Nothing Then
                ' Every file is scanned without stopping at the first match, and the result is
                ' True if any row's type equals iFileType.
                For j = 0 To CCFileList.GetUpperBound(1)
                    If CInt(CCFileList(FILELIST_TYPE, j)) = iFileType Then
                        CheckForFileType = True
                    End If
                Next
            End If
        Catch
            ' An error, such as a type entry that cannot convert to Integer, leaves the result as
            ' it stood: False unless a match was already found.
            DisplayError("SOLRAZO Assist", "Check For File Type")
        End Try

    End Function

End Module
