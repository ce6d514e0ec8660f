Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one tab-separated string of every sequence name, trimmed and ordered by OrderNumber.
    ''' For example, rows named "Top" and " Bottom " give "Top", a tab, then "Bottom". An empty
    ''' table still returns True with an empty string. Any exception is shown to the user and
    ''' returns False.
    ''' </summary>
    Public Function GetSequences(ByRef sSquenceNames As String) As Boolean
        Try
            ' This check runs before the output is cleared, so when there is no sequence object
            ' the caller's string keeps whatever value it had and the result is False.
            If (g_Sequence Is Nothing) Then
                Return False
            End If

            Dim sSql As String
            sSql = "SELECT * FROM Sequences ORDER BY OrderNumber ASC"

            sSquenceNames = ""

            Dim dtSeq As New System.Data.DataTable
            Call g_Sequence.ExecuteQuery(sSql, dtSeq)
            If dtSeq Is Nothing Then
                Return False
            End If
            For Each drSeq As System.Data.DataRow In dtSeq.Rows
                ' A tab goes in only when something has already been added, so the string never
                ' starts with a separator. A blank first name is the exception: it leaves the
                ' string empty, so no tab follows it.
                If sSquenceNames <> "" Then
                    sSquenceNames = sSquenceNames & vbTab
                End If
                sSquenceNames = sSquenceNames & ConvertToString(drSeq.Item("Name")).Trim
            Next

            dtSeq.Clear()
            dtSeq.Dispose()
            dtSeq = Nothing
            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Lists the names of the components in the current sequence only, using g_Sequence.GetId. The
    ''' names are tab-joined in OrderNumber order, the same way GetSequences joins sequence names.
    ''' Unlike GetSequences, it makes no check for a missing g_Sequence, so that case ends in the
    ''' exception handler and returns False.
    ''' </summary>
    Public Function GetComponents(ByRef sComponentNames As String) As Boolean
        Try
            Dim sSql As String
            sSql = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId & " ORDER BY OrderNumber ASC"

            sComponentNames = ""

            Dim dtSeq As New System.Data.DataTable
            Call g_Component.ExecuteQuery(sSql, dtSeq)
            If dtSeq Is Nothing Then
                Return False
            End If
            For Each drSeq As System.Data.DataRow In dtSeq.Rows
                If sComponentNames <> "" Then
                    sComponentNames = sComponentNames & vbTab
                End If
                sComponentNames = sComponentNames & ConvertToString(drSeq.Item("Name")).Trim
            Next

            dtSeq.Clear()
            dtSeq.Dispose()
            dtSeq = Nothing
            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads NumberOfPins from g_Component's current row. The Boolean result of GetCurrentDataRow
    ''' is not used; only the row reference decides the outcome, and a missing row sets the count to
    ''' 0 and returns False.
    ''' </summary>
    Public Function GetNumberOfPins(ByRef iNumberOfPins As Integer) As Boolean
        Dim drComp As System.Data.DataRow = Nothing
        Try
            Call g_Component.GetCurrentDataRow(drComp)
            If drComp IsNot Nothing Then
                iNumberOfPins = ConvertToInteger(drComp.Item("NumberOfPins"))
                Return True
            End If
            iNumberOfPins = 0
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the TopPin and BottomPin of the current component row. When GetCurrentDataRow itself
    ''' reports failure, both ByRef values are left untouched and the result is False. They are
    ''' zeroed only when the call succeeds but yields no row.
    ''' </summary>
    Public Function GetNetPin(ByRef iTopPin As Integer, ByRef iBottomPin As Integer) As Boolean
        Dim drComp As System.Data.DataRow = Nothing
        Try
            If g_Component.GetCurrentDataRow(drComp) Then
                If drComp IsNot Nothing Then
                    iTopPin = ConvertToInteger(drComp.Item("TopPin"))
                    iBottomPin = ConvertToInteger(drComp.Item("BottomPin"))
                    Return True
                End If
                iTopPin = 0
                iBottomPin = 0
                Return False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tab-joins the names of the current component's pins. The pins are selected by CompNetId and
    ''' ordered by PinNumber, whereas CreateGridComponent walks them by OrderNumber.
    ''' </summary>
    Public Function GetPinNames(ByRef sPinNames As String) As Boolean
        Try
            Dim sSql As String
            sSql = "SELECT * FROM Pins WHERE CompNetId = " & g_Component.GetId & " ORDER BY PinNumber"

            sPinNames = ""

            Dim dtComp As New System.Data.DataTable
            Call g_Pin.ExecuteQuery(sSql, dtComp)
            If dtComp Is Nothing Then
                Return False
            End If
            For Each drComp As System.Data.DataRow In dtComp.Rows
                If sPinNames <> "" Then
                    sPinNames = sPinNames & vbTab
                End If
                sPinNames = sPinNames & ConvertToString(drComp.Item("Name")).Trim
            Next

            dtComp.Clear()
            dtComp.Dispose()
            dtComp = Nothing
            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies the board's top and bottom scan images, with their right X, back Y and pixel sizes,
    ''' onto every sequence row. It then blanks those values on the board, so the images end up held
    ''' per sequence instead of once per board.
    ''' </summary>
    Public Sub UpdateSequenceImages()
        Dim drBd As System.Data.DataRow
        Dim dTopImgRX As Double
        Dim dTopImgBY As Double
        Dim dTopImgPSX As Double
        Dim dTopImgPSY As Double
        Dim dBtmImgRX As Double
        Dim dBtmImgBY As Double
        Dim dBtmImgPSX As Double
        Dim dBtmImgPSY As Double

        Dim bEmptyArray(0) As Byte
        bEmptyArray(0) = 0
        Dim bDefaultArray As Byte() = bEmptyArray
        Dim bTopImage As Byte() = Nothing
        Dim bBtmImage As Byte() = Nothing
        Dim dtBd As DataTable = Nothing

        Try
            Call ShowLoadStatus("Loading Board Images...")
            g_Board.GetDataTable(dtBd)

            ' Only the first board row is used. An empty board table throws here, and the handler
            ' shows the error before anything is written.
            drBd = dtBd.Rows(0)
            bTopImage = ConvertToByteArray(drBd.Item("TopImage"))
            dTopImgRX = ConvertToDouble(drBd.Item("TopImageRightX"))
            dTopImgBY = ConvertToDouble(drBd.Item("TopImageBackY"))
            dTopImgPSX = ConvertToDouble(drBd.Item("TopImagePixelSizeX"))
            dTopImgPSY = ConvertToDouble(drBd.Item("TopImagePixelSizeY"))

            bBtmImage = ConvertToByteArray(drBd.Item("Bottomimage"))
            dBtmImgRX = ConvertToDouble(drBd.Item("bottomImageRightX"))
            dBtmImgBY = ConvertToDouble(drBd.Item("bottomImageBackY"))
            dBtmImgPSX = ConvertToDouble(drBd.Item("BottomImagePixelSizeX"))
            dBtmImgPSY = ConvertToDouble(drBd.Item("BottomImagePixelSizeY"))

            Dim sSql As String = "SELECT * FROM Sequences"
            Dim dtSeq As New System.Data.DataTable
            Call g_Sequence.ExecuteQuery(sSql, dtSeq)
            If dtSeq Is Nothing Then
                Exit Sub
            End If
            For Each drSeq As System.Data.DataRow In dtSeq.Rows
                Call ShowLoadStatus("Creating " & ConvertToString(drSeq.Item("Name")) & " Sequence Images...")
                ' The id goes through Long and then String, so UpdateDataRow receives the key as
                ' plain digits.
                Dim sSeqId As String = ConvertToString(ConvertToLong(drSeq.Item("SeqId")))
                Dim values As Object() = drSeq.ItemArray
                ' The row's key is passed separately as sSeqId, so the first item of the copied
                ' ItemArray is blanked before the row is written back.
                values(0) = Nothing
                ' When there is no top image, columns 39 to 43 keep the sequence's own values; the
                ' bottom block at 44 to 48 follows the same rule independently.
                If bTopImage IsNot Nothing Then
                    values(39) = bTopImage
                    values(40) = dTopImgRX
                    values(41) = dTopImgBY
                    values(42) = dTopImgPSX
                    values(43) = dTopImgPSY
                End If

                If bBtmImage IsNot Nothing Then
                    values(44) = bBtmImage
                    values(45) = dBtmImgRX
                    values(46) = dBtmImgBY
                    values(47) = dBtmImgPSX
                    values(48) = dBtmImgPSY
                End If

                g_Sequence.UpdateDataRow(sSeqId, values)
            Next
            ' The board is cleared only after every sequence has been written. An exception
            ' partway through the loop jumps to the handler, and the board still holds its images.
            Call ShowLoadStatus("Clearing Board Images...")
            Dim sBoardId As String = ConvertToString(ConvertToLong(drBd.Item("BoardId")))
            Dim vDefault As Object() = drBd.ItemArray
            vDefault(0) = Nothing
            ' Of board columns 11 to 20, two are set to DBNull and the other eight to zero. The
            ' rest of the row is written back unchanged.
            vDefault(11) = DBNull.Value
            vDefault(12) = 0
            vDefault(13) = 0
            vDefault(14) = 0
            vDefault(15) = 0
            vDefault(16) = DBNull.Value
            vDefault(17) = 0
            vDefault(18) = 0
            vDefault(19) = 0
            vDefault(20) = 0
            g_Board.UpdateDataRow(sBoardId, vDefault)
            Call ShowLoadStatus("")

            dtSeq.Clear()
            dtSeq.Dispose()
            dtSeq = Nothing
        Catch ex As Exception
            DisplayException(ex)
            Call ShowLoadStatus("")
        End Try
    End Sub

    ''' <summary>
    ''' For each sequence, takes the stored image and its right/back edges and pixel values, and
    ''' writes them into every Grid component of that sequence. Each edge is made relative to the
    ''' slot center read from GetRegKey. Non-grid components are left alone.
    ''' </summary>
    Public Sub UpdateComponentImages()
        Dim drSeq As System.Data.DataRow
        Dim drComp As System.Data.DataRow
        Dim dtComp As System.Data.DataTable = Nothing

        Dim bEmptyArray(0) As Byte
        bEmptyArray(0) = 0
        Dim bDefaultArray As Byte() = bEmptyArray
        Dim bTopImage As Byte() = Nothing
        Dim bBtmImage As Byte() = Nothing
        Dim sCenter As String()

        Dim dTopImgRX As Double
        Dim dTopImgBY As Double
        Dim dBtmImgRX As Double
        Dim dBtmImgBY As Double
        Dim dTopImagePX As Double
        Dim dTopImagePY As Double
        Dim dBtmImagePX As Double
        Dim dBtmImagePY As Double
        Dim dTopImgXOff As Double
        Dim dTopImgYOff As Double
        Dim dBtmImgXOff As Double
        Dim dBtmImgYOff As Double

        Try
            Call ShowLoadStatus("Loading Sequence Images...")

            'gets all sequences
            Dim sSql As String = "SELECT * FROM Sequences"
            Dim dtSeq As New System.Data.DataTable
            Call g_Sequence.ExecuteQuery(sSql, dtSeq)
            If dtSeq Is Nothing Then
                Exit Sub
            End If
            'for each sequence in the board
            For Each drSeq In dtSeq.Rows
                Dim sSeqId As String = ConvertToString(ConvertToLong(drSeq.Item("SeqId")))
                Dim sSlot As String = ConvertToString(drSeq.Item("Slot"))
                Dim bTopSide As Boolean = (ConvertToString(drSeq.Item("Side")) = "Top")
                ' The value stored for the sequence's Slot is split on tabs, with "0", tab, "0",
                ' tab, "0" as the default. Only the first two fields are used, as the X and Y
                ' center.
                sCenter = Split(GetRegKey(sSlot, "0" & vbTab & "0" & vbTab & "0", Prober(0), Nothing), vbTab)

                'top sequence image
                bTopImage = ConvertToByteArray(drSeq.Item("TopImage"))
                dTopImgRX = ConvertToDouble(drSeq.Item("TopImageRightX"))
                dTopImgBY = ConvertToDouble(drSeq.Item("TopImageBackY"))
                dTopImagePX = ConvertToDouble(drSeq.Item("TopImagePixelX"))
                dTopImagePY = ConvertToDouble(drSeq.Item("TopImagePixelY"))

                'btm sequence image
                bBtmImage = ConvertToByteArray(drSeq.Item("Bottomimage"))
                dBtmImgRX = ConvertToDouble(drSeq.Item("BottomImageRightX"))
                dBtmImgBY = ConvertToDouble(drSeq.Item("BottomImageBackY"))
                dBtmImagePX = ConvertToDouble(drSeq.Item("BottomImagePixelX"))
                dBtmImagePY = ConvertToDouble(drSeq.Item("BottomImagePixelY"))

                'top/btm sequence image offsets
                dTopImgXOff = ConvertToDouble(drSeq.Item("TopImageOffsetX"))
                dTopImgYOff = ConvertToDouble(drSeq.Item("TopImageOffsetY"))
                dBtmImgXOff = ConvertToDouble(drSeq.Item("BottomImageOffsetX"))
                dBtmImgYOff = ConvertToDouble(drSeq.Item("BottomImageOffsetY"))

                sSql = "SELECT * FROM Components WHERE SeqId = " & sSeqId
                ' g_Component's table is re-pointed at this sequence's components before it is
                ' read back into dtComp.
                g_Component.SetDataTable(sSql)
                g_Component.GetDataTable(dtComp)

                If dtComp Is Nothing = False Then
                    'for each component in the sequence
                    For Each drComp In dtComp.Rows
                        ' Only components flagged Grid are updated; every other component row is
                        ' skipped without a write.
                        If ConvertToBoolean(drComp.Item("Grid")) = False Then Continue For

                        Call ShowLoadStatus("Creating " & ConvertToString(drComp.Item("Name")) & " Component Images...")
                        Dim sCompNetId As String = ConvertToString(ConvertToLong(drComp.Item("CompNetId")))
                        Dim values As Object() = drComp.ItemArray
                        values(0) = Nothing
                        If bTopImage IsNot Nothing AndAlso (bBtmImage Is Nothing OrElse bTopSide) Then
                            values(30) = bTopImage
                            values(36) = dTopImagePX
                            values(37) = dTopImagePY
                            ' The stored edge minus the slot center gives the offset. For example,
                            ' TopImageRightX 150 with center X 100 stores 50 in column 38.
                            values(38) = (dTopImgRX - ConvertToDouble(sCenter(0)))
                            values(39) = (dTopImgBY - ConvertToDouble(sCenter(1)))
                        End If

                        ' The bottom block writes to the same columns 30 and 36 to 39 as the top
                        ' block. When a sequence has both images, the sequence's Side decides
                        ' which image is saved.
                        If bBtmImage IsNot Nothing AndAlso (bTopImage Is Nothing OrElse Not bTopSide) Then
                            values(30) = bBtmImage
                            values(36) = dBtmImagePX
                            values(37) = dBtmImagePY
                            values(38) = (dBtmImgRX - ConvertToDouble(sCenter(0)))
                            values(39) = (dBtmImgBY - ConvertToDouble(sCenter(1)))
                        End If

                        g_Component.UpdateDataRow(sCompNetId, values)
                    Next
                End If
            Next
            Call ShowLoadStatus("")
        Catch ex As Exception
            DisplayException(ex)
            Call ShowLoadStatus("")
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each range's Delay from a stored index into a delay string. The index is read as a
    ''' Double and matched case by case, and each row is then saved with its own UPDATE.
    ''' </summary>
    Public Sub UpdateRangeDelays()
        Dim drRng As System.Data.DataRow
        Dim dDelay As Double

        Try
            Call ShowLoadStatus("Update Range Delays...")
            Dim sSql As String = "SELECT * FROM Ranges"
            Dim dtRow As New System.Data.DataTable
            Call g_Range.ExecuteQuery(sSql, dtRow)
            If dtRow Is Nothing Then
                Exit Sub
            End If
            For Each drRng In dtRow.Rows
                Call ShowLoadStatus("Updating " & ConvertToString(drRng.Item("RangeId")) & " Delay...")
                Dim sRangeId As String = ConvertToString(ConvertToLong(drRng.Item("RangeId")))
                dDelay = ConvertToDouble(drRng.Item("Delay"))
                Dim strDelay As String

                ' For example, a stored 4 becomes "0.5" and a stored 7 becomes "5". Indexes 8, 9
                ' and 10 all become "10".
                Select Case dDelay
                    Case 0
                        strDelay = "0"
                    Case 1
                        strDelay = "0.05"
                    Case 2
                        strDelay = "0.1"
                    Case 3
                        strDelay = "0.2"
                    Case 4
                        strDelay = "0.5"
                    Case 5
                        strDelay = "1"
                    Case 6
                        strDelay = "2"
                    Case 7
                        strDelay = "5"
                    Case 8
                        strDelay = "10"
                    Case 9
                        strDelay = "10"
                    Case 10
                        strDelay = "10"
                    ' Any other value, including negatives, fractions such as 2.5, and anything
                    ' above 10, is written as "0".
                    Case Else
                        strDelay = "0"
                End Select

                sSql = "UPDATE Ranges SET"
                ' The delay is written as a quoted string literal, not a number.
                sSql = sSql & " Delay = '" & strDelay & "'"
                sSql = sSql & " WHERE RangeId = " & sRangeId
                g_Range.ExecuteNonQuery(sSql, False)
            Next
            dtRow.Clear()
            dtRow.Dispose()
            dtRow = Nothing
            Call ShowLoadStatus("")
        Catch ex As Exception
            DisplayException(ex)
            Call ShowLoadStatus("")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a serpentine grid component to the current sequence, covering the rectangle from
    ''' (dBackX, dBackY) to (dFrontX, dFrontY). It first checks the pin count, then inserts the
    ''' component row and creates its pins and ranges through AddPinsRanges. Each pin is then given
    ''' its Z1X/Z1Y position in microns. lCompId receives the new id. The result is False when there
    ''' are more than 2048 pins or when an exception occurs.
    ''' </summary>
    Public Function CreateGridComponent(sName As String, dSpacing As Double, dBackX As Double, dBackY As Double, dFrontX As Double, _
        dFrontY As Double, ByRef lCompId As Long) As Boolean

        Dim iNumberOfColumns As Integer
        Dim iNumberOfButtons As Integer
        Dim dGridSpacing As Double
        Dim iColCnt As Integer
        Dim iNumberOfComponents As Integer
        Dim sSQL As String
        Dim iNumberOfRows As Integer
        Dim lComponentOrder As Long
        Dim drComp As System.Data.DataRow
        Dim dtPin As System.Data.DataTable
        Dim iPinCnt As Integer
        Dim dX As Double
        Dim dY As Double
        Dim iCompId As Integer

        Try
            ' Each array is sized from its table's column count, so Dim with count minus one gives
            ' exactly one element per column.
            Call g_Component.GetColumnCount(iNumberOfComponents)
            Dim vComp(iNumberOfComponents - 1) As Object
            Call g_CompExternal.GetColumnCount(iNumberOfComponents)
            Dim vCompExt(iNumberOfComponents - 1) As Object

            g_Dorrovel.SetStatusMessage("Adding Grid Component", False)

            '* take millimeter unit into account
            dGridSpacing = StringToDouble(g_Dorrovel.ConvertUOM(dSpacing, "Microns", g_Dorrovel.m_UnitOfMeasure))

            'determine the number of buttons in the grid
            Dim dColLength As Double = dFrontX - dBackX
            Dim dRowLength As Double = dFrontY - dBackY

            ' CInt rounds half to even, not down. For example, a length of 1000 with spacing 300
            ' gives 3.33, which becomes 3, so 4 columns. A length of 1050 gives 3.5, which rounds
            ' to 4, so 5 columns. The added one counts the starting edge.
            Dim dTempScan As Double = (dColLength) / dGridSpacing
            iNumberOfColumns = CInt(dTempScan)
            iNumberOfColumns += 1

            dTempScan = (dRowLength) / dGridSpacing
            iNumberOfRows = CInt(dTempScan)
            iNumberOfRows += 1

            'determin the total number of buttons
            iNumberOfButtons = iNumberOfColumns * iNumberOfRows
            ' The product of rows and columns is checked before anything is written, so an
            ' oversized grid leaves the database unchanged.
            If iNumberOfButtons > 2048 Then
                Call DisplayMessage("The grid contains more than 2048 pins. Enter a larger grid spacing or selected a smaller grid area.", MsgBoxStyle.Information, "Create Grid", False)
                Return False
            End If

            'get order number
            sSQL = "SELECT MAX(OrderNumber) FROM Components WHERE SeqId = " & g_Sequence.GetId
            Dim lCount As Long
            ' The new component goes after the highest existing OrderNumber. A maximum of 7 gives
            ' 8. A negative maximum is clamped to 0, giving 1. No rows, or a failed scalar read,
            ' also give 1.
            If g_Component.GetRowCount(lCount) Then
                'has components
                If lCount > 0 Then
                    Dim dOrder As Double
                    If g_Component.GetScalar(sSQL, dOrder) Then
                        'get component order number
                        lComponentOrder = CLng(dOrder)
                        If lComponentOrder < 0 Then lComponentOrder = 0
                        lComponentOrder += 1
                    Else
                        lComponentOrder = 1
                    End If
                Else
                    lComponentOrder = 1
                End If
            Else
                lComponentOrder = 1
            End If

            'determine if we are adding a top or bottom component
            Dim bTop As Boolean
            Dim drSeq As System.Data.DataRow = Nothing
            g_Sequence.GetCurrentDataRow(drSeq)
            If ConvertToString(drSeq.Item("Side")) = "Top" Then
                bTop = True
            Else
                bTop = False
            End If

            'setup component data row
            vComp(0) = Nothing 'component id- autonumber
            vComp(1) = ConvertToLong(g_Sequence.GetId) ' sequence id
            vComp(3) = DBNull.Value
            vComp(2) = "Grid"  ' comp name
            vComp(7) = ""  ' part no
            vComp(4) = "" ' replacement
            vComp(8) = "" ' part package
            vComp(6) = Package(3)
            vComp(16) = "" ' part value
            vComp(5) = "" ' supplier
            vComp(9) = ShortCheck(0)
            vComp(10) = iNumberOfButtons.ToString 'number of pinnames
            vComp(11) = ConnectionType(2) ' open/short/continuity/diode
            vComp(12) = OpenCheckType(0) ' open check type
            vComp(13) = OpenRecheckDepthMils(0) ' open recheck depth
            vComp(14) = False
            vComp(15) = True
            vComp(17) = ""
            vComp(18) = ""
            vComp(19) = dSpacing
            vComp(20) = 3 ' correction steps
            vComp(26) = DBNull.Value
            vComp(27) = DBNull.Value
            If bTop = True Then
                vComp(21) = 0
                vComp(22) = 0
                vComp(23) = 0
            Else
                vComp(21) = 0
                vComp(22) = 0
                vComp(23) = 0
            End If
            vComp(24) = lComponentOrder
            vComp(25) = "Component"
            vComp(28) = ConvertToBoolean(1) ' grid
            vComp(33) = DBNull.Value
            vComp(34) = DBNull.Value
            vComp(32) = True ' test
            vComp(35) = 0

            'updates the database
            g_Component.AddDataRow(vComp, iCompId)

            ' setup default component page for the sequence
            g_Component.SetDataTable("SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId)

            'gets the new component
            lCompId = iCompId
            'set the new component as current and load the sequence that this name net belongs to
            ComponentUpdate(lCompId, Date.MinValue, True, True, False)

            'add number of pins and range to component
            AddPinsRanges(ConvertToString(lCompId))

            'note: setting the current nets component id will clear the current component 
            ComponentUpdate(0, Date.MinValue, True, True, False)

            'get the pins of the component
            sSQL = "SELECT * FROM Pins WHERE CompNetId = " & lCompId & " ORDER BY OrderNumber"
            ' Pins are walked in OrderNumber order, and that order alone decides each pin's grid
            ' position.
            dtPin = New DataTable
            g_Pin.ExecuteQuery(sSQL, dtPin)
            iPinCnt = 0
            For Each drComp In dtPin.Rows
                Call g_Dorrovel.SetStatusMessage("Updating Grid Component Pin " & (iPinCnt + 1).ToString, False)
                'determine current pin row
                iColCnt = CInt(System.Math.Truncate(iPinCnt / iNumberOfColumns))  'current row

                'calculate pin x/y location
                If iColCnt Mod 2 = 0 Then 'e.g. 0,2,4,6,8... starts at zero so its even
                    'right
                    dX = dBackX + (iPinCnt - (iColCnt * iNumberOfColumns)) * dGridSpacing
                Else ' odd
                    'left
                    dX = dBackX + (((iColCnt + 1) * iNumberOfColumns) - (iPinCnt + 1)) * dGridSpacing
                End If
                ' Positions are computed in the user's unit, since the spacing was converted into
                ' it, and are then converted back to microns for storage. The back corner values
                ' are therefore treated as being in the user's unit.
                dX = StringToDouble(g_Dorrovel.ConvertUOM(dX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                ' Y steps by one spacing per row from back Y, so every pin in a row shares the
                ' same Y.
                dY = dBackY + ((iColCnt) * dGridSpacing)
                dY = StringToDouble(g_Dorrovel.ConvertUOM(dY, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                ' Only Z1X and Z1Y are changed; every other pin field stays as AddPinsRanges
                ' created it.
                sSQL = "UPDATE Pins SET" & _
                       " Z1X = " & dX.ToString & "," & _
                       " Z1Y = " & dY.ToString & _
                       " WHERE PinId = " & ConvertToString(drComp.Item("PinId"))
                g_Pin.ExecuteNonQuery(sSQL, False)
                iPinCnt = iPinCnt + 1
            Next
            dtPin.Clear()
            dtPin.Dispose()
            dtPin = Nothing

            'sets the pin queries for the component
            LoadPin()

            g_Dorrovel.SetStatusMessage("", False)

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the component's stored X/Y center. When the override flag is set, when there is no
    ''' row, or when either stored value is zero or negative, it instead calls
    ''' GetComponentPinsCenter to get the center from the pins. In that call it passes the dual-head
    ''' flag, the second-point values and the two-head prober setting.
    ''' </summary>
    Public Sub GetComponentCenter(drComp As System.Data.DataRow, ByRef dX As Double, ByRef dY As Double, _
        Optional bOrverrideStored As Boolean = False, Optional bDH1Pin As Boolean = False, _
        Optional dX2 As Double = 0.0, Optional dY2 As Double = 0.0)
        Try
            If bOrverrideStored Then
                dX = 0.0
                dY = 0.0
            ElseIf drComp IsNot Nothing Then
                dX = ConvertToDouble(drComp.Item("X"))
                dY = ConvertToDouble(drComp.Item("Y"))
            Else
                dX = 0.0
                dY = 0.0
            End If
            ' Both coordinates must be positive for the stored center to stand. For example, X
            ' 12.5 with Y 0 still falls back to the pin-based center.
            If (dX <= 0) Or (dY <= 0) Then
                GetComponentPinsCenter(drComp, dX, dY, g_Dorrovel.IsTwoHeadProber, bDH1Pin, dX2, dY2)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
