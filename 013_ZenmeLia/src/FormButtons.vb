Public Class FormButtons
#Region "Private Variables"
    ''' <summary>
    ''' Level text chosen by the caller; only "Board", "Sequence" or "Component" drive the
    ''' level-specific branches that pick tables, parent columns and toolbar level.
    ''' </summary>
    Private m_ButtonLevel As String
    ''' <summary>
    ''' Parent id shown in txtParentId for a button that has no row yet.
    ''' </summary>
    Private m_ParentId As Integer
    ''' <summary>
    ''' Rows of the current parent's buttons, rebuilt by LoadButton after each save so that
    ''' navigation sees added rows.
    ''' </summary>
    Private m_drButtons As DataRow()
    ''' <summary>
    ''' Index into m_drButtons of the row shown on the form.
    ''' </summary>
    Private m_Position As Integer
    ''' <summary>
    ''' True means the next save updates the row named by txtButtonId; False means it inserts a new
    ''' row.
    ''' </summary>
    Private m_forEdit As Boolean
    ''' <summary>
    ''' Pending file contents to write into FileData; set by Load File or by reading a stored row,
    ''' cleared when the store box is unchecked or after a save writes them.
    ''' </summary>
    Private m_FileBytes() As Byte
    Private m_IconBytes() As Byte
    ''' <summary>
    ''' Name written to FilePath when the file itself is stored, so the original name travels with
    ''' the bytes.
    ''' </summary>
    Private m_FileName As String

#End Region

