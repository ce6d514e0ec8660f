Option Strict Off
Option Explicit On

Imports ZenmeLia.ModGlobal
Imports ZenmeLia.ModRegistry
Imports System.IO
Imports DevExpress.RichEdit.Export
Imports DevExpress.XtraRichEdit
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports VideoGrabberNET

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loading runs the whole pane setup once; the handlers below that resize or redraw check
    ''' m_FormLoaded, which InitImagePane sets, so they do nothing before this point.
    ''' </summary>
    Private Sub FormImage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitImagePane()
    End Sub

    Public Sub InitImagePane()
        Try

            Dim sKey As String
            Dim sStrings() As String

            ' The general defaults are one tab-separated string. Field 18 chooses the first tab
            ' shown here, and AdjustImageSize reads field 23 from the same string.
            sStrings = Split(g_Defaults.GetGeneralDefaults(), vbTab)


            'add after loading screen
            TabControl.TabPages.Remove(tabCAD)
            ' Every tab is removed and then added back in a fixed order, so SelectedIndex always
            ' means the same page: 0 CAD, 1 Image, 2 PCB view, 3 File, 4 Live Camera, 5 Grid, 6
            ' Instructions. The Select Case blocks in UpdateImagePane and AdjustImageSize depend
            ' on these numbers, so reordering these Adds breaks them.
            TabControl.TabPages.Remove(tabViewPCB)
            TabControl.TabPages.Remove(tabImage)
            TabControl.TabPages.Remove(tabFile)
            TabControl.TabPages.Remove(tabLiveCamera)
            TabControl.TabPages.Remove(tabGrid)
            TabControl.TabPages.Remove(tabInstructions)

            'column correct order    

            TabControl.TabPages.Add(tabCAD)
            TabControl.TabPages.Add(tabImage)
            TabControl.TabPages.Add(tabViewPCB)
            TabControl.TabPages.Add(tabFile)
            TabControl.TabPages.Add(tabLiveCamera)
            TabControl.TabPages.Add(tabGrid)
            TabControl.TabPages.Add(tabInstructions)
            m_XMicrons = 100
            m_YMicrons = 100
            ' Setting this flag allows AdjustImageSize, ResizePictureBox and ResizeGridPictureBox
            ' to run; until then they return at once.
            m_FormLoaded = True
            m_bClearSelections = True
            tabCAD.Enabled = True
            bCADLoaded = False
            ' Removing the handler before adding it keeps exactly one subscription if
            ' InitImagePane runs again, so a tab change never resizes twice. The handler is
            ' attached here before the tab is selected below, so that selection already resizes
            ' the new page.
            RemoveHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
            AddHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
            If g_SoftwareMode = SoftwareMode.Control Then
                btnCreateImage.Visible = False
            End If
            ' The LiveCamera registry value holds the video device number. An empty value leaves
            ' the grabber's current device unchanged.
            sKey = GetRegKey("LiveCamera", "", "", Nothing)
            If sKey <> "" Then
                VideoGrabber1.VideoDevice = ConvertToInteger(sKey)
            End If
            ' "True" in general-defaults field 18 opens on the CAD tab; any other text opens on
            ' the Image tab.
            If sStrings(18) = "True" Then
                TabControl.SelectedTab = tabCAD
            Else
                TabControl.SelectedTab = tabImage
            End If

            ' In Tester and TestOnly modes every viewing tab except Instructions is disabled.
            ' Instructions stays usable but cannot load or update text, so those users can only
            ' read.
            If g_SoftwareMode = SoftwareMode.Tester Or g_SoftwareMode = SoftwareMode.TestOnly Then
                tabCAD.Enabled = False
                tabFile.Enabled = False
                tabGrid.Enabled = False
                tabImage.Enabled = False
                tabViewPCB.Enabled = False
                tabLiveCamera.Enabled = False
                btnInstructionsLoadFile.Enabled = False
                btnInstructionsUpdate.Enabled = False
            End If

        Catch ex As System.Exception
            ' Any failure is shown and setup stops there, so the steps after the failing one are
            ' not applied.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' bPinOnly skips all image and grid drawing and can only refresh instructions. Otherwise
    ''' bComponent chooses between redrawing the scan grid for g_Component and redrawing the board
    ''' image. bForcePCB reloads the PCB whichever tab is showing. bImageCursor keeps the stored
    ''' board extent.
    ''' </summary>
    Sub UpdateImagePane(ByVal bComponent As Boolean, Optional ByVal bImageCursor As Boolean = False, Optional ByVal bForcePCB As Boolean = False, Optional ByVal bPinOnly As Boolean = False, Optional ByVal bUpdateInstructions As Boolean = False)
        Dim iIndex As Long
        Dim row As DataRow = Nothing

        Try

            If Not bPinOnly Then
                If bComponent Then
                    If Not g_Component Is Nothing Then
                        ' The grid is cleared for the current component's id before drawing. Each
                        ' checked grid option is then drawn in turn onto the cleared grid. Without
                        ' a current component, nothing is cleared or drawn.
                        ClearGrid(ConvertToLong(g_Component.GetId()), False)
                        If rbGridCurrent.Checked Then
                            DrawCurrentGrid()
                        End If
                        If rbGridDifference.Checked Then
                            DrawDifferenceGrid()
                        End If
                        If rbGridMerge.Checked Then
                            DrawMergeGrid()
                        End If
                        If rbPinGrid.Checked Then
                            DrawPinGrid(m_GridCompId)
                        End If
                        If rbGridSideBySide.Checked Then
                            DrawGridSideBySide()
                        End If
                    End If

                Else 'check if or create board size
                    ' Except on cursor-driven updates, the four base-size corners are zeroed, so
                    ' the board size is checked or set again during the drawing that follows.
                    If Not bImageCursor Then
                        m_BaseSize.BackRightX = 0
                        m_BaseSize.FrontLeftX = 0
                        m_BaseSize.BackRightY = 0
                        m_BaseSize.FrontLeftY = 0
                    End If

                    If bForcePCB Then
                        LoadPCB(False)
                    Else
                        ' Without bForcePCB, the PCB is reloaded only when the PCB view (index 2)
                        ' is the selected tab. The other indexes deliberately do nothing here.
                        Select Case TabControl.SelectedIndex
                            Case 4 'Live Camera
                            Case 5 'tabGrid.Visible
                            Case 0 'tabCAD.Visible
                            Case 1 'tabImage.Visible
                            Case 2 'tabViewPCB.Visible
                                LoadPCB(False)
                            Case 3 'tabFile.Visible
                        End Select
                    End If

                    ' The image is cleared first so the component overlay and the scan image below
                    ' are drawn onto a fresh picture.
                    ClearImage(False)

                    If rbImageComp.Checked Then
                        DrawImageComponents()
                    End If


                    ' Scan images need both a current component and a scan set. iIndex receives
                    ' the scan row count, and every scan mode also requires at least one row and a
                    ' current row.
                    If Not g_Component Is Nothing AndAlso Not g_Scan Is Nothing Then

                        g_Scan.GetRowCount(iIndex)
                        g_Scan.GetCurrentDataRow(row)
                        If Not row Is Nothing Then

                            If rbImageCurrent.Checked AndAlso iIndex > 0 Then
                                ' DrawImageCurrentScan takes the scan time first and then
                                ' StimulusId, SequenceScanId and CompScanId. The other draw calls
                                ' below take CompScanId, SequenceScanId and StimulusId, in the
                                ' opposite order.
                                DrawImageCurrentScan(ConvertToDate(row("ScanDateTime")), ConvertToString(row("StimulusId")), ConvertToString(row("SequenceScanId")), ConvertToString(row("CompScanId")))
                            End If

                            If rbImageMerge.Checked AndAlso iIndex > 0 Then
                                DrawMergeImage(ConvertToString(row("CompScanId")), ConvertToString(row("SequenceScanId")), ConvertToString(row("StimulusId")))
                            End If
                            If RbImageMergeDiff.Checked AndAlso iIndex > 0 Then
                                DrawDifferenceImage(ConvertToString(row("CompScanId")), ConvertToString(row("SequenceScanId")), ConvertToString(row("StimulusId")))
                            End If
                            If rbImageReading.Checked AndAlso iIndex > 0 Then
                                DrawReadingImage(ConvertToString(row("CompScanId")), ConvertToString(row("SequenceScanId")), ConvertToString(row("StimulusId")))
                            End If


                            If rbImageSideBySide.Checked AndAlso iIndex > 0 Then
                                DrawImageSideBySide(ConvertToString(row("CompScanId")), ConvertToString(row("SequenceScanId")), ConvertToString(row("StimulusId")))
                            End If
                        End If
                    End If

                End If

                UpdateImageTabPages()
            End If

            If bUpdateInstructions Then
                ' The tree level chooses the instruction view: level 0 shows sequence
                ' instructions, levels 1 and 4 show component/net instructions, and levels 2 and 3
                ' show pin instructions. Any other level leaves the instructions as they are.
                Select Case g_Dorrovel.GetCurrentTreeLevel
                    Case 0
                        rbInstructionsSequence.Checked = True
                        UpdateSequenceInstructions("", True)
                    Case 1
                        rbInstructionsCompNet.Checked = True
                        UpdateCompNetInstructions("", True)
                    Case 2
                        rbInstructionsPin.Checked = True
                        UpdatePinInstructions("", True)
                    Case 3
                        rbInstructionsPin.Checked = True
                        UpdatePinInstructions("", True)
                    Case 4
                        rbInstructionsCompNet.Checked = True
                        UpdateCompNetInstructions("", True)
                End Select
            End If
        Catch ex As System.Exception
            ' Errors from any draw call are shown, and the rest of the update is skipped.
            DisplayException(ex)
        End Try
    End Sub

    Private Sub frmImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each form resize refits the controls of the selected tab only; a page becomes correct
        ' again when it is selected, through TabControl_SelectedIndexChanged.
        AdjustImageSize(False)
    End Sub

    ''' <summary>
    ''' Fits the panel of the selected tab to the form. bIgnoreTab makes the fitting below apply
    ''' whatever page is selected.
    ''' </summary>
    Private Sub AdjustImageSize(ByVal bIgnoreTab As Boolean)
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim iLeft As Integer
        Dim panel As Panel
        Dim sStrings() As String

        sStrings = Split(g_Defaults.GetGeneralDefaults(), vbTab)
        Try
            ' Resize events can arrive while the form is being built, before InitImagePane has
            ' run; this guard stops work on a half-set-up form.
            If Not m_FormLoaded Then Exit Sub
            panel = Nothing


            Select Case TabControl.SelectedIndex
                ' The CAD tab leaves panel as Nothing, so the method returns after the Select
                ' without resizing anything.
                Case 0 ' tabCAD.Visible
                    ' 
                Case 1 ' tabImage.Visible
                    panel = panelImage
                Case 2 ' tabViewPCB.Visible
                    panel = panelPCB
                Case 3 'tabFile.Visible
                    panel = panelFile
                    If panel Is Nothing Then Exit Sub
                    ' The file panel is placed 10 pixels to the right of the open button and takes
                    ' the rest of the tab. If the tab is not wider than that, the panel keeps its
                    ' old bounds.
                    If tabFile.ClientSize.Width > btnOpenImgFile.Right + 10 Then
                        iLeft = btnOpenImgFile.Right + 10
                        panel.Left = iLeft
                        panel.Top = 0
                        panel.Width = tabFile.ClientSize.Width - iLeft
                        panel.Height = tabFile.ClientSize.Height
                        'Force PictureBox resize
                    Else
                    End If
                    Exit Sub
                Case 4 'Live Camera
                    ' The live camera tab does its own sizing, so the panel logic below is
                    ' skipped.
                    ResizeLiveImage()
                    Exit Sub
                Case 5 ' tabGrid.Visible
                    panel = panelGrid
                Case 6
                    ' "True" in general-defaults field 23 (the string must have at least 24
                    ' fields) shows the rich edit control; otherwise the plain text box is shown.
                    ' Whichever control is shown sits 5 pixels right of the level group box and 5
                    ' pixels below the level label. For example, a tab 800 pixels wide with a
                    ' group box 150 pixels wide gives a width of 800 - (150 + 5) = 645.
                    If Not (sStrings.Length >= 24 AndAlso sStrings(23) = "True") Then
                        recImageInstructions.Visible = False
                        rtbInstructions.Visible = True
                        rtbInstructions.Left = gbInstructionsLevel.Right + 5
                        rtbInstructions.Top = lblLevelInfo.Bottom + 5
                        rtbInstructions.Width = tabInstructions.ClientSize.Width - (gbInstructionsLevel.Width + 5)
                        rtbInstructions.Height = tabInstructions.ClientSize.Height - (lblLevelInfo.Height + 5)
                        rtbInstructions.Refresh()
                    Else
                        rtbInstructions.Visible = False
                        recImageInstructions.Visible = True
                        recImageInstructions.Left = gbInstructionsLevel.Right + 5
                        recImageInstructions.Top = lblLevelInfo.Bottom + 5
                        recImageInstructions.Width = tabInstructions.ClientSize.Width - (gbInstructionsLevel.Width + 5)
                        recImageInstructions.Height = tabInstructions.ClientSize.Height - (lblLevelInfo.Height + 5)
                        recImageInstructions.Refresh()
                    End If

            End Select
            ' Only the Image, PCB and Grid tabs get past this point, because all other indexes
            ' either return or leave panel as Nothing.
            If panel Is Nothing Then Exit Sub

            ' Forms smaller than 50 pixels, such as minimized ones, are skipped so that the sizes
            ' worked out below cannot become zero or negative.
            If Me.Width < 50 Or Me.Height < 50 Then Exit Sub
            iWidth = Me.Width - panel.Left
            iHeight = Me.Height - panel.Top
            ' And binds tighter than Or, so this test reads "bIgnoreTab, or a tab other than 1, 2
            ' and 5". Since only tabs 1, 2 and 5 reach this line, the ratio fit runs only when
            ' bIgnoreTab is True.
            If bIgnoreTab Or Not TabControl.SelectedIndex = 2 And Not TabControl.SelectedIndex = 1 And Not TabControl.SelectedIndex = 5 Then
                ' Ratio acts as height divided by width. If the full-width panel would fit the
                ' form's height, the panel is sized from the width; otherwise it is sized from the
                ' height. For example, with Ratio 0.5 and a 1000 by 900 form with the panel at
                ' 0,0: 1000 * 0.5 = 500, which is at most 900, so the panel becomes 990 wide and
                ' 495 high.
                If iWidth * Ratio <= Me.Height Then
                    panel.Width = iWidth - 10
                    panel.Height = ConvertToInteger(ConvertToDouble(panel.Width) * Ratio)
                ElseIf iWidth * Ratio > Me.Height Then
                    panel.Height = iHeight - 30
                    panel.Width = ConvertToInteger(Int(ConvertToDouble(panel.Height) / Ratio))
                End If
                If panel.Controls.Count > 0 Then
                    ' On tabs other than the PCB view, the first child control fills the panel
                    ' less a 4-pixel border.
                    If Not TabControl.SelectedIndex = 2 Then
                        panel.Controls(0).Width = panel.Width - 4
                        panel.Controls(0).Height = panel.Height - 4
                    Else
                        Dim dImageRatio As Double
                        Dim dPanelRatio As Double

                        ' On the PCB tab the child keeps its own height-to-width ratio. A child
                        ' that is taller in proportion than the panel takes the panel's client
                        ' height; otherwise it takes the panel's client width. The other side is
                        ' then worked out from the ratio.
                        dImageRatio = panel.Controls(0).Height / panel.Controls(0).Width
                        dPanelRatio = panel.Height / panel.Width

                        If dImageRatio > dPanelRatio Then
                            panel.Controls(0).Height = panelPCB.ClientRectangle.Height
                            panel.Controls(0).Width = ConvertToInteger(ConvertToDouble(picPCB.Height) / dImageRatio)
                        Else
                            panel.Controls(0).Width = panel.ClientRectangle.Width
                            panel.Controls(0).Height = ConvertToInteger(ConvertToDouble(panel.Controls(0).Width) * dImageRatio)
                        End If

                    End If
                End If
            End If
            'Force PictureBox resize
            If bIgnoreTab Or TabControl.SelectedIndex = 2 Or TabControl.SelectedIndex = 1 Or TabControl.SelectedIndex = 5 Then
                ' For the Image, PCB and Grid tabs, the panel fills the form less 10 pixels on the
                ' right and 30 at the bottom, overriding any ratio fit above. The picture box
                ' inside is then sized according to its zoom level.
                panel.Width = iWidth - 10
                panel.Height = iHeight - 30

                If TabControl.SelectedIndex = 2 Then
                    ResizePictureBox(picPCB, panelPCB)
                End If
                If TabControl.SelectedIndex = 1 Then
                    ResizePictureBox(picImage, panelImage)
                End If

                If TabControl.SelectedIndex = 5 Then
                    ResizeGridPictureBox(picGrid, panelGrid)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the picture box for m_ZoomLevel and keeps the view centred on the same part of the
    ''' image. The m_CurrentImage fields carry the scroll position, the scroll limits and the panel
    ''' size from one call to the next, so each call depends on the values left by the one before.
    ''' Returns False when nothing was resized.
    ''' </summary>
    Private Function ResizePictureBox(ByRef pbImage As PictureBox, ByRef pImage As Panel) As Boolean
        Dim dRatio As Double
        Dim dAreaRatio As Double
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim Loc As Point

        Try
            If Not m_FormLoaded Then
                Return False
            End If

            ' A zero image size means no image has been measured; returning here also avoids
            ' dividing by zero in the ratios below.
            If m_CurrentImageWidth = 0 Or m_CurrentImageHeight = 0 Then
                Return False
            End If

            ' AutoScrollPosition reads back as negative offsets, so it is negated to give the
            ' current scroll position in pixels.
            m_CurrentImagePosX = -pImage.AutoScrollPosition.X
            m_CurrentImagePosY = -pImage.AutoScrollPosition.Y
            dRatio = pImage.ClientRectangle.Width / m_CurrentImageWidth
            dAreaRatio = pImage.ClientRectangle.Height / m_CurrentImageHeight
            ' The smaller of the two ratios shows which side limits the fit. Each zoom step
            ' doubles that side, and 4 pixels are taken off. For example, a 1600 by 800 image in
            ' an 800 by 600 panel gives ratios of 0.5 and 0.75, so the width limits. At zoom 2 the
            ' width is 800 * 2 - 4 = 1596, and with m_CurrentImageRatio 2 the height is 798.
            If dRatio <= dAreaRatio Then
                iWidth = ConvertToInteger(ConvertToDouble(pImage.ClientRectangle.Width) * (2 ^ (ConvertToDouble(m_ZoomLevel) - 1)) - 4)
                iHeight = ConvertToInteger(ConvertToDouble(iWidth) / m_CurrentImageRatio)
            Else
                iHeight = ConvertToInteger(ConvertToDouble(pImage.ClientRectangle.Height) * (2 ^ (ConvertToDouble(m_ZoomLevel) - 1)) - 4)
                iWidth = ConvertToInteger(ConvertToDouble(iHeight * m_CurrentImageRatio))
            End If

            ' The picture is resized only while height * width * 3 stays under 100,000,000. Above
            ' that, the box keeps its old size and False is returned. The product uses Integer
            ' arithmetic, so very large sizes raise an overflow, which is shown by the Catch block
            ' and also returns False.
            If iHeight * iWidth * 3 < 100000000 Then
                pbImage.Width = iWidth
                pbImage.Height = iHeight
            Else
                Return False
            End If

            ' When zoomed in, the image is scaled inside the enlarged box and the panel scrolls
            ' over it.
            If m_ZoomLevel > 1 Then
                pbImage.SizeMode = PictureBoxSizeMode.Zoom

                If m_CurrentImagePosX > 0 Then
                    ' The old picture width is m_CurrentImageMaxX + m_CurrentImagePanelX. The old
                    ' view centre, as a fraction of that width, is mapped onto the new width, and
                    ' half the new panel width is subtracted. For example, an old width of 1596, a
                    ' panel of 800 and a position of 398 put the centre at 798, which is half the
                    ' width. At zoom 3 the new width is 3196, so the position becomes 3196 / 1596
                    ' * 798 - 400 = 1198. The result is then clamped to the range 0 to 2396.
                    m_CurrentImagePosX = ConvertToInteger(ConvertToDouble(pbImage.Width) / ConvertToDouble(m_CurrentImageMaxX + m_CurrentImagePanelX) * (ConvertToDouble(m_CurrentImagePosX) + (ConvertToDouble(m_CurrentImagePanelX) / 2)) - ConvertToDouble(pImage.ClientRectangle.Width) / 2)
                    If m_CurrentImagePosX < 0 Then m_CurrentImagePosX = 0
                    If m_CurrentImagePosX > pbImage.Width - pImage.ClientRectangle.Width Then m_CurrentImagePosX = pbImage.Width - pImage.ClientRectangle.Width
                Else
                    ' With no previous horizontal scroll, the view is centred on the enlarged
                    ' picture.
                    m_CurrentImagePosX = ConvertToInteger(ConvertToDouble(pbImage.Width - pImage.ClientRectangle.Width) / 2)
                End If
                If m_CurrentImagePosY > 0 Then
                    m_CurrentImagePosY = ConvertToInteger(ConvertToDouble(pbImage.Height) / ConvertToDouble(m_CurrentImageMaxY + m_CurrentImagePanelY) * (ConvertToDouble(m_CurrentImagePosY) + (ConvertToDouble(m_CurrentImagePanelY) / 2)) - ConvertToDouble(pImage.ClientRectangle.Height) / 2)
                    If m_CurrentImagePosY < 0 Then m_CurrentImagePosY = 0
                    If m_CurrentImagePosY > pbImage.Height - pImage.ClientRectangle.Height Then m_CurrentImagePosY = pbImage.Height - pImage.ClientRectangle.Height
                Else
                    m_CurrentImagePosY = ConvertToInteger(ConvertToDouble(pbImage.Height - pImage.ClientRectangle.Height) / 2)
                End If
                ' The new scroll limits are stored for the next call's mapping.
                m_CurrentImageMaxX = pbImage.Width - pImage.ClientRectangle.Width
                m_CurrentImageMaxY = pbImage.Height - pImage.ClientRectangle.Height
            Else
                ' At zoom 1 or below, the image is stretched to the box and all scroll state is
                ' reset to zero.
                pbImage.SizeMode = PictureBoxSizeMode.StretchImage
                m_CurrentImagePosX = 0
                m_CurrentImagePosY = 0
                m_CurrentImageMaxX = 0
                m_CurrentImageMaxY = 0

            End If
            ' The panel's current client size is kept, because the next call needs it to locate
            ' the old view centre.
            m_CurrentImagePanelX = pImage.ClientRectangle.Width
            m_CurrentImagePanelY = pImage.ClientRectangle.Height
            Loc.X = m_CurrentImagePosX
            Loc.Y = m_CurrentImagePosY
            ' AutoScrollPosition is set with positive values, even though it reads back negative.
            pImage.AutoScrollPosition = Loc

            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Does the same sizing and re-centring as ResizePictureBox for the scan grid, using the m_Grid
    ''' fields and m_GridZoomLevel. Unlike ResizePictureBox, it never changes the picture box's
    ''' SizeMode.
    ''' </summary>
    Private Function ResizeGridPictureBox(ByRef pbImage As PictureBox, ByRef pImage As Panel) As Boolean
        Dim dRatio As Double
        Dim dAreaRatio As Double
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim Loc As Point

        Try
            If Not m_FormLoaded Then
                Return False
            End If

            ' A zero grid image size means there is no grid to fit, so nothing is resized.
            If m_GridImageWidth = 0 Or m_GridImageHeight = 0 Then
                Return False
            End If

            m_GridImagePosX = -pImage.AutoScrollPosition.X
            m_GridImagePosY = -pImage.AutoScrollPosition.Y
            dRatio = pImage.ClientRectangle.Width / m_GridImageWidth
            dAreaRatio = pImage.ClientRectangle.Height / m_GridImageHeight
            If dRatio <= dAreaRatio Then
                iWidth = ConvertToInteger(ConvertToDouble(pImage.ClientRectangle.Width) * (2 ^ (ConvertToDouble(m_GridZoomLevel) - 1)) - 4)
                iHeight = ConvertToInteger(ConvertToDouble(iWidth) / m_GridImageRatio)
            Else
                iHeight = ConvertToInteger(ConvertToDouble(pImage.ClientRectangle.Height) * (2 ^ (ConvertToDouble(m_GridZoomLevel) - 1)) - 4)
                iWidth = ConvertToInteger(ConvertToDouble(iHeight * m_GridImageRatio))
            End If

            ' The same 100,000,000 limit applies here: above it, the grid box keeps its old size
            ' and False is returned.
            If iHeight * iWidth * 3 < 100000000 Then
                pbImage.Width = iWidth
                pbImage.Height = iHeight
            Else
                Return False
            End If

            If m_GridZoomLevel > 1 Then

                If m_GridImagePosX > 0 Then
                    ' The old grid view centre is mapped to the same relative point on the resized
                    ' grid, then clamped between zero and the new scroll limit.
                    m_GridImagePosX = ConvertToInteger(ConvertToDouble(pbImage.Width) / ConvertToDouble(m_GridImageMaxX + m_GridImagePanelX) * (ConvertToDouble(m_GridImagePosX) + (ConvertToDouble(m_GridImagePanelX) / 2)) - ConvertToDouble(pImage.ClientRectangle.Width) / 2)
                    If m_GridImagePosX < 0 Then m_GridImagePosX = 0
                    If m_GridImagePosX > pbImage.Width - pImage.ClientRectangle.Width Then m_GridImagePosX = pbImage.Width - pImage.ClientRectangle.Width
                Else
                    m_GridImagePosX = ConvertToInteger(ConvertToDouble(pbImage.Width - pImage.ClientRectangle.Width) / 2)
                End If
                If m_GridImagePosY > 0 Then
                    m_GridImagePosY = ConvertToInteger(ConvertToDouble(pbImage.Height) / ConvertToDouble(m_GridImageMaxY + m_GridImagePanelY) * (ConvertToDouble(m_GridImagePosY) + (ConvertToDouble(m_GridImagePanelY) / 2)) - ConvertToDouble(pImage.ClientRectangle.Height) / 2)
                    If m_GridImagePosY < 0 Then m_GridImagePosY = 0
                    If m_GridImagePosY > pbImage.Height - pImage.ClientRectangle.Height Then m_GridImagePosY = pbImage.Height - pImage.ClientRectangle.Height
                Else
                    m_GridImagePosY = ConvertToInteger(ConvertToDouble(pbImage.Height - pImage.ClientRectangle.Height) / 2)
                End If
                m_GridImageMaxX = pbImage.Width - pImage.ClientRectangle.Width
                m_GridImageMaxY = pbImage.Height - pImage.ClientRectangle.Height
            Else
                ' At grid zoom 1 or below, all grid scroll state is reset to zero, so the next
                ' zoom-in starts centred.
                m_GridImagePosX = 0
                m_GridImagePosY = 0
                m_GridImageMaxX = 0
                m_GridImageMaxY = 0

            End If
            ' The panel size is kept for the next call's centre mapping.
            m_GridImagePanelX = pImage.ClientRectangle.Width
            m_GridImagePanelY = pImage.ClientRectangle.Height
            Loc.X = m_GridImagePosX
            Loc.Y = m_GridImagePosY
            pImage.AutoScrollPosition = Loc
            Return True
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function


    Private Sub btnOpenImgFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenImgFile.Click
        Dim sStrings() As String
        Dim stream As FileStream
        Dim bDocked As Boolean = False
        Try
            ' Image-defaults field 3 holds the last opened file and is offered again in the
            ' dialog. Fields 0 to 2 are written back unchanged when a new file name is saved.
            sStrings = Split(g_Defaults.GetImageDefaults(), vbTab)
            OpenFileDialog.FileName = sStrings(3)
            OpenFileDialog.Filter = "Bitmap Files (*.bmp)|*.bmp|GIF Files (*.gif)|*.gif|JPG Files (*.jpg)|*.jpg|JPEG Files (*.jpeg)|*.jpeg|PNG Files (*.png)|*.png|ICO Files (*.ico)|*.ico|EMF Files (*.emf)|*.emf|WMF Files (*.wmf)|*.wmf|All Files (*.*)|*.*"
            ' The docked windows are changed around the modal dialog (DockWindows True) and
            ' restored after it closes (DockWindows False).
            g_Dorrovel.DockWindows(True)
            bDocked = True
            If OpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' The old picture is cleared before the new file is read.
                If Not picFile.Image Is Nothing Then
                    picFile.Image = Nothing
                End If
                stream = New FileStream(OpenFileDialog.FileName, FileMode.Open)
                Try
                    Using bmp As New Bitmap(stream)
                        picFile.Image = New Bitmap(bmp)
                    End Using
                Finally
                    stream.Close()
                    stream.Dispose()
                End Try
                ' The chosen path is saved to the image defaults only after the bitmap was
                ' created, so a file that cannot be read leaves the saved path unchanged.
                g_Defaults.SetImageDefaults(ConvertToBoolean(sStrings(0)), ConvertToBoolean(sStrings(1)), ConvertToBoolean(sStrings(2)), OpenFileDialog.FileName)
                g_Defaults.SaveImageOptions()
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            If bDocked Then g_Dorrovel.DockWindows(False)
        End Try
    End Sub

    ''' <summary>
    ''' InitImagePane attaches this handler with AddHandler rather than Handles, so tab changes do
    ''' nothing until the pane is set up. It refits the newly selected page.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        AdjustImageSize(False)
        UpdateImageTabPages()
    End Sub

    ''' <summary>
    ''' Rebuilds every view for a newly loaded board in a fixed order: CAD, board images, scan grid
    ''' and PCB. The status text is updated before each slow step. Without a loaded board, nothing
    ''' changes.
    ''' </summary>
    Sub UpdateImagePaneOnLoadBoard()
        Try
            If g_Board Is Nothing Then Exit Sub
            ShowLoadStatus("Loading CAD...")
            LoadCAD(False)
            ShowLoadStatus("Loading Board Images...")
            ' Zeroing the base-size corners before LoadImage makes the board extent get set again
            ' for the new board instead of keeping the previous board's values.
            m_BaseSize.BackRightX = 0
            m_BaseSize.FrontLeftX = 0
            m_BaseSize.BackRightY = 0
            m_BaseSize.FrontLeftY = 0
            ' Only one copy of the side image is loaded into the Image tab's picture box.
            LoadImage(picImage, False)
            If Not g_Component Is Nothing Then
                ' With no grid mode selected, the grid is still cleared so the previous board's
                ' grid does not stay on screen. Side-by-side mode is the only one that passes True
                ' when clearing.
                If rbGridNone.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), False)
                End If
                If rbGridCurrent.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), False)
                    DrawCurrentGrid()
                End If
                If rbGridDifference.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), False)
                    DrawDifferenceGrid()
                End If
                If rbGridMerge.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), False)
                    DrawMergeGrid()
                End If
                If rbPinGrid.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), False)
                    DrawPinGrid(m_GridCompId)
                End If
                If rbGridSideBySide.Checked Then
                    ClearGrid(ConvertToLong(g_Component.GetId()), True)
                    DrawGridSideBySide()

                End If
            End If
            ' The PCB is loaded here whichever tab is showing, unlike UpdateImagePane, which loads
            ' it only on the PCB tab.
            LoadPCB(False)
            ' Board loading always resets the instructions view to board level.
            rbInstructionsBoard.Checked = True
            ShowLoadStatus("")

        Catch ex As Exception
            ' The status text is cleared on failure too, so the load message does not stay on
            ' screen.
            ShowLoadStatus("")
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After an options change, CAD and PCB are reloaded with True, then UpdateImagePane redraws
    ''' the board image and its overlays with the base size reset. Without a loaded board, nothing
    ''' changes.
    ''' </summary>
    Sub UpdateImagePaneOnOptions()
        Try
            If g_Board Is Nothing Then Exit Sub
            ShowLoadStatus("Loading CAD...")
            LoadCAD(True)
            LoadPCB(True)
            UpdateImagePane(False, False, False, False, False)
            ShowLoadStatus("")
        Catch ex As System.Exception
            ShowLoadStatus("")
            DisplayException(ex)
        End Try
    End Sub

    Private Sub UpdateImageTabPages()

    End Sub

    ''' <summary>
    ''' Shows the image for the side named by the current sequence row. bTwoCopies is passed to
    ''' LoadImageSide unchanged.
    ''' </summary>
    Private Sub LoadImage(ByRef pbImage As PictureBox, ByVal bTwoCopies As Boolean)
        'Used with Board Change, Test Close, etc...
        Dim row As DataRow = Nothing

        Try

            ' The previous bitmap is disposed, not just dropped. If there is no sequence or no
            ' current row, the picture box is left empty.
            If Not pbImage.Image Is Nothing Then
                pbImage.Image.Dispose()
                pbImage.Image = Nothing
            End If
            If Not g_Sequence Is Nothing Then

                g_Sequence.GetCurrentDataRow(row)
                If row Is Nothing Then Exit Sub
                ' Only the exact text "Top" loads the top side; any other value, including an
                ' empty one, loads the other side.
                If ConvertToString(row("Side")) = "Top" Then
                    LoadImageSide(pbImage, True, bTwoCopies)
                Else
                    LoadImageSide(pbImage, False, bTwoCopies)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
