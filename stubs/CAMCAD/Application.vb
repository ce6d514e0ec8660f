' Stand-in for the CAD program's automation object CAMCAD.Application (the program itself can't be had): only the members GardeRix calls, acting on an in-memory board document.

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("GardeRix.Tests")>

Namespace CAMCAD

    ''' <summary>
    ''' The CAD program seen through automation. Every member returns 0 for success or a negative
    ''' return code; results come back through the ByRef arguments. The program's own window lists
    ''' the items of the board, and picking one there is the selection the Get*SubSelect* calls read.
    ''' </summary>
    Public Class Application

        Private Const RC_SUCCESS As Integer = 0
        Private Const RC_GENERAL_ERROR As Integer = -1
        Private Const RC_NO_ACTIVE_DOCUMENT As Integer = -2
        Private Const RC_ITEM_NOT_FOUND As Integer = -3
        Private Const RC_WRONG_TYPE As Integer = -6
        Private Const RC_NOTHING_SELECTED As Integer = -7
        Private Const RC_INDEX_OUT_OF_RANGE As Integer = -8
        Private Const RC_EMPTY_ARRAY As Integer = -9
        Private Const RC_UNINITIALIZED_VARIABLES As Integer = -11
        Private Const FORMAT_SOLRAZO As Integer = 66

        Private Const CMD_IMPORT_FILE As Integer = 32771
        Private Const CMD_OPEN_FILE As Integer = 32773
        Private Const CMD_PANEL_ORIGIN As Integer = 33325
        Private Const CMD_PANELIZE As Integer = 33197

        Friend Document As New Document
        Friend ReadOnly Window As New MainWindow(Me)
        ''' <summary>The picked item and, one level down, the pin picked inside it: (block, index) pairs.</summary>
        Friend ReadOnly Selection As New List(Of KeyValuePair(Of Integer, Integer))
        Friend Surface As Integer
        Private m_Current As Dictionary(Of String, String)

        '----------------------------------------------------------------------------------- window
        Public Function ShowMainWindow(ByVal iMode As Integer) As Integer
            If iMode = 0 Then Window.Hide() Else Window.Show()
            Return RC_SUCCESS
        End Function

        Public Function SizeMainWindow(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
            Window.SetBounds(x, y, width, height)
            Return RC_SUCCESS
        End Function

        Public Function ShowActiveDocument(ByVal iMode As Integer) As Integer
            Window.Refill()
            Return RC_SUCCESS
        End Function

        Public Function [Exit]() As Integer
            Window.Close()
            Document = New Document
            Return RC_SUCCESS
        End Function

        ''' <summary>The licence server of the stand-in: it unlocks nothing.</summary>
        Public Function OEMLicense(ByVal sCompany As String, ByVal iFunction As Integer, ByVal lUnlockNumber As Integer) As Boolean
            Return False
        End Function

        '----------------------------------------------------------------------------------- commands
        ''' <summary>Runs a menu command by number. Opening and panelizing change the document; every
        ''' other command only shows in the window's status line.</summary>
        Public Function IssueCommand(ByVal iCommand As Integer, ByVal ParamArray parameters() As Object) As Integer
            Window.ShowStatus("Command " & iCommand)
            Select Case iCommand
                Case CMD_IMPORT_FILE, CMD_OPEN_FILE
                    Using dlg As New OpenFileDialog
                        dlg.Title = If(iCommand = CMD_OPEN_FILE, "Open CC File", "Import CAD File")
                        dlg.Filter = If(iCommand = CMD_OPEN_FILE, "CAMCAD File (*.CC)|*.CC|All files (*.*)|*.*", "All files (*.*)|*.*")
                        If dlg.ShowDialog(Window) <> DialogResult.OK Then Return RC_SUCCESS
                        If iCommand = CMD_OPEN_FILE Then Document = New Document
                        Try
                            Document.Load(dlg.FileName)
                        Catch ex As Exception
                            Return RC_WRONG_TYPE
                        End Try
                    End Using
                    Selection.Clear()
                    Window.Refill()
                Case CMD_PANEL_ORIGIN, CMD_PANELIZE
                    Dim board = Document.BoardFile()
                    If board Is Nothing Then Return RC_NO_ACTIVE_DOCUMENT
                    If iCommand = CMD_PANEL_ORIGIN Then Document.MoveToOrigin(board) Else Document.Panelize(board)
                    Window.Refill()
            End Select
            Return RC_SUCCESS
        End Function

        Public Function TopView() As Integer
            Surface = 0
            Window.Refill()
            Return RC_SUCCESS
        End Function

        Public Function BottomView() As Integer
            Surface = 1
            Window.Refill()
            Return RC_SUCCESS
        End Function

        Public Function GetViewSurface(ByRef iSurface As Integer) As Integer
            iSurface = Surface
            Return RC_SUCCESS
        End Function

        ''' <summary>
        ''' In this stub the call only checks that at least one of the comma-separated names is a
        ''' component of the board and then posts a status line, leaving the window's view as it
        ''' was, whereas the program itself zooms its display to those components.
        ''' </summary>
        Public Function ZoomExtentsOfComponents(ByVal sNames As String) As Integer
            Dim board = Document.BoardFile()
            If board Is Nothing Then Return RC_NO_ACTIVE_DOCUMENT
            Dim names = sNames.Split(","c).Select(Function(s) s.Trim())
            If Not Document.Blocks(board.Block).Data.Any(Function(e) e.InsertType = Document.GC_PCB_COMP AndAlso names.Contains(e.Name, StringComparer.OrdinalIgnoreCase)) Then Return RC_ITEM_NOT_FOUND
            Window.ShowStatus("Zoomed to " & sNames)
            Return RC_SUCCESS
        End Function

        '----------------------------------------------------------------------------------- files
        Public Function GetActiveFile(ByRef iFile As Integer) As Integer
            Dim board = Document.BoardFile()
            If board Is Nothing Then Return RC_NO_ACTIVE_DOCUMENT
            iFile = board.Number
            Return RC_SUCCESS
        End Function

        Public Function GetFileArray(ByRef files As Object) As Integer
            If Document.Files.Count = 0 Then Return RC_EMPTY_ARRAY
            files = Document.Files.Select(Function(f) f.Number).ToArray()
            Return RC_SUCCESS
        End Function

        Public Function GetFile(ByVal iFile As Integer, ByRef sName As String, ByRef iSourceFormat As Integer, ByRef x As Single, ByRef y As Single, ByRef scale As Single, ByRef rotation As Single, ByRef iMirror As Integer, ByRef iShow As Integer, ByRef iBlock As Integer) As Integer
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return RC_ITEM_NOT_FOUND
            sName = file.Name : iSourceFormat = file.SourceFormat
            ' This stub reports every file as placed at the origin, at scale 1, unrotated,
            ' unmirrored and shown, whatever the file, whereas the program returns the placement
            ' it actually keeps for that file.
            x = 0 : y = 0 : scale = 1 : rotation = 0 : iMirror = 0 : iShow = 1
            iBlock = file.Block
            Return RC_SUCCESS
        End Function

        Public Function GetFile2(ByVal iFile As Integer, ByRef sName As String, ByRef iSourceFormat As Integer, ByRef bTop As Boolean, ByRef x As Single, ByRef y As Single, ByRef scale As Single, ByRef rotation As Single, ByRef iNumLayers As Integer, ByRef iBlockType As Integer, ByRef iBlock As Integer) As Integer
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return RC_ITEM_NOT_FOUND
            sName = file.Name : iSourceFormat = file.SourceFormat : bTop = (Surface = 0)
            ' As in GetFile, this stub reports a fixed placement at the origin, at scale 1 and
            ' unrotated, for every file, whereas the program returns the file's own stored
            ' placement.
            x = 0 : y = 0 : scale = 1 : rotation = 0
            iNumLayers = file.Layers.Count : iBlockType = file.BlockType : iBlock = file.Block
            Return RC_SUCCESS
        End Function

        Public Function AutoBoardOrigin(ByVal iFile As Integer, ByVal bLowerLeft As Boolean, ByVal bRedraw As Boolean) As Integer
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return RC_ITEM_NOT_FOUND
            Document.MoveToOrigin(file)
            Window.Refill()
            Return RC_SUCCESS
        End Function

        Public Function Export(ByVal iFormat As Integer, ByVal sPath As String) As Integer
            If Document.BoardFile() Is Nothing Then Return RC_NO_ACTIVE_DOCUMENT
            If iFormat <> FORMAT_SOLRAZO Then Return RC_WRONG_TYPE
            Document.WriteSOLRAZO(sPath)
            Return RC_SUCCESS
        End Function

        Public Function SaveDataFileAs(ByVal sPath As String) As Integer
            If Document.Files.Count = 0 Then Return RC_NO_ACTIVE_DOCUMENT
            Document.Save(sPath)
            Window.Refill()
            Return RC_SUCCESS
        End Function

        '----------------------------------------------------------------------------------- data
        Public Function GetDataArrayByInsertType(ByVal iBlock As Integer, ByVal iInsertType As Integer, ByRef data As Object) As Integer
            If Not Document.Blocks.ContainsKey(iBlock) Then Return RC_ITEM_NOT_FOUND
            Dim items = Document.Blocks(iBlock).Data
            Dim found = Enumerable.Range(0, items.Count).Where(Function(i) items(i).InsertType = iInsertType).ToArray()
            If found.Length = 0 Then Return RC_EMPTY_ARRAY
            data = found
            Return RC_SUCCESS
        End Function

        Public Function GetDataInsert(ByVal iBlock As Integer, ByVal iIndex As Integer, ByRef iInsertedBlock As Integer, ByRef x As Single, ByRef y As Single, ByRef rotation As Single, ByRef scale As Single, ByRef iMirror As Integer, ByRef iInsertType As Integer, ByRef sRefName As String) As Integer
            Dim e = Find(iBlock, iIndex)
            If e Is Nothing Then Return RC_ITEM_NOT_FOUND
            iInsertedBlock = e.Block : x = e.X : y = e.Y : rotation = e.Rotation : scale = 1
            iMirror = e.Surface : iInsertType = e.InsertType : sRefName = e.Name
            Return RC_SUCCESS
        End Function

        Public Function GetComponentData(ByVal iFile As Integer, ByRef data As Object) As Integer
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return RC_ITEM_NOT_FOUND
            data = Document.Blocks(file.Block).Data.Where(Function(e) e.InsertType = Document.GC_PCB_COMP).Select(
                Function(e) String.Join(Chr(5), {e.Name}.Concat(e.Attribs.SelectMany(Function(a) {a.Key, a.Value})))).ToArray()
            Return RC_SUCCESS
        End Function

        Public Function GetNetArray(ByVal iFile As Integer, ByRef nets As Object) As Integer
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return RC_ITEM_NOT_FOUND
            Dim count = Document.Nets(file).Count
            If count = 0 Then Return RC_EMPTY_ARRAY
            nets = Enumerable.Range(0, count).ToArray()
            Return RC_SUCCESS
        End Function

        Public Function GetCompPinArray(ByVal iFile As Integer, ByVal iNet As Integer, ByRef pins As Object) As Integer
            Dim net = NetPins(iFile, iNet)
            If net Is Nothing Then Return RC_ITEM_NOT_FOUND
            pins = Enumerable.Range(0, net.Count).ToArray()
            Return RC_SUCCESS
        End Function

        Public Function GetCompPin(ByVal iFile As Integer, ByVal iNet As Integer, ByVal iPin As Integer, ByRef sComp As String, ByRef sPin As String, ByRef x As Single, ByRef y As Single) As Integer
            Dim pin = CompPin(iFile, iNet, iPin)
            If pin Is Nothing Then Return RC_ITEM_NOT_FOUND
            sComp = pin.Owner : sPin = pin.Name : x = pin.X : y = pin.Y
            Return RC_SUCCESS
        End Function

        '----------------------------------------------------------------------------------- selection
        Public Function GetSubSelectLevel(ByRef iLevel As Integer) As Integer
            If Selection.Count = 0 Then Return RC_NOTHING_SELECTED
            iLevel = Selection.Count - 1
            Return RC_SUCCESS
        End Function

        Public Function GetSubSelect(ByVal iLevel As Integer, ByRef iBlock As Integer, ByRef iIndex As Integer, ByRef x As Single, ByRef y As Single, ByRef rotation As Single, ByRef scale As Single, ByRef iLayer As Integer, ByRef iClass As Integer) As Integer
            If Selection.Count = 0 Then Return RC_NOTHING_SELECTED
            If iLevel < 0 OrElse iLevel >= Selection.Count Then Return RC_INDEX_OUT_OF_RANGE
            iBlock = Selection(iLevel).Key : iIndex = Selection(iLevel).Value
            Dim e = Find(iBlock, iIndex)
            x = e.X : y = e.Y : rotation = e.Rotation : scale = 1 : iLayer = e.Surface : iClass = e.InsertType
            Return RC_SUCCESS
        End Function

        '----------------------------------------------------------------------------------- attributes
        Public Function GetKeywordIndex(ByVal sKeyword As String, ByRef iIndex As Integer) As Integer
            iIndex = Document.Keywords.FindIndex(Function(k) String.Equals(k, sKeyword, StringComparison.OrdinalIgnoreCase))
            If iIndex < 0 Then
                Document.Keywords.Add(sKeyword)
                iIndex = Document.Keywords.Count - 1
            End If
            Return RC_SUCCESS
        End Function

        Public Function SetDataCurrentAttrib(ByVal iBlock As Integer, ByVal iIndex As Integer) As Integer
            Dim e = Find(iBlock, iIndex)
            If e Is Nothing Then Return RC_ITEM_NOT_FOUND
            m_Current = e.Attribs
            Return RC_SUCCESS
        End Function

        Public Function SetCompPinCurrentAttrib(ByVal iFile As Integer, ByVal iNet As Integer, ByVal iPin As Integer) As Integer
            Dim pin = CompPin(iFile, iNet, iPin)
            If pin Is Nothing Then Return RC_ITEM_NOT_FOUND
            m_Current = pin.Attribs
            Return RC_SUCCESS
        End Function

        Public Function GetAttribValue(ByVal iKeyword As Integer, ByRef sValue As String) As Integer
            Dim sKey As String = Nothing
            Dim rc = Keyword(iKeyword, sKey)
            If rc <> RC_SUCCESS Then Return rc
            If Not m_Current.TryGetValue(sKey, sValue) Then Return RC_ITEM_NOT_FOUND
            Return RC_SUCCESS
        End Function

        ''' <summary>Sets the keyword's value on the item made current; the method argument is kept
        ''' as the callers pass it and does not change the value stored.</summary>
        Public Function SetAttribValue(ByVal iKeyword As Integer, ByVal sValue As String, ByVal iMethod As Integer) As Integer
            Dim sKey As String = Nothing
            Dim rc = Keyword(iKeyword, sKey)
            If rc <> RC_SUCCESS Then Return rc
            m_Current(sKey) = sValue
            Window.Refill()
            Return RC_SUCCESS
        End Function

        Public Function RemoveAttrib(ByVal iKeyword As Integer) As Integer
            Dim sKey As String = Nothing
            Dim rc = Keyword(iKeyword, sKey)
            If rc <> RC_SUCCESS Then Return rc
            If Not m_Current.Remove(sKey) Then Return RC_ITEM_NOT_FOUND
            Window.Refill()
            Return RC_SUCCESS
        End Function

        '----------------------------------------------------------------------------------- helpers
        Private Function Keyword(ByVal iKeyword As Integer, ByRef sKey As String) As Integer
            If m_Current Is Nothing Then Return RC_UNINITIALIZED_VARIABLES
            If iKeyword < 0 OrElse iKeyword >= Document.Keywords.Count Then Return RC_INDEX_OUT_OF_RANGE
            sKey = Document.Keywords(iKeyword)
            Return RC_SUCCESS
        End Function

        Friend Function Find(ByVal iBlock As Integer, ByVal iIndex As Integer) As Entity
            Dim b As Block = Nothing
            If Not Document.Blocks.TryGetValue(iBlock, b) OrElse iIndex < 0 OrElse iIndex >= b.Data.Count Then Return Nothing
            Return b.Data(iIndex)
        End Function

        Private Function NetPins(ByVal iFile As Integer, ByVal iNet As Integer) As List(Of Entity)
            Dim file = Document.FindFile(iFile)
            If file Is Nothing Then Return Nothing
            Dim nets = Document.Nets(file)
            If iNet < 0 OrElse iNet >= nets.Count Then Return Nothing
            Return nets(iNet).Value
        End Function

        Private Function CompPin(ByVal iFile As Integer, ByVal iNet As Integer, ByVal iPin As Integer) As Entity
            Dim pins = NetPins(iFile, iNet)
            If pins Is Nothing OrElse iPin < 0 OrElse iPin >= pins.Count Then Return Nothing
            Return pins(iPin)
        End Function

    End Class

End Namespace