#Region "Construction"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub
    ''' <summary>
    ''' ButtonLevel and ParentId are only set here; the parameterless constructor leaves them unset.
    ''' </summary>
    Public Sub New(ByVal ButtonLevel As String, ByVal ParentId As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_ButtonLevel = ButtonLevel
        m_ParentId = ParentId
    End Sub

#End Region

#Region "Methods"
    ' PURPOSE: Loads the Buttons belonging to the current Board/Sequence/Component
    Private Sub LoadButton()

        Dim dt As DataTable = Nothing

        ' The global refresh runs before the level table is read, so the selection below sees
        ' current data.
        g_Dorrovel.LoadButton()

        ' Each level reads its own table and filters on its own parent column with the id of the
        ' current global board, sequence or component.
        Select Case m_ButtonLevel
            Case "Board"
                g_ButtonBoard.GetDataTable(dt)
                If dt Is Nothing = False Then
                    ' The id is joined into the filter text, e.g. board id 7 gives "BoardId = 7";
                    ' if no table comes back, m_drButtons keeps its earlier value.
                    m_drButtons = dt.Select("BoardId = " & g_Board.GetId)
                End If
            Case "Sequence"
                g_ButtonSequence.GetDataTable(dt)
                If dt Is Nothing = False Then
                    m_drButtons = dt.Select("SeqId = " & g_Sequence.GetId)
                End If
            Case "Component"
                g_ButtonComponent.GetDataTable(dt)
                If dt Is Nothing = False Then
                    m_drButtons = dt.Select("CompNetId = " & g_Component.GetId)
                End If
        End Select

    End Sub

    ' PURPOSE: Loads Buttons and display on the form
    Private Sub FormButtons_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ex As Exception

        Try
            ' Rows must be loaded before EnableBrowseButtons and the length checks below read
            ' m_drButtons.
            LoadButton()
            EnableBrowseButtons()

            ' With existing buttons the first is shown for editing; with none the form is prepared
            ' so the first save inserts a row.
            If m_drButtons.Length > 0 Then
                m_Position = 0
                BindingDataRow()
                m_forEdit = True

                ' Add New starts disabled once six or more buttons exist for this parent.
                If m_drButtons.Length >= 6 Then
                    btnAddNew.Enabled = False
                End If
            Else
                ' With no row to bind, the level, parent and enabled state are filled in by hand
                ' as defaults for a new button.
                txtButtonLevel.Text = m_ButtonLevel
                txtParentId.Text = ConvertToString(m_ParentId)
                chkEnabled.Checked = True
                m_forEdit = False
            End If
            txtCaption.Focus()

        Catch ex
            DisplayException(ex)
        End Try
    End Sub

    ' PURPOSE: Bind data to the UI
    Private Sub BindingDataRow()
        Dim dr As DataRow
        Dim ex As Exception

        Try
            ' Reads the row at m_Position; the callers keep m_Position between 0 and the last
            ' index.
            dr = m_drButtons(m_Position)

            txtButtonId.Text = ConvertToString(dr("ButtonId"))
            txtButtonLevel.Text = m_ButtonLevel

            ' The parent id comes from whichever column matches the level, the same column
            ' AddButton writes back.
            Select Case m_ButtonLevel
                Case "Board"
                    txtParentId.Text = ConvertToString(dr("BoardId"))
                Case "Sequence"
                    txtParentId.Text = ConvertToString(dr("SeqId"))
                Case "Component"
                    txtParentId.Text = ConvertToString(dr("CompNetId"))
            End Select

            chkEnabled.Checked = ConvertToBoolean(dr("Enabled"))
            txtCaption.Text = RTrim(ConvertToString(dr("Caption")))
            txtTooltip.Text = RTrim(ConvertToString(dr("Tooltip")))
            txtCommand.Text = RTrim(ConvertToString(dr("CommandLine")))

            ' The checkbox is set before the file fields because its CheckedChanged handler can
            ' clear m_FileBytes and txtFilePath; setting them afterwards keeps the row's values.
            chkStoreFile.Checked = ConvertToBoolean(dr("FileStored"))
            ' A stored file empties the path box and keeps the name in m_FileName for the next
            ' save; otherwise the path box shows the row's path and no stored name is kept.
            If dr("FileData") IsNot System.DBNull.Value Then
                m_FileBytes = ConvertToByteArray(dr("FileData"))
                txtFilePath.Text = ""
                m_FileName = ConvertToString(dr("FilePath"))
            Else
                txtFilePath.Text = RTrim(ConvertToString(dr("FilePath")))
                m_FileName = Nothing
            End If

            txtIconPath.Text = RTrim(ConvertToString(dr("IconPath")))
            ' The icon box is set after the path, so when IconStored is true and the box changes
            ' state, the handler empties the path box again.
            chkStoreIcon.Checked = ConvertToBoolean(dr("IconStored"))
            If dr("IconData") IsNot System.DBNull.Value Then
                m_IconBytes = ConvertToByteArray(dr("IconData"))
            End If

            'set current button ID to be used 
            Select Case m_ButtonLevel
                ' Makes the shown button the current one in the global object for its level.
                Case "Board"
                    g_ButtonBoard.SetId(txtButtonId.Text)
                Case "Sequence"
                    g_ButtonSequence.SetId(txtButtonId.Text)
                Case "Component"
                    g_ButtonComponent.SetId(txtButtonId.Text)
            End Select

        Catch ex
            DisplayException(ex)
        End Try

    End Sub

    ' PURPOSE: Activate Load File Buttons on the form
    Private Sub chkStoreFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStoreFile.CheckedChanged
        ' Unchecking drops pending bytes, so a later save writes no stored file unless Load File
        ' is used again.
        If chkStoreFile.Checked = False Then
            m_FileBytes = Nothing
        End If

        btnLoadFile.Enabled = chkStoreFile.Checked
        ' Storing and linking exclude each other: when stored, only Load File is usable; when not,
        ' only the path box and its Browse button.
        txtFilePath.Enabled = chkStoreFile.Checked = False
        btnFileBrowse.Enabled = chkStoreFile.Checked = False

        ' A disabled path box is emptied so a stale path is not saved next to stored data.
        If txtFilePath.Enabled = False Then
            txtFilePath.Text = ""
        End If
    End Sub

    ' PURPOSE: Activate Load Icon Buttons on the form
    Private Sub chkStoreIcon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStoreIcon.CheckedChanged
        If chkStoreIcon.Checked = False Then
            m_IconBytes = Nothing
        End If

        ' Mirrors the file handling: stored icon enables Load Icon, linked icon enables the path
        ' box and Browse.
        btnLoadIcon.Enabled = chkStoreIcon.Checked
        txtIconPath.Enabled = chkStoreIcon.Checked = False
        btnIconBrowse.Enabled = chkStoreIcon.Checked = False

        If txtIconPath.Enabled = False Then
            txtIconPath.Text = ""
        End If

    End Sub

    ' PURPOSE: Activate Browse Button on the form
    Private Sub btnProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramBrowse.Click

        OpenFileDialog1.Title = "Select file for button to run"
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        OpenFileDialog1.Filter = "All Files (*.*)|*.*"

        ' Only an accepted dialog changes the command text; Cancel leaves it as it was.
        If OpenFileDialog1.ShowDialog(Me.txtButtonId) = DialogResult.OK Then
            txtCommand.Text = OpenFileDialog1.FileName()
        End If

    End Sub

    ' PURPOSE: Activate Browse Button on the form
    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileBrowse.Click
        OpenFileDialog1.Title = "Select file for button to load"
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        OpenFileDialog1.Filter = "All Files (*.*)|*.*"

        If OpenFileDialog1.ShowDialog(Me.txtButtonId) = DialogResult.OK Then
            txtFilePath.Text = OpenFileDialog1.FileName()
        End If
    End Sub

    ' PURPOSE: Activate Browse Button on the form
    Private Sub btnIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIconBrowse.Click
        OpenFileDialog1.Title = "Select file for button Icon"
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        ' The icon browser offers only .ICO, .BMP, .GIF and .JPG files.
        OpenFileDialog1.Filter = "Icon Files (*.ICO)|*.ICO|Bmp Files (*.BMP)|*.BMP|Gif Files (*.GIF)|*.GIF|Jpeg Files (*.JPG)|*.JPG"

        If OpenFileDialog1.ShowDialog(Me.txtButtonId) = DialogResult.OK Then
            txtIconPath.Text = OpenFileDialog1.FileName()
        End If
    End Sub

    ' PURPOSE: Saves the current button and moves to the next button on the form
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The current form is saved before moving, so edits are never lost when stepping through
        ' buttons.
        AddButton()
        m_forEdit = True
        btnPrevious.Enabled = True
        ' The position stops at the last index; pressing Next there saves and rebinds the same
        ' row.
        If m_Position < m_drButtons.Length - 1 Then
            m_Position = m_Position + 1
        End If
        BindingDataRow()
        EnableBrowseButtons()
    End Sub

    ' PURPOSE: Saves the current button and moves back to the previous button on the form
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Same save-then-move order as Next, stepping back and stopping at index 0.
        AddButton()
        m_forEdit = True
        btnNext.Enabled = True
        If m_Position >= 1 Then
            m_Position = m_Position - 1
        End If
        BindingDataRow()
        EnableBrowseButtons()
    End Sub

    ' PURPOSE: Enable or disable the Next and Previous buttons according to m_Position
    Private Sub EnableBrowseButtons()
        ' With no rows both navigation buttons are disabled.
        If m_drButtons.Length <= 0 Then
            btnNext.Enabled = False
            btnPrevious.Enabled = False
            Return
        End If
        ' Only the ends change state; at a middle position both keep their current state, which
        ' the Next and Previous handlers already set.
        If m_Position >= m_drButtons.Length - 1 Then
            btnNext.Enabled = False
            btnPrevious.Enabled = True
        ElseIf m_Position <= 0 Then
            btnNext.Enabled = True
            btnPrevious.Enabled = False
        End If

    End Sub

    ' PURPOSE: Add button to the Board/Sequence/Component or Edit button settings in the database
    Private Sub AddButton()
        Dim dr As DataRow
        Dim dt As DataTable
        Dim Level As Integer
        Dim NewId As Integer
        Dim TableName As String
        Dim ex As Exception


        Try
            dr = Nothing
            dt = Nothing

            ' Add New is turned off on any save once six or more rows exist, before this save
            ' adds another.
            If m_drButtons.Length >= 6 Then
                btnAddNew.Enabled = False
            End If

            Select Case m_ButtonLevel
                Case "Board"
                    ' A new row takes the level table's schema; an edit fetches the existing row
                    ' by the id in txtButtonId.
                    If m_forEdit = False Then
                        g_ButtonBoard.GetDataTable(dt)
                        dr = dt.NewRow
                    Else
                        g_ButtonBoard.GetDataRow(txtButtonId.Text, dr)
                    End If
                    ' The parent id is read back from txtParentId, so new and edited rows keep the
                    ' parent shown on the form.
                    dr("BoardId") = ConvertToLong(txtParentId.Text)
                    TableName = "BoardButtons"
                Case "Sequence"
                    If m_forEdit = False Then
                        g_ButtonSequence.GetDataTable(dt)
                        dr = dt.NewRow
                    Else
                        g_ButtonSequence.GetDataRow(txtButtonId.Text, dr)
                    End If
                    dr("SeqId") = ConvertToLong(txtParentId.Text)
                    TableName = "SequenceButtons"
                Case "Component"
                    If m_forEdit = False Then
                        g_ButtonComponent.GetDataTable(dt)
                        dr = dt.NewRow
                    Else
                        g_ButtonComponent.GetDataRow(txtButtonId.Text, dr)
                    End If
                    dr("CompNetId") = ConvertToLong(txtParentId.Text)
                    TableName = "ComponentButtons"
                Case Else
                    TableName = ""
            End Select

            dr("Enabled") = ConvertToBoolean(chkEnabled.Checked)
            dr("Caption") = txtCaption.Text
            dr("Tooltip") = txtTooltip.Text
            dr("CommandLine") = txtCommand.Text

            ' FileStored is true only when the box is checked and bytes are loaded; checked with
            ' no bytes saves as a linked file path.
            dr("FileStored") = chkStoreFile.Checked And (m_FileBytes Is Nothing = False)
            If m_FileBytes Is Nothing = False And chkStoreFile.Checked = True Then
                dr("FileData") = m_FileBytes
                ' The bytes go to one save only; BindingDataRow reloads them from the row when a
                ' stored button is shown again.
                m_FileBytes = Nothing
                dr("FilePath") = m_FileName
            Else
                dr("FileData") = System.DBNull.Value
                dr("FilePath") = txtFilePath.Text
            End If

            ' Same rule for icons: IconStored needs both the checked box and loaded bytes.
            dr("IconStored") = chkStoreIcon.Checked And (m_IconBytes Is Nothing = False)
            If m_IconBytes Is Nothing = False And chkStoreIcon.Checked = True Then
                dr("IconData") = m_IconBytes
                m_IconBytes = Nothing
                ' A stored icon saves an empty path, so only one of IconData and IconPath holds a
                ' value.
                dr("IconPath") = ""
            Else
                dr("IconData") = System.DBNull.Value
                dr("IconPath") = txtIconPath.Text
            End If

            ' The row's values go to update or insert by level; Level 1, 2 or 3 tells the toolbar
            ' code which toolbar to rebuild.
            Select Case m_ButtonLevel
                Case "Board"
                    If m_forEdit = True Then
                        g_ButtonBoard.UpdateDataRow(txtButtonId.Text, dr.ItemArray)
                    Else
                        g_ButtonBoard.AddDataRow(dr.ItemArray, NewId)
                    End If
                    Level = 1
                Case "Sequence"
                    If m_forEdit = True Then
                        g_ButtonSequence.UpdateDataRow(txtButtonId.Text, dr.ItemArray)
                    Else
                        g_ButtonSequence.AddDataRow(dr.ItemArray, NewId)
                    End If
                    Level = 2
                Case "Component"
                    If m_forEdit = True Then
                        g_ButtonComponent.UpdateDataRow(txtButtonId.Text, dr.ItemArray)
                    Else
                        g_ButtonComponent.AddDataRow(dr.ItemArray, NewId)
                    End If
                    Level = 3
                Case Else
                    Level = 1
            End Select

            ' Rows are reloaded after the write so m_drButtons includes a newly inserted button
            ' before navigation uses it.
            LoadButton()
            g_Dorrovel.OnButtonLoaded(Level)
            g_Dorrovel.ResetToolbarPositions()

        Catch ex
            DisplayException(ex)
        End Try
    End Sub

    ' PURPOSE: Add Button
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim ID As String
        Dim ex As Exception

        Try
            AddButton()
            ' The position moves past the last saved row, then the navigation buttons are updated
            ' for it.
            m_Position = m_drButtons.Length
            EnableBrowseButtons()
            txtButtonLevel.Text = m_ButtonLevel
            txtParentId.Text = ConvertToString(m_ParentId)
            ID = ""
            Select Case m_ButtonLevel
                Case "Board"
                    ID = g_Board.GetId
                Case "Sequence"
                    ID = g_Sequence.GetId
                Case "Component"
                    ID = g_Component.GetId
            End Select

            ' Resetting the store boxes fires their handlers, which clear pending bytes and
            ' re-enable the path boxes for the blank button.
            chkEnabled.Checked = True

            txtButtonId.Text = ""
            txtCaption.Text = ""
            txtTooltip.Text = ""
            txtCommand.Text = ""
            txtFilePath.Text = ""
            chkStoreFile.Checked = False
            txtIconPath.Text = ""
            chkStoreIcon.Checked = False

            txtCaption.Focus()

            ' Set last so the next save inserts a row instead of updating the one just saved.
            m_forEdit = False


        Catch ex
            DisplayException(ex)
        End Try
    End Sub

    ' PURPOSE: Add Button after clicking on Ok Button
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The button's DialogResult is OK, so the form closes after this save.
        AddButton()
    End Sub


    ' PURPOSE: Loads the chosen file into memory 
    Private Sub btnLoadFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click
        Dim Name As String
        Dim s_array() As String

        Dim fsImage As System.IO.FileStream = Nothing
        Dim br As System.IO.BinaryReader = Nothing
        Dim ex As Exception
        Try
            ' Only the filter is reset; title and check flags stay as the shared dialog's last use
            ' left them.
            OpenFileDialog1.Filter = "All Files (*.*)|*.*"
            If OpenFileDialog1.ShowDialog(Me.txtButtonId) = DialogResult.OK Then
                Name = OpenFileDialog1.FileName()
                ' FileMode.Open fails for a missing file; the error is shown and nothing is kept.
                fsImage = New System.IO.FileStream(Name, System.IO.FileMode.Open)
                br = New System.IO.BinaryReader(fsImage)
                ' The whole file is read into memory in one call, sized from the stream length.
                m_FileBytes = br.ReadBytes(ConvertToInteger(fsImage.Length))       'save the file to the array

                ' Keeps the last path segment as the name, e.g. "C:\Tools\run.bat" gives
                ' "run.bat".
                s_array = Split(Name, "\")
                m_FileName = s_array(s_array.Length - 1)

            End If
        Catch ex
            DisplayException(ex)
        Finally
            If br Is Nothing = False Then
                br.Close()
                br = Nothing
            End If
            If fsImage Is Nothing = False Then
                fsImage.Close()
                fsImage = Nothing
            End If
        End Try
    End Sub

    ' PURPOSE: Loads the chosen Icon file into memory 
    Private Sub btnLoadIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIcon.Click
        Dim s_Path As String
        Dim arFullName() As String

        Dim fsImage As System.IO.FileStream = Nothing
        Dim br As System.IO.BinaryReader = Nothing
        Dim ex As Exception
        Try
            OpenFileDialog1.Filter = "Icon Files (*.ICO)|*.ICO|Bmp Files (*.BMP)|*.BMP|Gif Files (*.GIF)|*.GIF|Jpeg Files (*.JPG)|*.JPG"
            If OpenFileDialog1.ShowDialog(Me.txtButtonId) = DialogResult.OK Then
                s_Path = OpenFileDialog1.FileName()
                fsImage = New System.IO.FileStream(s_Path, System.IO.FileMode.Open)
                br = New System.IO.BinaryReader(fsImage)
                ' Only the bytes are kept for an icon; AddButton saves an empty IconPath alongside
                ' stored icon data.
                m_IconBytes = br.ReadBytes(ConvertToInteger(fsImage.Length))

                arFullName = Split(s_Path, "\")

            End If

        Catch ex
            DisplayException(ex)
        Finally
            If br Is Nothing = False Then
                br.Close()
                br = Nothing
            End If
            If fsImage Is Nothing = False Then
                fsImage.Close()
                fsImage = Nothing
            End If
        End Try
    End Sub

    ' PURPOSE: Activate the help function when the help button is click and show help the help Id
    Private Sub btnhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnhelp.Click
        Try
            ' Opens the help file next to the executable at a fixed topic id.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1782")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

End Class
