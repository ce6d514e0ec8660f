Imports HWVDBDatabase
Partial Public Class FormBoard

    ''' <summary>
    ''' Collects a board's details, instructions and attached files in a dialog and writes them to
    ''' the board database when OK is pressed. In add mode, btnOK_Click first asks for a file name
    ''' through GetNewDBFilename, copies Template.HWDB there, and reopens the shared gDatabase and
    ''' g_Board on the new file. It then writes the board record, the instructions and the F2B and
    ''' XML files. FormBoard_Load fills the controls from the same record when editing. The browse
    ''' and remove buttons only change m_FileBytes and m_XMLFileBytes in memory. The database is
    ''' changed only when OK runs, which compares those buffers with the stored BoardCCFiles rows.
    ''' </summary>
    Private m_forEdit As Boolean
    ''' <summary>
    ''' Path of the new database picked in add mode; it stays unset in edit mode and is empty when
    ''' the save dialog was cancelled.
    ''' </summary>
    Private m_dbName As String
    ''' <summary>
    ''' F2B file bytes waiting to be stored on OK. LoadCCFile sets them and btnRemoveCCFile_Click
    ''' clears them; FormBoard_Load never fills them from the database.
    ''' </summary>
    Private m_FileBytes As Byte()
    ''' <summary>
    ''' XML file bytes waiting to be stored on OK. LoadXMLFile sets them and btnRemoveXML_Click
    ''' clears them, mirroring m_FileBytes.
    ''' </summary>
    Private m_XMLFileBytes As Byte()

    Public Sub New(ByVal flag As Boolean)
        MyBase.New()
        InitializeComponent()
        ' True opens the dialog in edit mode on the current board; False creates a new database
        ' when OK is pressed.
        m_forEdit = flag
    End Sub

    ''' <summary>
    ''' Lets the caller read back the new database path after the dialog closes. It returns Nothing
    ''' in edit mode, because only the add path assigns m_dbName.
    ''' </summary>
    Public Function GetDBName() As String
        Return m_dbName
    End Function
    ''' <summary>
    ''' Saves in three stages, in order: the board record, the single instructions row, then the F2B
    ''' and XML rows in BoardCCFiles. btnOK carries DialogResult.OK, so the dialog closes after this
    ''' handler unless DialogResult is set to None.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Cursor = Cursors.WaitCursor
        Dim baInstructions() As Byte
        Dim bFileFound As Boolean
        Dim baData() As Object
        Dim baRecord() As Object
        Dim db As ClsBase = Nothing
        Dim dr As System.Data.DataRow
        Dim fdt As System.Data.DataTable = Nothing
        Dim dt As System.Data.DataTable = Nothing
        dr = Nothing
        Dim iCols As Integer
        Dim x As Integer
        Dim iInstId As Integer
        Try
            'Checks the name of the board to see if name contains invalid characters
            Dim defaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)
            ' Each rejected character stops the handler before any database or file is touched.
            If txtName.Text.Contains("'") Then
                DisplayMessage("Invalid Board Name, Do not use '", MsgBoxStyle.OkOnly, "Component", True)
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
            If txtName.Text.Contains("`") Then
                DisplayMessage("Invalid Board Name, Do not use `", MsgBoxStyle.OkOnly, "Component", True)
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
            If txtName.Text.Contains(ControlChars.Quote) Then
                DisplayMessage("Invalid Board Name, Do not use " & ControlChars.Quote, MsgBoxStyle.OkOnly, "Component", True)
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If


            ' Add mode must have a fresh database open before any record can be written, so the
            ' new file is built first.
            If m_forEdit = False Then
                ' An empty string means the user cancelled the save dialog.
                m_dbName = GetNewDBFilename()
                If m_dbName <> "" Then
                    g_Dorrovel.SetStatusMessage("Creating database, This may take a few minutes...", False)
                    ' Releases the current database before the chosen file is deleted and
                    ' overwritten. This matters when the user picks the file that is currently
                    ' open.
                    g_Dorrovel.CloseDatabase(False)
                    If IO.File.Exists(m_dbName) = True Then IO.File.Delete(m_dbName)
                    ' The old g_Board wraps the old gDatabase, so both are disposed before new
                    ' ones are built on the copied file.
                    If gDatabase Is Nothing = False Then
                        gDatabase.Dispose()
                        gDatabase = Nothing
                        If g_Board Is Nothing = False Then
                            g_Board.Dispose(True, False)
                        End If
                    End If

                    gDatabase = New HWVDBDatabase.HWDatabase
                    ' The new board database always starts as a copy of the template in the
                    ' application folder; the True argument overwrites any file left at that path.
                    IO.File.Copy(Application.StartupPath & "\Template.HWDB", m_dbName, True)
                    gDatabase.Open(m_dbName)
                    gDatabaseObject = gDatabase
                    ' g_Board is rebuilt on the new database so the column lookups and AddDataRow
                    ' below act on the Boards table of the new file.
                    g_Board = New ClsBase(gDatabaseObject, "Boards", "BoardId")
                    g_Dorrovel.SetStatusMessage("", False)
                Else
                    ' Overrides btnOK's DialogResult.OK so the dialog stays open after the save
                    ' dialog is cancelled.
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            End If

            ' g_Board is Nothing only when no board was open in edit mode; add mode always sets it
            ' above.
            If g_Board Is Nothing = False Then
                ' baData gets one slot per Boards column. Slots that no SetColumnValue call fills,
                ' such as the key, stay Nothing.
                g_Board.GetColumnCount(iCols)
                ReDim baData(iCols - 1)

                ' The board record is always addressed as id "1", both here and in FormBoard_Load.
                ' The instructions and file rows are tied to the board through BoardId = 1.
                Dim sId As String = "1"
                SetColumnValue(baData, txtName.Text, "Name")
                SetColumnValue(baData, txtRev.Text, "Revision")
                SetColumnValue(baData, txtUnit.Text, "Unit")
                SetColumnValue(baData, txtTopName.Text, "TopName")
                SetColumnValue(baData, txtBottomName.Text, "BottomName")
                SetColumnValue(baData, txtGoldDisk.Text, "GoldDisk")
                SetColumnValue(baData, cboUnitofMeasure.Text, "UnitOfMeasure")
                SetColumnValue(baData, txtMfr.Text, "Manufacturer")
                SetColumnValue(baData, txtDataSource.Text, "DataSource")
                SetColumnValue(baData, txtSystem.Text, "BoardSystem")
                ' Checkbox states are stored as Booleans and read back with ConvertToBoolean when
                ' the dialog loads.
                SetColumnValue(baData, chkShowIns.Checked, "ShowInstructions")
                SetColumnValue(baData, chkZ1Enabled.Checked, "Z1Enable")
                SetColumnValue(baData, chkZ2Enabled.Checked, "Z2Enable")
                ' The prober values come from tpProber, which FormBoard_Load removes from the tab
                ' control. Its controls still hold the loaded or empty values, and those are
                ' saved.
                SetColumnValue(baData, cboXYCorrectionSteps.Text, "XYCorrectionSteps")
                SetColumnValue(baData, txtXYAccuracy.Text, "XYAccuracy")
                SetColumnValue(baData, cboXYStepsPerSecond.Text, "XYStepsPerSecond")
                SetColumnValue(baData, cboZCorrectionSteps.Text, "ZCorrectionSteps")
                SetColumnValue(baData, txtZAccuracy.Text, "ZAccuracy")
                SetColumnValue(baData, cboZStepsPerSecond.Text, "ZStepsPerSecond")

                ' Edit mode updates board row "1". Only if that succeeds are the instructions
                ' updated or added.
                If m_forEdit = True Then  'We are editing existing board
                    If g_Board.UpdateDataRow(sId, baData) Then
                        db = New ClsBase(gDatabaseObject, "BoardInstructions", "InstId")
                        If Not db Is Nothing Then
                            ' Exactly one existing instructions row is updated in place. Any other
                            ' count, zero or more than one, goes to the else branch, which adds a
                            ' new row.
                            If db.SetDataTable("SELECT * FROM BoardInstructions WHERE BoardId = " & sId) Then
                                If db.GetDataTable(dt) Then
                                    If dt IsNot Nothing Then
                                        If dt.Rows.Count = 1 Then
                                            If Not db.GetColumnCount(iCols) Then DisplayMessage("Error Updating Instructions", _
                                             MsgBoxStyle.OkOnly, "Add Board", True)
                                            ' Record layout for BoardInstructions: slot 1 holds
                                            ' BoardId and slot 2 the instruction bytes. Slot 0
                                            ' stays Nothing.
                                            ReDim baRecord(iCols - 1)
                                            baRecord(1) = CInt(sId)
                                            ' The 24th tab-separated general default selects the
                                            ' editor. "True" uses the RichEditControl and anything
                                            ' else the RichTextBox, matching the choice made in
                                            ' FormBoard_Load. The RTF text is stored as UTF-16
                                            ' bytes: a 7-character "{\rtf1}" becomes 14 bytes.
                                            If defaults.Length >= 24 AndAlso defaults(23) = "True" Then
                                                baInstructions = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                                            Else
                                                baInstructions = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                                            End If
                                            baRecord(2) = baInstructions
                                            ' The update is keyed by the InstId of the row found,
                                            ' not by BoardId.
                                            If Not db.UpdateDataRow(ConvertToString(dt.Rows(0)("InstId")), baRecord) Then
                                                DisplayMessage("Error Updating Instructions", _
                                                MsgBoxStyle.OkOnly, "Add Board", True)
                                            End If
                                            ' Clears the record slots and empties the array before
                                            ' it is reused for the file rows.
                                            For x = 0 To iCols - 1
                                                baRecord(x) = Nothing
                                            Next
                                            ReDim baRecord(-1)
                                        Else
                                            If Not db.GetColumnCount(iCols) Then DisplayMessage("Error Adding Instructions", _
                                             MsgBoxStyle.OkOnly, "Add Board", True)
                                            ReDim baRecord(iCols - 1)
                                            baRecord(1) = CInt(sId)
                                            If defaults.Length >= 24 AndAlso defaults(23) = "True" Then
                                                baInstructions = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                                            Else
                                                baInstructions = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                                            End If
                                            baRecord(2) = baInstructions

                                            If Not db.AddDataRow(baRecord, iInstId) Then
                                                DisplayMessage("Error Adding Instructions", _
                                                MsgBoxStyle.OkOnly, "Add Board", True)
                                            End If
                                            For x = 0 To iCols - 1
                                                baRecord(x) = Nothing
                                            Next
                                            ReDim baRecord(-1)
                                        End If
                                    End If
                                End If
                            End If
                            db.Dispose(True, False)
                        End If
                    Else
                        ' A failed board update leaves before the instructions and files are
                        ' touched.
                        DisplayMessage("Error Updating Board", MsgBoxStyle.OkOnly, "Edit Board", True)
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                Else
                    ' Add mode inserts the board record first. iInstId is only an output slot here
                    ' and is reused by later AddDataRow calls.
                    g_Board.AddDataRow(baData, iInstId)
                    db = New ClsBase(gDatabaseObject, "BoardInstructions", "InstId")
                    If Not db Is Nothing Then
                        ' On a freshly copied database the query is run only to get a table. A new
                        ' instructions row is always added here, whatever the row count.
                        If db.SetDataTable("SELECT * FROM BoardInstructions WHERE BoardId = " & sId) Then
                            If db.GetDataTable(dt) Then
                                If dt IsNot Nothing Then
                                    If Not db.GetColumnCount(iCols) Then DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Board", True)
                                    ReDim baRecord(iCols - 1)
                                    baRecord(1) = CInt(sId)
                                    If defaults.Length >= 24 AndAlso defaults(23) = "True" Then
                                        baInstructions = System.Text.Encoding.Unicode.GetBytes(recInstructions.Document.RtfText)
                                    Else
                                        baInstructions = System.Text.Encoding.Unicode.GetBytes(rtbInstructions.Rtf)
                                    End If
                                    baRecord(2) = baInstructions
                                    If Not db.AddDataRow(baRecord, iInstId) Then
                                        DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Add Board", True)
                                    End If
                                    For x = 0 To iCols - 1
                                        baRecord(x) = Nothing
                                    Next
                                    ReDim baRecord(-1)

                                End If
                            End If
                        End If
                    End If
                    db.Dispose(True, False)
                End If

                'Add Board
                bFileFound = False
                ' The file stage runs in both add and edit mode. Each of the two file kinds is
                ' reconciled against its stored row: add, overwrite or delete.
                db = New ClsBase(gDatabaseObject, "BoardCCFiles", "FileId")
                If Not db Is Nothing Then
                    'Add F2B File
                    fdt = New System.Data.DataTable
                    ' F2B rows are those whose ExtraBit is False or Null. XML rows, selected
                    ' below, have ExtraBit True.
                    db.ExecuteQuery("SELECT * FROM BoardCCFiles WHERE (ExtraBit = False OR ExtraBit Is Null) AND BoardId = " & sId, fdt)
                    If fdt IsNot Nothing Then
                        ' With no stored row, a row is added only if bytes were loaded. Otherwise
                        ' nothing happens.
                        If fdt.Rows.Count < 1 Then 'We have no File for the Board in the database 
                            If m_FileBytes IsNot Nothing Then 'But We have a new file for the board so Add the DataRow
                                db.GetColumnCount(iCols)
                                ' Record layout for BoardCCFiles: 1 is BoardId, 2 is FileData and
                                ' 3 is ExtraBit (False for F2B). Slot 0 stays Nothing.
                                ReDim baRecord(iCols)
                                baRecord(1) = CInt(sId)
                                baRecord(2) = m_FileBytes
                                baRecord(3) = False
                                ' A failed insert shows the error and leaves before the XML stage.
                                If Not db.AddDataRow(baRecord, iInstId) Then DisplayMessage("Error Adding F2B file to database", MsgBoxStyle.OkOnly, "Edit Board", True) : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                                bFileFound = True
                            End If
                        Else 'We have a File for the board in the database
                            ' Only the first matching row is used when several exist.
                            dr = fdt.Rows(0)
                            db.SetId(ConvertToString(dr("FileId")))
                            If dr IsNot Nothing Then
                                ' With a stored row, loaded bytes overwrite its FileData. An empty
                                ' buffer deletes the row instead once the F2B box is cleared.
                                If m_FileBytes IsNot Nothing Then
                                    dr("FileData") = m_FileBytes
                                    ' The whole row is written back through ItemArray, so every
                                    ' other column keeps its stored value.
                                    If Not db.UpdateDataRow(ConvertToString(dr("FileId")), dr.ItemArray) Then
                                        DisplayMessage("Error Updating F2B file in database", MsgBoxStyle.OkOnly, "Edit Board", True)
                                        DialogResult = Windows.Forms.DialogResult.None
                                        Exit Sub
                                    End If
                                ElseIf chkF2BCC.CheckState = CheckState.Unchecked Then
                                    ' After deleting the row, the WorkstationTemp F2B file is also
                                    ' removed if it exists.
                                    If Not db.DeleteDataRow(ConvertToString(dr("FileId"))) Then
                                        DisplayMessage("Error deleting F2B file from database", MsgBoxStyle.OkOnly, "Edit Board", True)
                                        DialogResult = Windows.Forms.DialogResult.None
                                        Exit Sub
                                    End If
                                    ' Exists and Delete each rebuild the same path, so any change
                                    ' to how the path is formed must be made in both lines.
                                    If IO.File.Exists(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) & g_ConvertNameToFileName("WorkstationTemp", ".F2B")) Then
                                        IO.File.Delete(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) & g_ConvertNameToFileName("WorkstationTemp", ".F2B"))
                                    End If
                                End If
                                ' Set whenever a stored F2B row was updated or deleted, so the CAD
                                ' reload below runs.
                                bFileFound = True
                            End If
                            dr = Nothing
                        End If
                        ' Each query gets its own DataTable, so the F2B table is cleared and
                        ' disposed before the XML query.
                        fdt.Clear()
                        fdt.Dispose()
                        fdt = Nothing
                    End If

                    'Add XML File 
                    fdt = New System.Data.DataTable
                    ' This mirrors the F2B stage above, with m_XMLFileBytes and ExtraBit True.
                    db.ExecuteQuery("SELECT * FROM BoardCCFiles WHERE ExtraBit = True AND BoardId = " & sId, fdt)
                    If fdt IsNot Nothing Then
                        If fdt.Rows.Count < 1 Then 'We have no XML File for the Board in the database 
                            If m_XMLFileBytes IsNot Nothing Then 'But We have a new XML file for the board so Add the DataRow
                                db.GetColumnCount(iCols)
                                ReDim baRecord(iCols)
                                baRecord(1) = CInt(sId)
                                baRecord(2) = m_XMLFileBytes
                                ' ExtraBit True is what marks this row as the XML file, both for
                                ' the query above and for the checkbox in FormBoard_Load.
                                baRecord(3) = True
                                If Not db.AddDataRow(baRecord, iInstId) Then DisplayMessage("Error Adding XML file to database", MsgBoxStyle.OkOnly, "Edit Board", True) : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                                bFileFound = True
                            End If
                        Else 'We have a XML File for the board in the database
                            dr = fdt.Rows(0)
                            db.SetId(ConvertToString(dr("FileId")))
                            If dr IsNot Nothing Then
                                If m_XMLFileBytes IsNot Nothing Then
                                    dr("FileData") = m_XMLFileBytes
                                    If Not db.UpdateDataRow(ConvertToString(dr("FileId")), dr.ItemArray) Then
                                        DisplayMessage("Error Updating XML file in database", MsgBoxStyle.OkOnly, "Edit Board", True)
                                        DialogResult = Windows.Forms.DialogResult.None
                                        Exit Sub
                                    End If
                                ElseIf chkXML.CheckState = CheckState.Unchecked Then
                                    If Not db.DeleteDataRow(ConvertToString(dr("FileId"))) Then
                                        DisplayMessage("Error deleting XML file from database", MsgBoxStyle.OkOnly, "Edit Board", True)
                                        DialogResult = Windows.Forms.DialogResult.None
                                        Exit Sub
                                    End If
                                    ' The same paired path rule applies as for the F2B temp file,
                                    ' here with the .XML extension.
                                    If IO.File.Exists(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) & g_ConvertNameToFileName("WorkstationTemp", ".XML")) Then
                                        IO.File.Delete(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) & g_ConvertNameToFileName("WorkstationTemp", ".XML"))
                                    End If
                                End If
                                bFileFound = True
                            End If
                            dr = Nothing
                        End If
                        fdt.Clear()
                        fdt.Dispose()
                        fdt = Nothing
                    End If
                    db.Dispose(True, False)
                    db = Nothing
                    ' The CAD is reloaded only when editing and some file was added, replaced or
                    ' removed. A new board never triggers it here.
                    If m_forEdit And bFileFound Then g_Dorrovel.LoadCAD()
                End If
            Else
                ' Reached only in edit mode with no open board; DialogResult None keeps the dialog
                ' open.
                DisplayMessage("Unable to create board", MsgBoxStyle.OkOnly, "Board", True)
                DialogResult = Windows.Forms.DialogResult.None
            End If
        Catch ex As Exception
            ' Any exception is reported here, and the Finally always restores the cursor.
            DisplayException(ex)
            DialogResult = Windows.Forms.DialogResult.None
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a name and folder for the new database, then lets the user confirm it in the save
    ''' dialog. Returns the chosen path, or "" if the dialog is not confirmed.
    ''' </summary>
    Private Function GetNewDBFilename() As String
        Dim dbName As String = ""
        Dim folderName As String = ""
        ' Software types not listed leave both the name and the folder empty, so the dialog opens
        ' at g_BoardFilePath with no proposed name.
        Select Case g_SoftwareType
            Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                If txtGoldDisk.Text = "" Then
                    If txtRev.Text = "" Then
                        folderName = ""
                        dbName = txtName.Text & ".hwdb"
                    Else
                        folderName = ""
                        dbName = txtName.Text & " " & txtRev.Text & ".hwdb"
                    End If
                Else
                    ' A test routine number takes priority: with txtGoldDisk "123" the file is
                    ' proposed as "123.hwdb" in the subfolder g_BoardFilePath\123.
                    folderName = "\" & txtGoldDisk.Text
                    dbName = txtGoldDisk.Text & ".hwdb"
                End If

            ' Dorrovel builds the name from the name and revision. For example, name "ABC" with
            ' revision "2" gives "ABC 2.hwdb", and with no revision it gives "ABC.hwdb".
            Case SoftwareType.Dorrovel
                If txtRev.Text = "" Then
                    folderName = ""
                    dbName = txtName.Text & ".hwdb"
                Else
                    folderName = ""
                    dbName = txtName.Text & " " & txtRev.Text & ".hwdb"
                End If
        End Select

        ' The subfolder is created before the dialog opens so the dialog can start inside it.
        If folderName <> "" Then
            If IO.Directory.Exists(g_BoardFilePath & folderName) = False Then
                IO.Directory.CreateDirectory(g_BoardFilePath & folderName)
            End If
        End If

        SaveDBFileDialog.InitialDirectory = g_BoardFilePath & folderName
        SaveDBFileDialog.FileName = dbName
        If SaveDBFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return SaveDBFileDialog.FileName
        End If
        ' Cancel or close returns "", which btnOK_Click treats as abort.
        Return ""
    End Function
    ''' <summary>
    ''' Sets up the controls for the mode chosen in the constructor. In edit mode it reads board row
    ''' "1" and its instructions and file rows.
    ''' </summary>
    Private Sub FormBoard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim db As ClsBase
        Dim dr As System.Data.DataRow = Nothing
        Dim fdr As System.Data.DataRow
        Dim baInstructions() As Byte
        Dim fdt As System.Data.DataTable = Nothing
        Dim dt As System.Data.DataTable = Nothing
        dt = Nothing
        Dim defaults() As String
        Dim dfls() As String
        Try
            defaults = Split(g_Defaults.GetGeneralDefaults(), vbTab, -1)
            ' The prober tab is always taken out, but its controls keep their values and
            ' btnOK_Click still saves them.
            tcBoard.TabPages.Remove(tpProber)
            cboUnitofMeasure.DataSource = UnitOfMeasure
            txtName.Focus()
            ' Only one instructions editor is shown, chosen by the same default that btnOK_Click
            ' uses to pick which editor to save.
            If defaults.Length >= 24 AndAlso defaults(23) = "True" Then
                rtbInstructions.Visible = False
                recInstructions.Visible = True
            Else
                recInstructions.Visible = False
                rtbInstructions.Visible = True
            End If
            Select Case g_SoftwareType
                Case SoftwareType.GoldDisk, SoftwareType.GoldDiskUser
                    ' GoldDisk builds relabel the name field as the part number; the stored column
                    ' is still Name.
                    lblName.Text = "CCA P/N"
            End Select
            If m_forEdit = False Then
                ' For a new board, the unit of measure starts from the fourth general default.
                dfls = Split(g_Defaults.GetGeneralDefaults(), vbTab, -1)
                cboUnitofMeasure.Text = dfls(3)
                txtDataSource.Text = "User"
                txtTopName.Text = "Top"
                txtBottomName.Text = "Bottom"
                Text = "Add New Board"
                ' The Buttons dialog is only available when editing, because a new board has no
                ' database until OK.
                btnButtons.Enabled = False
                cboUnitofMeasure.Enabled = True
                Select Case g_SoftwareType
                    Case SoftwareType.GoldDisk
                        ' The default for showing instructions depends on the software type; only
                        ' the GoldDisk types start checked.
                        chkShowIns.CheckState = CheckState.Checked
                    Case SoftwareType.GoldDiskUser
                        chkShowIns.CheckState = CheckState.Checked
                    Case SoftwareType.Dorrovel
                        chkShowIns.CheckState = CheckState.Unchecked
                    Case Else
                        chkShowIns.CheckState = CheckState.Unchecked
                End Select
            Else
                ' The unit of measure is locked when editing; it can only be chosen for a new
                ' board.
                cboUnitofMeasure.Enabled = False
                btnButtons.Enabled = True
                Text = "Edit Board"
                ' If board row "1" cannot be read, none of the fields or file checkboxes are
                ' filled, and a message is shown.
                If g_Board.GetDataRow("1", dr) Then
                    txtName.Text = ConvertToString(dr("Name"))
                    txtRev.Text = ConvertToString(dr("Revision"))
                    txtSystem.Text = ConvertToString(dr("BoardSystem"))
                    txtDataSource.Text = ConvertToString(dr("DataSource"))
                    txtUnit.Text = ConvertToString(dr("Unit"))
                    txtMfr.Text = ConvertToString(dr("Manufacturer"))
                    txtGoldDisk.Text = ConvertToString(dr("GoldDisk"))
                    cboUnitofMeasure.Text = ConvertToString(dr("UnitofMeasure"))
                    txtTopName.Text = ConvertToString(dr("TopName"))
                    txtBottomName.Text = ConvertToString(dr("BottomName"))
                    cboXYCorrectionSteps.Text = ConvertToString(dr("XYCorrectionSteps"))
                    txtXYAccuracy.Text = ConvertToString(dr("XYAccuracy"))
                    cboXYStepsPerSecond.Text = ConvertToString(dr("XYStepsPerSecond"))
                    cboZCorrectionSteps.Text = ConvertToString(dr("ZCorrectionSteps"))
                    txtZAccuracy.Text = ConvertToString(dr("ZAccuracy"))
                    cboZStepsPerSecond.Text = ConvertToString(dr("ZStepsPerSecond"))
                    chkZ1Enabled.Checked = ConvertToBoolean(dr("Z1Enable"))
                    chkZ2Enabled.Checked = ConvertToBoolean(dr("Z2Enable"))
                    chkShowIns.Checked = ConvertToBoolean(dr("ShowInstructions"))
                    db = New ClsBase(gDatabaseObject, "BoardInstructions", "InstId")
                    If Not db Is Nothing Then
                        ' Here the instructions are looked up by the BoardId read from the row,
                        ' while saving always uses "1".
                        If db.SetDataTable("SELECT * FROM BoardInstructions WHERE BoardId = " & ConvertToString(dr("BoardId"))) Then
                            If db.GetDataTable(dt) Then
                                If Not dt Is Nothing Then
                                    If dt.Rows.Count = 1 Then
                                        ' The stored bytes are decoded as UTF-16, the same
                                        ' encoding btnOK_Click uses to write them.
                                        baInstructions = ConvertToByteArray(dt.Rows(0)("Instructions"))
                                        If Not baInstructions Is Nothing Then
                                            If defaults.Length >= 24 AndAlso defaults(23) = "True" Then
                                                recInstructions.Document.RtfText = System.Text.Encoding.Unicode.GetString(baInstructions)
                                            Else
                                                rtbInstructions.Rtf = System.Text.Encoding.Unicode.GetString(baInstructions)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        db.Dispose(True, False)
                    End If

                    ' Both checkboxes start cleared. Each stored BoardCCFiles row then checks the
                    ' box for its kind, so the boxes show what is stored, not what is in memory.
                    chkXML.CheckState = CheckState.Unchecked
                    chkF2BCC.CheckState = CheckState.Unchecked
                    db = New ClsBase(gDatabaseObject, "BoardCCFiles", "FileId")
                    If Not db Is Nothing Then
                        If db.SetDataTable("SELECT * FROM BoardCCFiles WHERE BoardId = " & ConvertToString(dr("BoardId"))) Then
                            If db.GetDataTable(fdt) Then
                                If fdt IsNot Nothing Then
                                    For Each fdr In fdt.Rows
                                        If ConvertToBoolean(fdr("ExtraBit")) Then
                                            chkXML.CheckState = CheckState.Checked
                                        Else
                                            chkF2BCC.CheckState = CheckState.Checked
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        db.Dispose(True, False)
                    End If
                Else
                    DisplayMessage("Unable to Load Board", MsgBoxStyle.OkOnly, "Board", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a column as a string through ConvertToString.
    ''' </summary>
    Private Function GetColumnValue(ByVal dr As System.Data.DataRow, ByVal ColName As String) As String
        Return ConvertToString(dr(ColName))
    End Function

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' OK is enabled only while the name is non-empty, so the save never starts with an empty
        ' name.
        If txtName.Text.Length > 0 Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The file dialog is shared with the XML and instructions loaders, so the filter is reset
        ' on each use.
        OpenFileDialog.Filter = "Evrenia Files (*.f2b)|*.f2b|All Files (*.*)|*.*"
        OpenFileDialog.FileName = Nothing
        If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
            ' Only memory changes here; the bytes reach the database when OK is pressed.
            LoadCCFile(OpenFileDialog.FileName)
            chkF2BCC.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into m_FileBytes, replacing any earlier selection. It uses
    ''' FileMode.Open, so a missing file throws to the caller.
    ''' </summary>
    Private Sub LoadCCFile(ByVal f As String)
        Dim fs As IO.FileStream
        Dim br As IO.BinaryReader
        fs = New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        br = New IO.BinaryReader(fs)
        ' The stream length is converted to an Integer count for ReadBytes.
        m_FileBytes = br.ReadBytes(ConvertToInteger(fs.Length))
        br.Close()
        br = Nothing
        fs.Close()
        fs = Nothing
    End Sub

    Private Sub btnButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnButtons.Click
        ' Opens the Buttons dialog modally for the board.
        Dim dlg As New FormButtons("Board", 1)
        dlg.ShowDialog()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' Opens the help file from the startup folder at a fixed topic id; any failure is
            ' shown instead of thrown.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1759")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnRemoveCCFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveCCFile.Click
        Dim iResponse As MsgBoxResult
        ' Only a Yes answer clears the F2B buffer; the stored row is deleted later, when OK runs.
        iResponse = DisplayMessage("Are you sure you want to remove the F2B File from the board?", MsgBoxStyle.YesNo, "Remove F2B File", False)
        If iResponse = MsgBoxResult.Yes Then
            m_FileBytes = Nothing
            chkF2BCC.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Puts a value into the slot of the named Boards column. An unknown column shows a message,
    ''' and the value is dropped, leaving that slot empty.
    ''' </summary>
    Private Sub SetColumnValue(ByRef oaRecord() As Object, ByVal oValue As Object, ByVal sColumnName As String)
        Dim iCol As Integer
        If g_Board.GetColumnIndex(sColumnName, iCol) = False Then
            DisplayMessage(sColumnName & " Column Not Found. Board Not Saved.", MsgBoxStyle.OkOnly, "Board", True)
        Else
            oaRecord(iCol) = oValue
        End If
    End Sub

    Private Sub btnLoadXML_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadXML.Click
        ' The filter is reset because the dialog is shared with the F2B loader.
        OpenFileDialog.Filter = "Evrenia XML Files (*.xml)|*.xml|All Files (*.*)|*.*"
        OpenFileDialog.FileName = Nothing
        If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
            LoadXMLFile(OpenFileDialog.FileName)
            chkXML.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub btnRemoveXML_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveXML.Click
        Dim iResponse As MsgBoxResult
        iResponse = DisplayMessage("Are you sure you want to remove the XML File from the board?", MsgBoxStyle.YesNo, "Remove XML File", False)
        If iResponse = MsgBoxResult.Yes Then
            ' Clearing the buffer marks the stored XML row for deletion the next time OK runs.
            m_XMLFileBytes = Nothing
            chkXML.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into m_XMLFileBytes the same way LoadCCFile fills m_FileBytes.
    ''' </summary>
    Private Sub LoadXMLFile(ByVal f As String)
        Dim fs As IO.FileStream
        Dim br As IO.BinaryReader
        fs = New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        br = New IO.BinaryReader(fs)
        m_XMLFileBytes = br.ReadBytes(ConvertToInteger(fs.Length))
        br.Close()
        br = Nothing
        fs.Close()
        fs = Nothing
    End Sub

    Private Sub TabControl1_Click(sender As Object, e As System.EventArgs) Handles tcBoard.Click
        ' The instructions File Load button is visible only while the first tab, Instructions, is
        ' clicked.
        If tcBoard.SelectedIndex = 0 Then
            btnInstructionsFileLoad.Visible = True
        Else
            btnInstructionsFileLoad.Visible = False
        End If
    End Sub

    Private Sub btnInstructionsFileLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstructionsFileLoad.Click
        ' Passes both instruction editors and the shared file dialog to LoadRTFFile.
        LoadRTFFile(rtbInstructions, recInstructions, OpenFileDialog)
    End Sub

End Class
