#Region "Imports"
Imports ZenmeLia.modGlobal
Imports System.IO

#End Region

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#Region "Module variables"

#End Region


#Region " Group ID Constants "
    ' Group IDs



#End Region

#Region "Manaule Button Stuff"

#End Region

#End Region


#Region "Form Helper Routines"

    Private Declare Function GdiDeleteObject Lib "gdi32" Alias "DeleteObject" (ByVal hObject As IntPtr) As Boolean

    ' Frees a handle made by GetHbitmap. Mono maps gdi32 to libgdiplus, which has no DeleteObject;
    ' there the handle is left as it was.
    Private Sub DeleteGdiObject(ByVal hObject As IntPtr)
        Try
            GdiDeleteObject(hObject)
        Catch ex As EntryPointNotFoundException
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the board buttons from g_ButtonBoard's table: clear, skip disabled rows, resolve an
    ''' icon, add a menu item, add a toolbar button for row indexes 0 to 5, then dock the bar.
    ''' </summary>
    Private Sub LoadBoardButtonToolBar()
        Try


            Dim oPicture As Image = Nothing
            Dim oImage As Image
            Dim boardButtonData As DataTable = Nothing
            Dim rowCount As Long
            Dim rowIndex As Integer
            Dim rowData As DataRow
            Dim strCaption As String
            Dim oMenuItem As MenuItem
            Dim hBitmap As IntPtr
            Dim hIcon As Integer
            Dim byteImageData() As Byte
            Dim ms As MemoryStream
            Dim bm As Bitmap


            ' Clearing runs before the Nothing and empty checks, so an absent or empty source
            ' still leaves the old board buttons removed.
            ClearBoardButtonBar()
            ClearImgCmd("Board")

            If g_ButtonBoard Is Nothing Then
                Exit Sub
            End If

            ' GetRowCount fills rowCount by reference; zero or a negative count ends the load with
            ' the bar already cleared.
            g_ButtonBoard.GetRowCount(rowCount)

            If rowCount <= 0 Then
                'no buttons
                Exit Sub
            End If

            g_ButtonBoard.GetDataTable(boardButtonData)

            ' rowCount bounds the loop, so the table from GetDataTable must hold at least that
            ' many rows or Rows(rowIndex) throws into the Catch.
            For rowIndex = 0 To CInt(rowCount) - 1


                rowData = boardButtonData.Rows(rowIndex)

                ' Comparisons group left to right, so this reads (Enabled = False) = True; an
                ' Enabled of 0 converts to False, the inner test gives True, and the row is
                ' skipped.
                If ConvertToBoolean(rowData("Enabled")) = False = True Then
                    'Button is not enabled
                    Continue For
                End If

                If m_BrdButtonBar Is Nothing Then
                    m_BrdButtonBar = AxCommandBarsFrame1.Add("Board", XtremeCommandBars.XTPBarPosition.xtpBarTop)
                End If

                strCaption = ConvertToString(rowData("Caption"))
                If strCaption.Length = 0 Then
                    strCaption = "BoardButton"
                End If
                ' Every row starts with a bitmap handle from the fallback picture, which is
                ' replaced below only when the row carries its own image.
                oImage = pBButton.Image

                bm = New Drawing.Bitmap(oImage)
                hBitmap = bm.GetHbitmap
                bm.Dispose()
                hIcon = hBitmap.ToInt32

                ' Stored bytes take priority: when IconData is present, IconPath is ignored even
                ' if it is also filled in.
                If rowData("IconData") IsNot Convert.DBNull Then


                    byteImageData = ConvertToByteArray(rowData("IconData"))
                    'Create the MemoryStream
                    ms = New MemoryStream(byteImageData)
                    oImage = Image.FromStream(ms)
                    ms = Nothing
                    DeleteGdiObject(hBitmap)
                    bm = New Drawing.Bitmap(oImage)
                    oImage.Dispose()
                    hBitmap = bm.GetHbitmap
                    bm.Dispose()
                    hIcon = hBitmap.ToInt32

                ElseIf ConvertToString(rowData("IconPath")) <> "" Then

                    ' A missing or unreadable file throws here, which jumps to the Catch and
                    ' leaves every later row unloaded.
                    oImage = Image.FromFile(ConvertToString(rowData("IconPath")))
                    DeleteGdiObject(hBitmap)
                    bm = New Drawing.Bitmap(oImage)
                    oImage.Dispose()
                    hBitmap = bm.GetHbitmap
                    bm.Dispose()
                    hIcon = hBitmap.ToInt32

                End If

                'create the new menu item
                oMenuItem = New MenuItem(strCaption)
                AddHandler oMenuItem.Click, AddressOf DoMenuCommand
                ' MergeOrder carries the ButtonId, so the menu item holds the row's key alongside
                ' its Tag.
                oMenuItem.MergeOrder = ConvertToLong(rowData("ButtonId"))

                ' The slot follows the row's position in the table, not the count of enabled rows;
                ' if row 0 is disabled and row 1 enabled, row 1 gets TBC_BOARD2 and no TBC_BOARD1
                ' button is created.
                Select Case rowIndex
                    Case 0
                        oMenuItem.Tag = TBC_BOARD1

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD1, ConvertToString(rowData("ToolTip")), False, strCaption)
                            ' The button's Parameter holds the ButtonId as whole-number text, so
                            ' an Id of 7 becomes "7".
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        ' Removing first clears any image left under this ID by an earlier load
                        ' before the current row's bitmap is stored under it.
                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD1)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD1, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 1
                        oMenuItem.Tag = TBC_BOARD2

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD2, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD2)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD2, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 2
                        oMenuItem.Tag = TBC_BOARD3

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD3, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD3)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD3, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 3
                        oMenuItem.Tag = TBC_BOARD4

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD4, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD4)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD4, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 4
                        oMenuItem.Tag = TBC_BOARD5

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD5, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD5)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD5, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 5
                        oMenuItem.Tag = TBC_BOARD6

                        With AddButton(m_BrdButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_BOARD6, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_BOARD6)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_BOARD6, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    ' Rows at index 6 and beyond reach the menu only, and their Tag stays Nothing.
                    Case Else
                        'in this case we don't add it to the toolbar because we don't have enough buttons in the toolbar
                End Select
                DeleteGdiObject(hBitmap)


                ' After the Add, oMenuItem.Index is the item's position among all of
                ' mnuBoardButtons' items, and m_BrdButtonKeys must already have an element at that
                ' position or the ButtonId assignment throws.
                mnuBoardButtons.MenuItems.Add(oMenuItem)

                'Save ButtonID
                m_BrdButtonKeys(oMenuItem.Index) = ConvertToLong(rowData("ButtonId"))

                byteImageData = New Byte(0) {}
                ms = Nothing
                If oPicture IsNot Nothing Then
                    oPicture.Dispose()
                End If


            Next

            ' Only a bar that was created, here or in an earlier load, is docked; with every row
            ' disabled and no earlier bar, nothing is docked.
            If m_BrdButtonBar IsNot Nothing Then
                'dock the bar to the top main frame

                AxCommandBarsFrame1.Icons = AxImageManager1.Icons

                Dim row As Integer
                Dim position As Integer
                ' GetToolBarPosition fills row and position by reference for the bar titled
                ' "Board", matching the title given to Add.
                Call GetToolBarPosition("Board", row, position)
                AxCommandBarsFrame1.DockToolBar(m_BrdButtonBar, row, position, XtremeCommandBars.XTPBarPosition.xtpBarTop)

                ' The frame is refreshed and its layout recalculated after docking, so the bar and
                ' its new icons take their place at once.
                AxCommandBarsFrame1.Update()
                AxCommandBarsFrame1.RecalcLayout()
            End If

        Catch exp As Exception
            ' Any failure ends the whole load at that row; menu items and buttons added before it
            ' remain.
            DisplayException(exp)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the board loader, but driven by g_ButtonSequence and filling m_SeqButtonBar,
    ''' mnuSequenceButtons, m_SeqButtonKeys and the TBC_SEQ IDs 150 to 155.
    ''' </summary>
    Private Sub LoadSequenceButtonToolBar()
        Try

            Dim oPicture As Image = Nothing
            Dim oImage As Image
            Dim sequenceButtonData As DataTable = Nothing
            Dim rowCount As Long
            Dim rowIndex As Integer
            Dim rowData As DataRow
            Dim strCaption As String
            Dim oMenuItem As MenuItem
            Dim hBitmap As IntPtr
            Dim hIcon As Integer
            Dim byteImageData() As Byte
            Dim ms As MemoryStream
            Dim bm As Bitmap


            ClearSequenceButtonBar()
            ClearImgCmd("Sequence")

            ' With no sequence source, the bar and image commands have already been cleared and
            ' nothing is rebuilt.
            If g_ButtonSequence Is Nothing Then
                Exit Sub
            End If

            g_ButtonSequence.GetRowCount(rowCount)

            If rowCount <= 0 Then
                'no buttons
                Exit Sub
            End If

            g_ButtonSequence.GetDataTable(sequenceButtonData)

            For rowIndex = 0 To CInt(rowCount) - 1

                rowData = sequenceButtonData.Rows(rowIndex)

                ' Reads as (Enabled = False) = True, so a sequence row whose Enabled converts to
                ' False is skipped, and it still uses up its toolbar slot.
                If ConvertToBoolean(rowData("Enabled")) = False = True Then
                    'Button is not enabled
                    Continue For
                End If

                ' The "Sequence" bar comes into being only when the first enabled sequence row is
                ' reached.
                If m_SeqButtonBar Is Nothing Then
                    m_SeqButtonBar = AxCommandBarsFrame1.Add("Sequence", XtremeCommandBars.XTPBarPosition.xtpBarTop)

                End If

                strCaption = ConvertToString(rowData("Caption"))
                If strCaption.Length = 0 Then
                    strCaption = "SequenceButton"
                End If

                oImage = pBButton.Image

                bm = New Drawing.Bitmap(oImage)
                hBitmap = bm.GetHbitmap
                bm.Dispose()
                hIcon = hBitmap.ToInt32

                ' IconData wins over IconPath; with neither present, the pBButton fallback handle
                ' made above is used.
                If rowData("IconData") IsNot Convert.DBNull Then

                    byteImageData = ConvertToByteArray(rowData("IconData"))
                    'Create the MemoryStream
                    ms = New MemoryStream(byteImageData)
                    oImage = Image.FromStream(ms)
                    ms = Nothing
                    DeleteGdiObject(hBitmap)
                    bm = New Drawing.Bitmap(oImage)
                    oImage.Dispose()
                    hBitmap = bm.GetHbitmap
                    bm.Dispose()
                    hIcon = hBitmap.ToInt32
                ElseIf ConvertToString(rowData("IconPath")) <> "" Then

                    oImage = Image.FromFile(ConvertToString(rowData("IconPath")))
                    DeleteGdiObject(hBitmap)
                    bm = New Drawing.Bitmap(oImage)
                    oImage.Dispose()
                    hBitmap = bm.GetHbitmap
                    bm.Dispose()
                    hIcon = hBitmap.ToInt32
                End If

                'create the new menu item
                oMenuItem = New MenuItem(strCaption)
                AddHandler oMenuItem.Click, AddressOf DoMenuCommand
                oMenuItem.MergeOrder = ConvertToLong(rowData("ButtonId"))

                ' The switch is on the table row index, so only enabled rows among the first six
                ' rows get a sequence button, each in the slot matching its row.
                Select Case rowIndex
                    Case 0
                        oMenuItem.Tag = TBC_SEQ1

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ1, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        ' Clears the image an earlier load stored under this sequence ID before
                        ' this row's bitmap is added in its place.
                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ1)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ1, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 1
                        oMenuItem.Tag = TBC_SEQ2

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ2, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ2)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ2, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 2
                        oMenuItem.Tag = TBC_SEQ3

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ3, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ3)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ3, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 3
                        oMenuItem.Tag = TBC_SEQ4

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ4, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ4)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ4, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 4
                        oMenuItem.Tag = TBC_SEQ5

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ5, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ5)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ5, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case 5
                        oMenuItem.Tag = TBC_SEQ6

                        With AddButton(m_SeqButtonBar.Controls, XtremeCommandBars.XTPControlType.xtpControlButton, TBC_SEQ6, ConvertToString(rowData("ToolTip")), False, strCaption)
                            .Parameter = ConvertToString(ConvertToLong(rowData("ButtonId")))
                        End With

                        AxImageManager1.Icons.RemoveIcon(TBC_SEQ6)
                        AxImageManager1.Icons.AddBitmap(hIcon, TBC_SEQ6, XtremeCommandBars.XTPImageState.xtpImageNormal, False)
                    Case Else
                        'in this case we don't add it to the toolbar because we don't have enough buttons in the toolbar
                End Select
                DeleteGdiObject(hBitmap)

                ' Sequence rows past index 5 still get a menu item here, even though they have no
                ' toolbar button.
                mnuSequenceButtons.MenuItems.Add(oMenuItem)

                'Save ButtonID
                m_SeqButtonKeys(oMenuItem.Index) = ConvertToLong(rowData("ButtonId"))

                byteImageData = New Byte(0) {}
                ms = Nothing
                If oPicture IsNot Nothing Then
                    oPicture.Dispose()
                End If

            Next

            ' Docking is skipped when no sequence bar exists, for example when every row was
            ' disabled.
            If m_SeqButtonBar IsNot Nothing Then
                'dock the bar to the top main frame

                AxCommandBarsFrame1.Icons = AxImageManager1.Icons

                Dim row As Integer
                Dim position As Integer
                ' The "Sequence" title links this bar to its saved row and position, filled in by
                ' reference.
                Call GetToolBarPosition("Sequence", row, position)
                AxCommandBarsFrame1.DockToolBar(m_SeqButtonBar, row, position, XtremeCommandBars.XTPBarPosition.xtpBarTop)
                AxCommandBarsFrame1.Update()
                AxCommandBarsFrame1.RecalcLayout()
            End If


        Catch exp As Exception
            ' A failing sequence row stops the remaining rows, while items already added stay in
            ' place.
            DisplayException(exp)
        End Try


    End Sub


#End Region

End Class
