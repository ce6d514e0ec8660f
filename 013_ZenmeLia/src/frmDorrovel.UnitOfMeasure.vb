Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports XtremeCommandBars
Imports XtremeDockingPane
Imports TrackerClass
Imports DorrovelAppDLL
Imports DorrovelAlign
Imports DorrovelCommon.modProfessional
Imports System.Security.Permissions

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a toolbar and a matching menu of up to six buttons from the button table, each with
    ''' its own icon. It also keeps the board's unit of measure and the saved options in agreement,
    ''' and converts stored option values and combo-box lists between mils, microns, millimetres and
    ''' inches. LoadComponentNetButtonToolBar rebuilds the bar from the rows. Update_UnitOfMeasure
    ''' compares the board's unit with the options' unit and then either calls SetUOMOptions or asks
    ''' the board to convert its coordinates. ConvertUOM is the one conversion routine that
    ''' SetUOMOptions and UpdateOpenReCheckDepth both go through, and m_UnitOfMeasure and the status
    ''' panel are updated together whenever the unit is settled.
    ''' </summary>
    Private Const RTCASS_TEST_IN_PROGRESS As Integer = 10
    Private Const RTCASS_TEST_TERMINATED As Integer = 11

    ''' <summary>
    ''' Six consecutive ids, 160 to 165, each used as both the toolbar control id and the
    ''' image-manager icon id for one button slot.
    ''' </summary>
    Private Const TBC_COMP1 As Integer = 160
    Private Const TBC_COMP2 As Integer = 161
    Private Const TBC_COMP3 As Integer = 162
    Private Const TBC_COMP4 As Integer = 163
    Private Const TBC_COMP5 As Integer = 164
    Private Const TBC_COMP6 As Integer = 165

    ''' <summary>
    ''' Rebuilds the toolbar and menu from the button table on every call, picking each icon in this
    ''' order: the row's IconData bytes, then its IconPath file, then the pBButton image.
    ''' </summary>
    Private Sub LoadComponentNetButtonToolBar()
        Dim CurrentRow As DataRow = Nothing
        Dim ButtonDataTable As DataTable = Nothing
        Dim im As System.Drawing.Image = Nothing
        Dim b As Bitmap
        Dim hBmp As IntPtr
        Dim hIcon As Integer
        Dim sCaption As String
        Dim RowCount As Long
        Dim I As Integer
        Dim lb() As Byte
        Dim bm As System.Drawing.Image
        Dim SubMenuIndex As Integer
        Dim ms As System.IO.MemoryStream
        Dim CurrentButtonRow As DataRow
        Dim MenuItem As MenuItem
        Dim TBC_ID As Integer

        Try
            ' Clearing first lets the method be called again to reload without leaving duplicate
            ' buttons or icons behind.
            Call ClearComponentNetButtonBar()
            Call ClearImgCmd("ComponentNet")
            If Not g_ButtonComponent Is Nothing Then
                Call g_ButtonComponent.GetRowCount(RowCount)
                If RowCount > 0 Then
                    Call g_ButtonComponent.GetDataTable(ButtonDataTable)
                    ' The slot is chosen by the row index I, not by a count of enabled rows. A
                    ' disabled row 1 therefore leaves TBC_COMP2 unused, and rows from index 6
                    ' upward get a menu item but no toolbar button or icon.
                    For I = 0 To RowCount - 1
                        CurrentButtonRow = ButtonDataTable.Rows(I)
                        ' Disabled rows are skipped entirely, so they add neither a menu item nor
                        ' a key.
                        If ConvertToBoolean(CurrentButtonRow.Item("Enabled")) Then
                            If m_CompButtonBar Is Nothing Then
                                m_CompButtonBar = AxCommandBarsFrame1.Add("Component", XTPBarPosition.xtpBarTop)
                            End If
                            sCaption = ConvertToString(CurrentButtonRow.Item("Caption"))
                            ' An empty caption falls back to a fixed label chosen from the Type of
                            ' the current sequence row.
                            If sCaption.Length = 0 Then
                                Call g_Sequence.GetCurrentDataRow(CurrentRow)
                                If ConvertToString(CurrentRow.Item("Type")) = "Components" Then
                                    sCaption = "ComponentButton"
                                Else
                                    sCaption = "NetButton"
                                End If
                                CurrentRow = Nothing
                            End If
                            ' The pBButton image is the default icon. It is converted to a GDI
                            ' bitmap handle here, and the branches below replace the handle only
                            ' when the row supplies an image of its own.
                            bm = Me.pBButton.Image
                            b = New Bitmap(bm)
                            hBmp = New IntPtr()
                            hBmp = b.GetHbitmap()
                            b.Dispose()
                            hIcon = hBmp.ToInt32
                            ' Stored icon bytes take priority over a file path; when both are
                            ' absent, the default handle from above is kept.
                            If CurrentButtonRow.Item("IconData") IsNot System.Convert.DBNull Then
                                lb = ConvertToByteArray(CurrentButtonRow("IconData"))
                                ms = New System.IO.MemoryStream(lb)
                                bm = Bitmap.FromStream(ms)
                                ms = Nothing
                                b = New Bitmap(bm)
                                DeleteGdiObject(hBmp)
                                hBmp = New IntPtr()
                                hBmp = b.GetHbitmap()
                                b.Dispose()
                                hIcon = hBmp.ToInt32
                            ElseIf ConvertToString(CurrentButtonRow.Item("IconPath")) <> "" Then
                                bm = System.Drawing.Image.FromFile(ConvertToString(CurrentButtonRow.Item("IconPath")))
                                b = New Bitmap(bm)
                                bm.Dispose()
                                DeleteGdiObject(hBmp)
                                hBmp = New IntPtr()
                                hBmp = b.GetHbitmap()
                                b.Dispose()
                                hIcon = hBmp.ToInt32
                            End If
                            ' The menu text is sCaption, so a row with an empty caption gets the
                            ' fallback label chosen above.
                            MenuItem = New MenuItem(sCaption)
                            AddHandler MenuItem.Click, AddressOf DoMenuCommand
                            ' MergeOrder carries the ButtonId. Tag carries the TBC command id that
                            ' DoMenuCommand can use to tell the items apart.
                            MenuItem.MergeOrder = CInt(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                            Select Case I
                                Case 0
                                    MenuItem.Tag = TBC_COMP1
                                    ' The toolbar control's Parameter holds the ButtonId as text,
                                    ' for example ButtonId 42 gives "42".
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP1, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    ' Removing the old icon before adding the new one lets a
                                    ' reload replace the image stored under the same command id.
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP1)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP1, XTPImageState.xtpImageNormal, False)
                                Case 1
                                    MenuItem.Tag = TBC_COMP2
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP2, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP2)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP2, XTPImageState.xtpImageNormal, False)
                                Case 2
                                    MenuItem.Tag = TBC_COMP3
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP3, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP3)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP3, XTPImageState.xtpImageNormal, False)
                                Case 3
                                    MenuItem.Tag = TBC_COMP4
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP4, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP4)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP4, XTPImageState.xtpImageNormal, False)
                                Case 4
                                    MenuItem.Tag = TBC_COMP5
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP5, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP5)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP5, XTPImageState.xtpImageNormal, False)
                                Case 5
                                    MenuItem.Tag = TBC_COMP6
                                    AddButton(m_CompButtonBar.Controls, XTPControlType.xtpControlButton, TBC_COMP6, ConvertToString(CurrentButtonRow.Item("ToolTip")), False, sCaption).Parameter = ConvertToString(ConvertToLong(CurrentButtonRow.Item("ButtonId")))
                                    AxImageManager1.Icons.RemoveIcon(TBC_COMP6)
                                    AxImageManager1.Icons.AddBitmap(hIcon, TBC_COMP6, XTPImageState.xtpImageNormal, False)
                            End Select
                            DeleteGdiObject(hBmp)
                            mnuComponentNetButtons.MenuItems.Add(MenuItem)

                            ' Index is read after the Add, so it is the item's position in the
                            ' menu; for example, the third item added stores its ButtonId at slot
                            ' 2.
                            m_CompButtonKeys(MenuItem.Index) = ConvertToLong(CurrentButtonRow.Item("ButtonId"))
                            lb = New Byte() {0}
                            ms = Nothing
                            If Not im Is Nothing Then im.Dispose()
                        End If
                    Next
                    ' The icons are attached and the bar is docked only when at least one enabled
                    ' row created the bar.
                    If Not m_CompButtonBar Is Nothing Then
                        AxCommandBarsFrame1.Icons = AxImageManager1.Icons
                        ' Looks up the saved dock row and position for the "Component" bar so that
                        ' it returns to where it was last placed.
                        Call GetToolBarPosition("Component", TBC_ID, SubMenuIndex)
                        AxCommandBarsFrame1.DockToolBar(m_CompButtonBar, TBC_ID, SubMenuIndex, XTPBarPosition.xtpBarTop)
                        ' Update and RecalcLayout run after docking so the frame redraws with the
                        ' new buttons and icons.
                        Call AxCommandBarsFrame1.Update()
                        Call AxCommandBarsFrame1.RecalcLayout()
                    End If
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only acts when FromBoard is True and board row "1" exists. Equal units just set the display.
    ''' Different units ask the user, and Yes copies the board's unit into the options while No asks
    ''' the board to convert its coordinates.
    ''' </summary>
    Private Sub Update_UnitOfMeasure(ByVal FromBoard As Boolean)
        Dim bUpdateCoord As Boolean
        Dim oRow As DataRow = Nothing
        Dim sBoardUOM As String
        Dim Options() As String
        Dim sMsg As String
        Dim sOptionUOM As String
        Dim iReply As MsgBoxResult

        Try
            ' Field 3 of the tab-separated general defaults holds the options' unit of measure.
            Options = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' With no board loaded, nothing is compared and the unit display is left as it was.
            If g_Board Is Nothing Then Exit Sub
            If FromBoard Then
                If g_Board.GetDataRow("1", oRow) Then
                    sBoardUOM = ConvertToString(oRow("UnitOfMeasure"))
                    sOptionUOM = Options(3)
                    If sBoardUOM <> sOptionUOM Then
                        sMsg = "The Board Unit of Measure [" & sBoardUOM & "] does not match the Options Unit of Measure [" & sOptionUOM & "]. Click Yes to update Options or No to update all of the coordinates of the board to [" & sOptionUOM & "]."
                        iReply = DisplayMessage(sMsg, MsgBoxStyle.YesNo, "Load Boards Details", False)
                        If iReply = MsgBoxResult.Yes Then
                            Call SetUOMOptions()
                        Else
                            ' On a True result, the stored and displayed unit are set to sOptionUOM,
                            ' the unit the board was converted to. On False, neither one changes.
                            bUpdateCoord = UpdateBoardUnitOfMeasure(sBoardUOM, sOptionUOM)
                            If bUpdateCoord Then
                                m_UnitOfMeasure = sOptionUOM
                                Me.PanelUnitOfMeasure.Text = sOptionUOM
                            End If
                        End If
                    Else
                        m_UnitOfMeasure = sBoardUOM
                        Me.PanelUnitOfMeasure.Text = sBoardUOM
                    End If
                    oRow = Nothing
                End If
            End If
        Catch ex As System.Exception
            Call DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the unit from board row "1" and writes it into the general defaults. It then converts
    ''' each stored distance option from the old unit to the new one, writes back the hardware,
    ''' component and sequence groups, and saves them all with one SaveOptions call.
    ''' </summary>
    Public Sub SetUOMOptions()
        Dim sNewUOM As String
        Dim Options() As String
        Dim ComponentOptions() As String
        Dim HardwareOptions() As String
        Dim SequenceOptions() As String
        Dim oRow As DataRow = Nothing
        Dim sOldUOM As String

        Try
            Options = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ComponentOptions = Split(g_Defaults.GetComponentDefaults(), vbTab)
            HardwareOptions = Split(g_Defaults.GetHardwareDefaults(), vbTab)
            SequenceOptions = Split(g_Defaults.GetSequenceDefaults(), vbTab)

            ' The Boolean result is not checked. If no row comes back, oRow stays Nothing, the
            ' next line raises, and the catch is reached before any default has been changed.
            g_Board.GetDataRow("1", oRow)
            sNewUOM = ConvertToString(oRow("UnitOfMeasure"))
            oRow = Nothing
            ' The old unit must be taken before field 3 is overwritten, because it is the source
            ' unit for every conversion below.
            sOldUOM = Options(3)

            Options(3) = sNewUOM
            g_Defaults.SetGeneralDefaults(Options)

            ' Hardware fields 8, 18 and 9 hold distances. Empty fields are left empty rather than
            ' converted; for example, "10" in mils becomes "0.254" in MM.
            If HardwareOptions(8) <> "" Then HardwareOptions(8) = ConvertUOM(ConvertToDouble(HardwareOptions(8)), sNewUOM, sOldUOM)
            If HardwareOptions(18) <> "" Then HardwareOptions(18) = ConvertUOM(ConvertToDouble(HardwareOptions(18)), sNewUOM, sOldUOM)
            If HardwareOptions(9) <> "" Then HardwareOptions(9) = ConvertUOM(ConvertToDouble(HardwareOptions(9)), sNewUOM, sOldUOM)

            g_Defaults.SetHardwareDefaults(HardwareOptions)

            If ComponentOptions(3) <> "" Then ComponentOptions(3) = ConvertUOM(ConvertToDouble(ComponentOptions(3)), sNewUOM, sOldUOM)
            ' RTCASS_TEST_IN_PROGRESS is used here only as field index 10 of the component
            ' defaults.
            If ComponentOptions(RTCASS_TEST_IN_PROGRESS) <> "" Then ComponentOptions(RTCASS_TEST_IN_PROGRESS) = ConvertUOM(ConvertToDouble(ComponentOptions(RTCASS_TEST_IN_PROGRESS)), sNewUOM, sOldUOM)

            g_Defaults.SetComponentDefaults(ComponentOptions)

            ' Sequence field 11 (RTCASS_TEST_TERMINATED) is converted without the emptiness test
            ' that the other fields get.
            SequenceOptions(RTCASS_TEST_TERMINATED) = ConvertUOM(ConvertToDouble(SequenceOptions(RTCASS_TEST_TERMINATED)), sNewUOM, sOldUOM)
            g_Defaults.SetSequenceDefaults(SequenceOptions)
            ' Saving happens once after all four groups are set, so an exception part way through
            ' leaves the earlier Set calls applied but nothing saved.
            g_Defaults.SaveOptions()
            m_UnitOfMeasure = sNewUOM
            Me.PanelUnitOfMeasure.Text = sNewUOM
        Catch ex As System.Exception
            Call DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rounds a value to the precision used for the given unit: 2 places for mils, 0 for microns, 3
    ''' for MM and 5 for inches or any other name. For example, 1.23456 in MM gives 1.235.
    ''' </summary>
    Public Function RoundUOM(ByVal dCurrentValue As Double, ByVal sCurrentUOM As String) As Double
        Dim iRound As Integer

        Try
            'This function will round base on before 5 to 4 newUOM to 5 after the UOM conversion
            Select Case sCurrentUOM
                Case "Mils"
                    iRound = 2
                Case "Microns"
                    iRound = 0
                Case "MM"
                    iRound = 3
                Case "Inches"
                    iRound = 5
                Case Else
                    iRound = 5
            End Select

            ' Math.Round with no mode argument rounds an exact midpoint to the even digit.
            RoundUOM = Math.Round(dCurrentValue, iRound)
            Exit Function
        Catch ex As System.Exception
            Call DisplayException(ex)
        End Try

        ' Reached only after an exception, in which case the value is returned unrounded.
        RoundUOM = dCurrentValue

    End Function
    ''' <summary>
    ''' The argument order is value, target unit, source unit. The result is a string rounded to the
    ''' target unit's precision, for example 0.5 Inches to Microns gives 0.5 × 25400 = 12700.
    ''' </summary>
    Public Function ConvertUOM(ByVal dCurrentValue As Double, ByVal sNewUOM As String, ByVal sCurrentUOM As String) As String
        Dim dConverstion As Double
        Dim iRound As Integer

        Try
            ' The outer case selects the source unit and the inner case the target. Each pair sets
            ' a multiplier and the number of decimal places for the target unit.
            Select Case sCurrentUOM
                Case "Mils"
                    Select Case sNewUOM
                        Case "Microns"
                            dConverstion = 25.4
                            iRound = 0
                        Case "MM"
                            dConverstion = 0.0254
                            iRound = 3
                        Case "Inches"
                            dConverstion = 0.001
                            iRound = 5
                        ' A target equal to the source, or an unknown target, leaves the factor at
                        ' 0, and the value is then returned unchanged instead of multiplied.
                        Case Else
                            dConverstion = 0
                    End Select
                    If dConverstion = 0 Then
                        ConvertUOM = DoubleToString(dCurrentValue)
                    Else
                        ConvertUOM = DoubleToString(Math.Round(dCurrentValue * dConverstion, iRound))
                    End If

                Case "Microns"
                    Select Case sNewUOM
                        Case "Mils"
                            ' The mils and inches factors from microns and MM use 0.03937 per
                            ' micron-to-mil (or 39.37 per mm), so 1000 microns gives 39.37 mils.
                            dConverstion = 0.03937
                            iRound = 2
                        Case "MM"
                            dConverstion = 0.001
                            iRound = 3
                        Case "Inches"
                            dConverstion = 0.00003937
                            iRound = 5
                        Case Else
                            dConverstion = 0
                    End Select
                    If dConverstion = 0 Then
                        ConvertUOM = DoubleToString(dCurrentValue)
                    Else
                        ConvertUOM = DoubleToString(Math.Round(dCurrentValue * dConverstion, iRound))
                    End If

                Case "MM"
                    Select Case sNewUOM
                        Case "Mils"
                            dConverstion = 39.37
                            iRound = 2
                        Case "Microns"
                            dConverstion = 1000
                            iRound = 0
                        Case "Inches"
                            dConverstion = 0.03937
                            iRound = 5
                        Case Else
                            dConverstion = 0
                    End Select
                    If dConverstion = 0 Then
                        ConvertUOM = DoubleToString(dCurrentValue)
                    Else
                        ConvertUOM = DoubleToString(Math.Round(dCurrentValue * dConverstion, iRound))
                    End If

                Case "Inches"
                    Select Case sNewUOM
                        Case "Mils"
                            dConverstion = 1000
                            iRound = 2
                        Case "MM"
                            dConverstion = 25.4
                            iRound = 3
                        Case "Microns"
                            dConverstion = 25400
                            iRound = 0
                        Case Else
                            dConverstion = 0
                    End Select
                    If dConverstion = 0 Then
                        ConvertUOM = DoubleToString(dCurrentValue)
                    Else
                        ConvertUOM = DoubleToString(Math.Round(dCurrentValue * dConverstion, iRound))
                    End If

                ' An unrecognised source unit returns the value unchanged.
                Case Else
                    dConverstion = 0
                    ConvertUOM = DoubleToString(dCurrentValue)
            End Select
            Exit Function
        Catch ex As System.Exception
            Call DisplayException(ex)
        End Try
        ' Reached only after an exception, in which case the string "0" is returned.
        ConvertUOM = "0"
    End Function

    ''' <summary>
    ''' Refills the OpenReCheckDepth drop-down in the component, net and range grids with the
    ''' OpenRecheckDepthMils values converted from mils to the board's unit. A grid without that
    ''' column is skipped.
    ''' </summary>
    Public Sub UpdateOpenReCheckDepth(ByVal sBoardUOM As String)
        Dim i As Integer
        Dim sUOM As String
        Dim cboColumn As DataGridComboBoxColumn

        Try
            ' CComponent Grid
            If m_TreeForm.GetComponentDataGridTableStyle.GridColumnStyles.Contains("OpenReCheckDepth") Then
                cboColumn = m_TreeForm.GetComponentDataGridTableStyle.GridColumnStyles.Item("OpenReCheckDepth")
                ' The items are cleared first so that a unit change replaces the list rather than
                ' appending to it.
                cboColumn.ColumnComboBox.Items.Clear()
                For i = 0 To UBound(OpenRecheckDepthMils)
                    ' Goes through g_Dorrovel.ConvertUOM with "Mils" as the source; for example, 5
                    ' mils becomes "0.127" when the board is in MM, and stays 5 when the board is
                    ' in Mils.
                    sUOM = g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(i)), sBoardUOM, "Mils")
                    cboColumn.ColumnComboBox.Items.Add(sUOM)
                Next
            End If

            ' CNet Grid
            If m_TreeForm.GetNetDataGridTableStyle.GridColumnStyles.Contains("OpenReCheckDepth") Then
                cboColumn = m_TreeForm.GetNetDataGridTableStyle.GridColumnStyles.Item("OpenReCheckDepth")
                cboColumn.ColumnComboBox.Items.Clear()
                For i = 0 To UBound(OpenRecheckDepthMils)
                    ' Same conversion as the component grid, so the three lists hold the same
                    ' entries in the same order.
                    sUOM = g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(i)), sBoardUOM, "Mils")
                    cboColumn.ColumnComboBox.Items.Add(sUOM)
                Next
            End If

            ' CRange Grid
            If m_TreeForm.GetRangeDataGridTableStyle.GridColumnStyles.Contains("OpenReCheckDepth") Then
                cboColumn = m_TreeForm.GetRangeDataGridTableStyle.GridColumnStyles.Item("OpenReCheckDepth")
                cboColumn.ColumnComboBox.Items.Clear()
                For i = 0 To UBound(OpenRecheckDepthMils)
                    ' The range grid gets the same converted list as the other two grids.
                    sUOM = g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(i)), sBoardUOM, "Mils")
                    cboColumn.ColumnComboBox.Items.Add(sUOM)
                Next
            End If
        Catch ex As System.Exception
            ' An exception part way through can leave a list already cleared or only partly
            ' filled.
            Call DisplayException(ex)
        End Try
    End Sub

End Class
