Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports HWVDBDatabase

Partial Public Class frmDorrovel
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Toggles a pane from its menu item, using the pane's Id to pick the rule. The tree and image
  ''' panes always close the tester pane when shown. Signature closes it only when m_ByTester is
  ''' False and the analogic test option is off. Prober closes it only when m_ByTester is False.
  ''' Showing the tester destroys the other four panes.
  ''' </summary>
  Private Sub DoWindowMenu(ByVal p As MenuItem, ByVal wnd As XtremeDockingPane.Pane)
    Dim bResizeState As Boolean
    Try
      ' The check mark flips before the re-entry test, so a nested call still keeps the menu item
      ' in step with the pane it triggered.
      p.Checked = Not p.Checked
      If m_WindowMenuUpdating Then
        Exit Sub
      End If
      ' Auto-adjust is suspended during the changes and restored only at the end, so AutoResize
      ' runs a single time after all panes have been shown or closed.
      bResizeState = m_AutoAdjust
      m_AutoAdjust = False
      m_WindowMenuUpdating = True

      ' doWindowMenu
      If Not wnd Is Nothing Then
        Select Case wnd.Id
          Case ZenmeLia.PaneGUI.TreePane
            If p.Checked Then
              m_TesterWnd.Close()
              mnuTesterPane.Checked = False
            End If
            If p.Checked Then
              DockingPanemanager.ShowPane(wnd.Id)
            Else
              wnd.Close()
            End If
          Case ZenmeLia.PaneGUI.SignaturePane
            ' Example: with m_ByTester False and HWPCB_DoAnalogic false, checking Signature closes
            ' the tester. If either condition fails, both panes stay open.
            If p.Checked And (Not m_ByTester) AndAlso (Not ConvertToBoolean(g_OptTest(OptTestEnum.HWPCB_DoAnalogic))) Then
              m_TesterWnd.Close()
              mnuTesterPane.Checked = False
            End If
            If p.Checked Then
              DockingPanemanager.ShowPane(wnd.Id)
            Else
              wnd.Close()
            End If
          Case ZenmeLia.PaneGUI.ProberPane
            If p.Checked And Not m_ByTester Then
              m_TesterWnd.Close()
              mnuTesterPane.Checked = False
            End If
            If p.Checked Then
              DockingPanemanager.ShowPane(wnd.Id)
            Else
              wnd.Close()
            End If
          Case ZenmeLia.PaneGUI.ImagePane
            If p.Checked Then
              m_TesterWnd.Close()
              mnuTesterPane.Checked = False
            End If
            If p.Checked Then
              DockingPanemanager.ShowPane(wnd.Id)
            Else
              wnd.Close()
            End If
          ' The tester pane is shown first, then the four analysis panes are destroyed rather than
          ' closed, and their menu items are unchecked to match.
          Case ZenmeLia.PaneGUI.TesterPane
            If p.Checked Then
              DockingPanemanager.ShowPane(wnd.Id)
            Else
              wnd.Close()
            End If
            If p.Checked Then
              If Not m_TreeWnd Is Nothing Then
                DockingPanemanager.DestroyPane(m_TreeWnd)
              End If
              mnuTreePane.Checked = False
              If Not m_SignatureWnd Is Nothing Then
                DockingPanemanager.DestroyPane(m_SignatureWnd)
              End If
              mnuSigPane.Checked = False
              If Not m_ProberWnd Is Nothing Then
                DockingPanemanager.DestroyPane(m_ProberWnd)
              End If
              mnuProbePane.Checked = False
              If Not m_ImageWnd Is Nothing Then
                DockingPanemanager.DestroyPane(m_ImageWnd)
              End If
              mnuImagePane.Checked = False
              ' The tester pane is initialised only after the other panes are gone, so it starts
              ' in the layout where it stands alone.
              InitTesterPane()
            End If
        End Select
      End If

      ' When an exception is raised, the Catch branch restores the resize state and the flag as
      ' well, without the AutoResize.
      m_AutoAdjust = bResizeState 'Restore Resize to original state
      AutoResize()
      m_WindowMenuUpdating = False
    Catch ex As Exception
      m_AutoAdjust = bResizeState
      m_WindowMenuUpdating = False
      DisplayException(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Same toggle rules as DoWindowMenu, but the pane is chosen by number (1 tree, 2 signature, 3
  ''' prober, 4 image, 5 tester), and the TreePane, SignaturePane, ProberPane, ImagePane and
  ''' TesterPane helpers do the showing and hiding instead of direct docking calls.
  ''' </summary>
  Private Sub DoWindowMenuPane(ByVal p As MenuItem, ByVal iPane As Integer)
    Try
      Dim bResizeState As Boolean
      p.Checked = Not p.Checked
      If m_WindowMenuUpdating Then
        Exit Sub
      End If
      bResizeState = m_AutoAdjust
      m_AutoAdjust = False
      m_WindowMenuUpdating = True

      ' doWindowMenuPane
      Select Case iPane
        Case 1 'Tree Pane
          If p.Checked Then ' don't show both tester and tree
            TesterPane(False, False)
          End If
          If p.Checked Then 'tree pane
            TreePane(True, False)
          Else
            TreePane(False, False)
          End If
        Case 2 'Signature Pane
          ' Mirrors the signature rule in DoWindowMenu: the tester stays open when m_ByTester is
          ' set or the analogic test option is on.
          If p.Checked And (Not m_ByTester) AndAlso (Not ConvertToBoolean(g_OptTest(OptTestEnum.HWPCB_DoAnalogic))) Then 'don't show both tester and tree
            TesterPane(False, False)
          End If
          If p.Checked Then 'signature pane
            SignaturePane(True, False, False)
          Else
            SignaturePane(False, False, False)
          End If
        Case 3 'Prober Pane
          If p.Checked And (Not m_ByTester) Then 'don't show both tester and tree
            TesterPane(False, False)
          End If
          If p.Checked Then 'Prober pane
            ProberPane(True, False)
          Else
            ProberPane(False, False)
          End If
        Case 4 'Image Pane
          If p.Checked Then ' don't show both tester and tree
            TesterPane(False, False)
          End If
          If p.Checked Then 'Image pane
            ImagePane(True, False)
          Else
            ImagePane(False, False)
          End If
        Case 5 'Tester Pane
          If p.Checked Then
            TesterPane(True, False)
          Else
            TesterPane(False, False)
          End If
          ' Showing the tester hides tree, prober and image. The signature pane is shown rather
          ' than hidden when the analogic test option is on, because analogic testing uses both
          ' panes together.
          If p.Checked Then
            TreePane(False, False)
            If Not ConvertToBoolean(g_OptTest(OptTestEnum.HWPCB_DoAnalogic)) Then
              SignaturePane(False, False, False)
            Else
              SignaturePane(True, False, False)
            End If
            ProberPane(False, False)
            ImagePane(False, False)
          End If
      End Select
      m_AutoAdjust = bResizeState 'Restore Resize to original state
      AutoResize()
      m_WindowMenuUpdating = False
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Passes straight through to the tester form. DoWindowMenu calls it after destroying the other
  ''' panes.
  ''' </summary>
  Private Sub InitTesterPane()
    m_TesterForm.InitTesterPane()
  End Sub
  ''' <summary>
  ''' File &gt; Open goes through the same dialog-and-load path as any other caller of OpenBoardDB.
  ''' </summary>
  Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
    OpenBoardDB()
  End Sub

  ''' <summary>
  ''' Reports True only when the file's ReadOnly attribute is set, warning the user first. Otherwise
  ''' the function ends without assignment and returns the Boolean default, False.
  ''' File.GetAttributes raises an exception when m_dbName does not name an existing file.
  ''' </summary>
  Private Function IsReadonly() As Boolean
    If CBool(File.GetAttributes(m_dbName) And _
             FileAttributes.ReadOnly) Then
      DisplayMessage("The file " & m_dbName & " is read only which prevents it from being opened!", MsgBoxStyle.OkOnly, "Is read Only", False)
      IsReadonly = True 'Read only - can't open
      Exit Function
    End If
  End Function

  ''' <summary>
  ''' Lets the user choose a board file, closes the current board, and loads the chosen one through
  ''' LoadFromDatabase, which also converts .MDB and .HBK files. If the load fails, the database is
  ''' closed again so no partly loaded board stays active.
  ''' </summary>
  Public Sub OpenBoardDB()
    Try
      Dim BoardsDirectory As String

      OpenDBFileDialog.Title = "Open Board Database"
      OpenDBFileDialog.FileName = ""
      ' Three filter entries, so the dialog accepts current .hwdb boards, older .MDB boards and
      ' zipped .HBK backups. LoadFromDatabase decides by extension which path each one takes.
      OpenDBFileDialog.Filter = "Board Files (*.hwdb)|*.hwdb|Old Board Files (*.MDB)|*.MDB|Dorrovel Backup Files (*.HBK)|*.HBK"

      BoardsDirectory = g_BoardFilePath

      ' A missing board folder is replaced by an empty initial directory, so the dialog falls back
      ' to its own default location instead of failing.
      If Not Directory.Exists(BoardsDirectory) Then BoardsDirectory = ""
      OpenDBFileDialog.InitialDirectory = BoardsDirectory
      If OpenDBFileDialog.ShowDialog(AxCommandBarsFrame1) = System.Windows.Forms.DialogResult.OK Then
        Dim sPrevDbName As String = m_dbName
        m_dbName = OpenDBFileDialog.FileName

        ' The read-only check comes before anything is closed, so rejecting the chosen file leaves
        ' the board that is already open untouched, its name put back.
        If IsReadonly() Then 'Check for Read only
          m_dbName = sPrevDbName
          Exit Sub
        End If

        ' The signature display is cleared before the old database is closed.
        m_SignatureForm.CleanScreen(True)
        ' current database exists and must be closed

        If Not g_Board Is Nothing Then CloseDatabase(False)

        ' A failed load can leave gDatabase or g_Board partly set up, so CloseDatabase runs again
        ' to clear them. File menu items are enabled only on success.
        If Not LoadFromDatabase() Then
          CloseDatabase(False)
        Else
          EnableFileMenuItems(True)
        End If

        g_Dorrovel.Focus()
      End If
    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Brings an opened database's Signatures indexes up to date and adds columns through
  ''' gDatabase.UpdateDatabase. STSSTRIndex is always dropped and rebuilt; the other four indexes
  ''' are created only when the schema query finds no entry with their name. Each failed statement
  ''' is reported in a message box and the next step still runs. Every path that reaches the end
  ''' returns True.
  ''' </summary>
  Private Function UpdateVDB5Database(ByVal NewBoard As Boolean) As Boolean

    ' Index lookups query the schema table with typeid 2 and an exact index name; zero rows means
    ' the index is missing.
    Const strQuery$ = "SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'STSSTRIndex'"
    Dim strSQLStatement As String
    Dim intErr As HWVDBDatabase.HWDatabase.enumErrorCode
    Dim testExists As DataTable
    Dim rowsAffected As Integer

    testExists = New DataTable()
    intErr = gDatabase.ExecuteQuery(strQuery, testExists)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    If testExists.Rows.Count <> 0 Then ' the index exists

      strSQLStatement = "DROP INDEX STSSTRIndex ON Signatures;"
      intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
      If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
        MsgBox(gDatabase.ErrorMessage(intErr))
      End If
    End If

    ' Rebuilt on every load as a non-unique index on ScanId and RangeId, even when it already
    ' existed.
    strSQLStatement = "CREATE INDEX STSSTRIndex ON Signatures (ScanId ASC, RangeId ASC);"
    intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    strSQLStatement = "SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'STSSTRMinIndex'"

    testExists = New DataTable()
    intErr = gDatabase.ExecuteQuery(strSQLStatement, testExists)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    ' Unique indexes on ScanId, RangeId and SigMin (and SigMax below) are created only when
    ' missing. If existing rows hold duplicate triples, the create fails and only a message box
    ' reports it.
    If testExists.Rows.Count = 0 Then ' the index doesn't exist

      strSQLStatement = "CREATE UNIQUE INDEX STSSTRMinIndex ON Signatures (ScanId ASC, RangeId ASC, SigMin ASC);"
      intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
      If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
        MsgBox(gDatabase.ErrorMessage(intErr))
      End If
    End If

    strSQLStatement = "SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'STSSTRMaxIndex'"

    testExists = New DataTable()
    intErr = gDatabase.ExecuteQuery(strSQLStatement, testExists)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    If testExists.Rows.Count = 0 Then ' the index doesn't exist

      strSQLStatement = "CREATE UNIQUE INDEX STSSTRMaxIndex ON Signatures (ScanId ASC, RangeId ASC, SigMax ASC);"
      intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
      If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
        MsgBox(gDatabase.ErrorMessage(intErr))
      End If
    End If
    strSQLStatement = "SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'CMSISIIndex'"

    testExists = New DataTable()
    intErr = gDatabase.ExecuteQuery(strSQLStatement, testExists)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    If testExists.Rows.Count = 0 Then ' the index doesn't exist

      strSQLStatement = "CREATE UNIQUE INDEX CMSISIIndex ON Signatures (SigId ASC, CompareMinSigId ASC);"
      intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
      If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
        MsgBox(gDatabase.ErrorMessage(intErr))
      End If
    End If

    strSQLStatement = "SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'CXSISIIndex'"

    testExists = New DataTable()
    intErr = gDatabase.ExecuteQuery(strSQLStatement, testExists)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    If testExists.Rows.Count = 0 Then ' the index doesn't exist

      strSQLStatement = "CREATE UNIQUE INDEX CXSISIIndex ON Signatures (SigId ASC, CompareMaxSigId ASC);"
      intErr = gDatabase.ExecuteNonQuery(strSQLStatement, rowsAffected, True)
      If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
        MsgBox(gDatabase.ErrorMessage(intErr))
      End If
    End If

    'check existence of ShortsLong
    'database column if not there then add it!!

    strSQLStatement = "SELECT * FROM [DATABASE SCHEMA] WHERE typeid = 3 AND name = 'ShortsLong'"

    ' Column lookups use typeid 3. Here zero rows means the ShortsLong column is absent.
    Dim testExists2 As DataTable
    testExists2 = New DataTable()
    intErr = gDatabase.ExecuteQuery(strSQLStatement, testExists2)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If

    Dim retVal As Boolean = False ' return value has value if Signatures table is modified

    ' retVal becomes True only when the query produced a table and it has no ShortsLong row. That
    ' value is what tells UpdateDatabase the Signatures table needs the column added.
    If Not testExists2 Is Nothing Then
      If testExists2.Rows.Count = 0 Then ' the "ShortsLong" field doesn't exist
        retVal = True
      End If
    End If
    intErr = gDatabase.UpdateDatabase(retVal)

    If intErr <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
      MsgBox(gDatabase.ErrorMessage(intErr))
    End If
    ' Unit-of-measure data is updated after the schema changes, and it runs whether or not any of
    ' the earlier statements failed.
    Update_UnitOfMeasure(True)
    UpdateVDB5Database = True

  End Function

  ''' <summary>
  ''' Loads m_dbName as the current board and returns True on success. With bConvert, an external
  ''' converter runs first and the name it reports is converted to .hwdb. Otherwise the file
  ''' extension picks the path: .HBK is unzipped and converted, .MDB is converted through a dialog,
  ''' and .hwdb is opened as is. NewBoard skips opening the database. An empty m_dbName returns
  ''' False and does nothing.
  ''' </summary>
  Function LoadFromDatabase(Optional ByVal NewBoard As Boolean = False, Optional ByVal bConvert As Boolean = False) As Boolean
    Dim blnConverted As Boolean = False ' Boolean return
    Dim frmConvertMDB As FormConvertMDB

    Dim sWndTitle As String = ""

    Dim table As DataTable = Nothing

    Dim sCmd As String
    Dim sParam As String
    Dim sCmdPath As String
    Dim newConvertedDBName As String
    Dim originalConvertedDBName As String
    Dim retVal As Boolean

    Try
      ' Load the Tables
      If Not Me.m_dbName = "" Then

        ' The conversion path closes the current board first, because the external converter and
        ' the conversion form work on files the open database may hold.
        If bConvert = True Then

          If Not g_Board Is Nothing Then
            CloseDatabase(False)
          End If

          ' The registry value is cleared before the converter starts, so a value found afterwards
          ' can only have been written by this run.
          Call DelRegKey("ConversionDBName", "ConversionDBName", Nothing)

          ' The converter takes quoted, comma-separated arguments. The Gold Disk software types
          ' pass extra values, while other types pass empty strings in those positions. Both pass
          ' the board folder and the CodeBaseToMdb.txt path.
          sCmdPath = Application.StartupPath & "\" & "PelveTro.exe"

          If g_SoftwareType = ZenmeLia.SoftwareType.GoldDisk Or g_SoftwareType = ZenmeLia.SoftwareType.GoldDiskUser Then
            sParam = """"",""""" & "," & """" & "Gold Disk" & """" & "," & """" & "Any" & """" & ",""" & g_BoardFilePath & """" & "," & """"",""" & g_BoardFilePath & "\CodeBaseToMdb.txt" & """"
          Else
            sParam = """" & "" & """" & "," & """" & "" & """" & "," & """" & "" & """" & "," & """" & "" & """" & ",""" & g_BoardFilePath & """" & "," & """"",""" & g_BoardFilePath & "\CodeBaseToMdb.txt" & """"
          End If

          ' The tree form's temporary database is closed and released before conversion starts.
          If Not m_TreeForm.m_TempDB Is Nothing Then
            m_TreeForm.m_TempDB.Close()
            m_TreeForm.m_TempDB = Nothing
          End If

          Call DoAppStart(sCmdPath, sParam)

          ' The converter reports its output file through this registry value. An empty value is
          ' treated as failure: the toolbar and image pane are refreshed, and the method returns
          ' False.
          originalConvertedDBName = GetRegKey("ConversionDBName", "", "", Nothing)
          If originalConvertedDBName = "" Then
            DisplayMessage("Conversion failed or file not found.", MsgBoxStyle.Information, "Load Form Database", True)
            EnableToolbarItems()
            DoEvents(False)
            m_ImageForm.UpdateImagePaneOnLoadBoard()

            ShowLoadStatus("")
            Return (False)
          Else
            m_dbName = originalConvertedDBName
          End If

          frmConvertMDB = New FormConvertMDB
          frmConvertMDB.bAutoStart = True

          frmConvertMDB.SetMDBName(Me.m_dbName)
          frmConvertMDB.chkLogErrorsOnly.CheckState = CheckState.Checked
          ' The .hwdb target is the same path with its last four characters replaced. For example,
          ' Board.mdb becomes Board.hwdb.
          newConvertedDBName = m_dbName.Substring(0, m_dbName.Length - 4) & ".hwdb"
          frmConvertMDB.SetVDB5Name(newConvertedDBName)
          ShowModalDialog(frmConvertMDB, False)
          If frmConvertMDB.GetStatus() = 0 Then
            frmConvertMDB.GetVDB5Name(newConvertedDBName)
            Me.m_dbName = newConvertedDBName

            ' On status 0 the intermediate file is deleted, and m_dbName now names the converted
            ' .hwdb file. On any other status, m_dbName is cleared.
            File.Delete(originalConvertedDBName)

            blnConverted = True
          Else
            Me.m_dbName = ""
            blnConverted = False
          End If
          frmConvertMDB = Nothing

        Else 'bConvert = False

          ' The read-only check runs before the existence check, so a missing file reaches
          ' File.GetAttributes inside IsReadonly.
          If IsReadonly() Then
            Return (False)
          End If

          'does the file exist?
          If File.Exists(m_dbName) = False Then
            Return (False)
          End If

          ShowLoadStatus("Loading board information...")

          ' is it a Dorrovel 2020HBK?
          Dim filetype As String
          ' The type is taken from the last four characters in upper case. Board.hbk gives ".HBK"
          ' and Board.MDB gives ".MDB", but Board.hwdb gives "HWDB" without the dot, which is why
          ' the third branch compares against "HWDB".
          filetype = m_dbName.Substring(m_dbName.Length - 4, 4).ToUpper
          If filetype = ".HBK" Then
            Dim targetUnzipDirectory As String
            Dim codebaseFilename As String
            Dim boardsDirectory As String

            ' Backups are unpacked into a Convert folder under the board path. Any earlier Convert
            ' folder is deleted first, so leftover files cannot mix with the new backup.
            targetUnzipDirectory = g_BoardFilePath & "\Convert"
            codebaseFilename = g_BoardFilePath & "\CodeBaseToMdb.txt"
            boardsDirectory = g_BoardFilePath

            ShowLoadStatus("Unzipping Files...")

            If Directory.Exists(targetUnzipDirectory) Then
              Directory.Delete(targetUnzipDirectory, True)
            End If

            retVal = UnZipHBK(m_dbName, targetUnzipDirectory)

            ' The only issue is that the Dorrovel Backup (HBK) structure from the 2020 is actaully a ZIP file containing the appropriate directories.
            ' But we will need to check to see if the desired directory is in "Converted" (the default directory for ZIPing files in the 2020).
            ' Cases:
            ' 1) Doesn't Exist, Status quo
            ' 2) Exists in both "Converted" and < The unzip Directory >, Data in "Converted" should be moved to < The unzip Directory > for the
            ' conversion process to pick up the changes. This would be a one time situation, since this is the first time a new File is created
            ' via Unzip, any new files created by the TRS should be created in < The unzip Directory >, so all files for that board should not only
            ' be found in < The unzip Directory > in the future.
            ' 3) Exists just in < The unzip Directory >, Status Quo
            ' ALSO NOTE< LOADING THE CONVERSION FILE INITALLY WILL CREATE "CONVERTED" DIRECTORY, CONVERT DIRECTORY DATA (SSC)
            ' TO "<UNZIP DIRECTORY>" DIRECTORY. ONCE IN <UNZIP DIRECTORY> FILES WILL BE TREATED AS OTHER HWS BOARD DIRECTORIES EXCEPT
            ' ANY CREATED FILES VIA SAVE OR ACQUIRE WILL BE CREATED IN <UNZIP DIRECTORY> and UPDATED from CreateNewTreeClasses, not convert
            ' or CODAEBASETOMDB()! It is up to the TRS to clean up / eliminate unused "Converted" files.

            If FixBoardDirectories(targetUnzipDirectory) Then

              ' The registry value is cleared again so that only this run's converter result is
              ' read afterwards.
              Call DelRegKey("ConversionDBName", "ConversionDBName", Nothing)

              If g_SoftwareType = ZenmeLia.SoftwareType.GoldDisk Or g_SoftwareType = ZenmeLia.SoftwareType.GoldDiskUser Then
                ' The converter command line differs by software type only in the second to fourth
                ' quoted arguments. Both forms pass the unzip folder, the board folder, "Y" and
                ' the codebase file path.
                sCmd = Application.StartupPath & "\PelveTro.exe """ & targetUnzipDirectory & """,""HBK"",""Gold Disk"",""Any"",""" & boardsDirectory & """,""" & "Y" & """,""" & codebaseFilename & """"
              Else
                sCmd = Application.StartupPath & "\PelveTro.exe """ & targetUnzipDirectory & """,""HBK"",""HBK"",""HBK"",""" & boardsDirectory & """,""" & "Y" & """,""" & codebaseFilename & """"
              End If

              If Not m_TreeForm.m_TempDB Is Nothing Then
                m_TreeForm.m_TempDB.Close()
                m_TreeForm.m_TempDB = Nothing
              End If

              If Not g_Board Is Nothing Then
                CloseDatabase(False)
              End If
              ' The tree form's temporary database and any open board were closed just before, so
              ' the converter does not collide with files the application holds. The unzip folder
              ' is removed as soon as the command returns.
              Call DoShellCmd(sCmd)
              DoEvents(False)
              If Directory.Exists(targetUnzipDirectory) Then
                Directory.Delete(targetUnzipDirectory, True)
              End If

              originalConvertedDBName = GetRegKey("ConversionDBName", "", "", Nothing)

              ' An empty registry value means the converter produced nothing. m_dbName is cleared
              ' and the load stops.
              If originalConvertedDBName = "" Then
                DisplayMessage("Conversion canceled, failed or file not found.", MsgBoxStyle.Information, "LoadFrom Database", True)
                m_dbName = ""
                Return (False)
              Else
                m_dbName = originalConvertedDBName
              End If

              frmConvertMDB = New FormConvertMDB
              frmConvertMDB.bAutoStart = True

              frmConvertMDB.SetMDBName(Me.m_dbName)
              frmConvertMDB.chkLogErrorsOnly.CheckState = CheckState.Checked
              ' Same renaming as the other paths. For example, a converter result of Board.mdb is
              ' written out as Board.hwdb.
              newConvertedDBName = m_dbName.Substring(0, m_dbName.Length - 4) & ".hwdb"
              frmConvertMDB.SetVDB5Name(newConvertedDBName)
              ShowModalDialog(frmConvertMDB, False)
              DoEvents(False)
              If frmConvertMDB.GetStatus() = 0 Then
                frmConvertMDB.GetVDB5Name(newConvertedDBName)
                Me.m_dbName = newConvertedDBName

                ' Only the converter's intermediate file is deleted here. The user's original .HBK
                ' backup is left in place.
                File.Delete(originalConvertedDBName)

                blnConverted = True
              Else
                Me.m_dbName = ""
                blnConverted = False
              End If
              frmConvertMDB = Nothing

            Else
              DisplayMessage("Conversion failed, HBK Directories invalid.", MsgBoxStyle.Information, "Load From Database", True)
              Return (False)

            End If '(FixBoardDirectories(targetUnzipDirectory))

          ElseIf filetype = ".MDB" Then
            'The Convert Form works no matter what the type of database.

            frmConvertMDB = New FormConvertMDB
            ' Unlike the other conversion paths, this dialog is not set to start automatically,
            ' and the source .MDB is kept after a successful conversion.
            frmConvertMDB.SetMDBName(Me.m_dbName)
            newConvertedDBName = m_dbName.Substring(0, m_dbName.Length - 4) & ".hwdb"
            frmConvertMDB.SetVDB5Name(newConvertedDBName)
            ShowModalDialog(frmConvertMDB, False)
            If frmConvertMDB.GetStatus() = 0 Then
              frmConvertMDB.GetVDB5Name(newConvertedDBName)
              Me.m_dbName = newConvertedDBName
              blnConverted = True
            Else
              Me.m_dbName = ""
              blnConverted = False
            End If
            frmConvertMDB = Nothing
          ElseIf filetype = "HWDB" Then
            blnConverted = True
          Else
            'not a recognized type, return false.
            Return (False)
          End If

        End If  'End  If bConvert = True Then

        ' A new board skips opening the database here and is treated as converted. The steps below
        ' assume gDatabase was already opened elsewhere.
        If Not NewBoard Then

          If blnConverted Then

            ' The previous database is disposed before a new one is created. g_Board is disposed
            ' only when a previous database existed.
            If Not gDatabase Is Nothing Then
              gDatabase.Dispose()
              gDatabase = Nothing
              If Not (g_Board Is Nothing) Then
                g_Board.Dispose(True, False)
              End If
            End If

            gDatabase = New HWVDBDatabase.HWDatabase
            If gDatabase Is Nothing Then
              Me.m_dbName = ""
              ShowLoadStatus("")
              Return (False)
            End If

            ' This is the read link for all 2020 database queries
            Dim intError As HWVDBDatabase.HWDatabase.enumErrorCode
            ' If opening fails, the new database object is disposed, m_dbName is cleared, and
            ' False is returned before any pane is touched.
            intError = gDatabase.Open(Me.m_dbName)

            If intError <> HWVDBDatabase.HWDatabase.enumErrorCode.DATABASE_ERROR_NONE Then
              DisplayMessage(gDatabase.ErrorMessage(intError), MsgBoxStyle.OkOnly, "Load From Database", True)
              If Not gDatabase Is Nothing Then
                gDatabase.Dispose()
              End If
              Me.m_dbName = ""
              ShowLoadStatus("")
              Return (False)
            End If

            ' gDatabaseObject holds the same database object as gDatabase, and the new board
            ' object is created over it using the Boards table keyed by BoardId.
            gDatabaseObject = gDatabase

            g_Board = New ClsBase(gDatabaseObject, "Boards", "BoardId")

            table = New DataTable()
            ' A typeid 1 entry named Boards marks a table in the schema. Finding it keeps
            ' blnConverted True.
            gDatabase.ExecuteQuery("SELECT * FROM [database schema] WHERE typeid = 1 AND Name = 'Boards'", table)
            If table.Rows.Count > 0 Then blnConverted = True  ' there is a boards table
            table.Clear()
            table.Dispose()
            table = Nothing

          End If

          ' blnConverted is False here when a conversion dialog returned a non-zero status. The
          ' database and board are released and the user is told the file is not a board file.
          If blnConverted = False Then
            DisplayMessage("Not a ZenmeLia board file. Board file will not be loaded.", MsgBoxStyle.OkOnly, "Load From Database", False)
            If Not gDatabase Is Nothing Then
              gDatabase.Dispose()
            End If
            If Not g_Board Is Nothing Then
              g_Board.Dispose(True, False)
              g_Board = Nothing
            End If
            Me.m_dbName = ""

            ShowLoadStatus("")

            Return (False)
          End If

        Else
          blnConverted = True ' if this is a new database conversion not necessary
        End If ' If Not NewBoard Then

        ' CreateNewTreeClasses sets up any new classes in the VDB5, plus replaces the old
        ' GetBoard properties for the UI.

        If blnConverted Then
          ' The tree classes are set up before the index update and before the panes are
          ' refreshed, because the panes read the board through them.
          CreateNewTreeClasses()

          ' If the update returns False, m_dbName is cleared, but the pane refresh below still
          ' runs.
          blnConverted = UpdateVDB5Database(NewBoard)
          If Not blnConverted Then Me.m_dbName = ""

          UpdateSignaturePane(True)
          m_TreeForm.LoadTree()
          ShowLoadStatus("Setting Titles...")
          If Not m_TreeWnd Is Nothing Then
            ' sWndTitle starts empty and is passed to SetFormTitle. The pane title is set from it
            ' only when ShowInTaskbar is True.
            m_TreeForm.SetFormTitle(sWndTitle)
            If ShowInTaskbar = True Then m_TreeWnd.Title = sWndTitle
          End If

          SetSigantureTitle()

          ShowLoadStatus("Loading Prober...")
          If Not m_ProberWnd Is Nothing Then
            m_ProberWnd.Title = m_ProberForm.SetFormTitle(False)
          End If
          m_ProberForm.InitAlignTab()
          m_ProberForm.UpdateUOMValues()
          SetTitle(m_dbName)
          m_ImageForm.UpdateImagePaneOnLoadBoard()

          EnableFileMenuItems(True)
          Dim bDuplicate As Boolean
          Dim nIndex As Integer
          bDuplicate = False

          ' Removes an existing entry for this path by shifting later entries left over it.
          ' Matching ignores case. Example: [A, B, C, -, -] opening B gives [A, C, -, -, -].
          For nIndex = 0 To VB.UBound(m_MRUFiles) - 1
            If m_MRUFiles(nIndex) Is Nothing Then
              Exit For
            End If
            If Me.m_MRUFiles(nIndex).Text.ToUpper = Me.m_dbName.ToUpper Then
              bDuplicate = True
            End If
            If bDuplicate Then
              m_MRUFiles(nIndex) = m_MRUFiles(nIndex + 1)
            End If
          Next

          ' Every entry moves one slot right to free slot 0. The earlier example becomes [A, A, C,
          ' -, -] before slot 0 is overwritten with B, giving B, A, C.
          For nIndex = VB.UBound(m_MRUFiles) To 1 Step -1
            m_MRUFiles(nIndex) = m_MRUFiles(nIndex - 1)
          Next

          ' Each load creates a fresh menu item for slot 0, wired to MRUFilesMenu_Click, so the
          ' newest file is first in the list.
          Dim menu As New System.Windows.Forms.MenuItem(m_dbName)
          AddHandler menu.Click, AddressOf MRUFilesMenu_Click
          m_MRUFiles(0) = menu
          ' The submenu is rebuilt from the array, stopping before the last slot and skipping
          ' empty slots.
          mnuRecentFiles.MenuItems.Clear()

          For nIndex = 0 To VB.UBound(m_MRUFiles) - 1
            If Not m_MRUFiles(nIndex) Is Nothing Then
              mnuRecentFiles.MenuItems.Add(m_MRUFiles(nIndex))
            End If
          Next

          ' The tree form's temporary database sits beside the board file. For example, Board.hwdb
          ' gives Board.thwdb.
          m_TreeForm.SetTempDBName(m_dbName.Substring(0, m_dbName.Length - 4) & "thwdb")

        End If  ' If blnConverted Then

        ' The toolbar is refreshed whether or not the load succeeded, as long as a file name was
        ' given.
        EnableToolbarItems()

      End If ' If Not Me.m_dbName = "" Then

      ' The status text is cleared on every normal exit. An exception is displayed and returns
      ' False without clearing it.
      ShowLoadStatus("")
      Return (blnConverted)

    Catch ex As Exception
      DisplayException(ex)
      Return (False)
    End Try

  End Function

End Class
