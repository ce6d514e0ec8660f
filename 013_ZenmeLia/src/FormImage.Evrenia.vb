Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Xml
Partial Public Class FormImage
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Drives an external CAD viewer from this form and mirrors the board's parts in combo boxes.
    ''' btnEvrenia_Click starts the viewer if no process of it is running, opens the board file,
    ''' lays out the windows and reads the XML export beside it to fill the component, net and via
    ''' lists and the m_EvreniaPins lookup array. That click must come first, because the other
    ''' handlers rely on those lists, that array and the XML file staying on disk. Choosing a
    ''' component lists its pins. Choosing a pin or via looks up its net in m_EvreniaPins and
    ''' selects that net, whose handler rereads the XML to list every node on it and highlights the
    ''' net, and choosing a node zooms to it. The rest switches viewer views and sizes, syncs the
    ''' test tree, zooms or scrolls the board picture on the mouse wheel using gControlKeyDown from
    ''' the key handlers, and shows board or sequence instructions in one of two rich text controls
    ''' chosen by a stored default.
    ''' </summary>
    Private Sub cbEvreniaComponents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEvreniaComponents.SelectedIndexChanged
        Try
            Dim iLineCount As Integer
            Dim strTempName As String
            Dim strComp As String
            Dim strPin As String
            ' The pin list is rebuilt from scratch on every component choice, so it never mixes
            ' pins from two components.
            cbEvreniaPins.Items.Clear()
            cbEvreniaPins.Text = ""
            ' Trimming 14 characters from the common application data path gives the folder that
            ' holds the working XML and board files. The same expression is repeated in the net
            ' handler and in btnEvrenia_Click, so a change to it must be made in every place.
            strTempName = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) 'When put in program files, common app data, D:\ProgramData\Dorrovel\Workstation; make sure stays same in database
            strTempName = strTempName + "WorkstationTemp.xml"
            ' The file is reread from disk on each selection rather than cached, so a missing or
            ' unreadable file makes reading throw, and the exception ends in DisplayException.
            Using xr As New XmlTextReader(strTempName)
            ' With no resolver, the reader does not fetch any external DTD or entity the file may
            ' reference.
            xr.XmlResolver = Nothing
            iLineCount = 0
            Do While (xr.Read())
                iLineCount = iLineCount + 1
                ' Only element nodes are acted on; every other node type falls into the empty
                ' cases below and is skipped.
                Select Case xr.NodeType
                    Case XmlNodeType.Element
                        Select Case xr.Name
                            Case "pin"
                                strPin = ""
                                strComp = ""
                                ' Attributes may come in any order, so name and component are both
                                ' collected before the comparison. A pin with no component
                                ' attribute keeps an empty component and matches only when the
                                ' component box text is empty.
                                If xr.HasAttributes Then
                                    While xr.MoveToNextAttribute
                                        Select Case xr.Name
                                            Case "name"
                                                strPin = xr.Value
                                            Case "component"
                                                strComp = xr.Value
                                        End Select
                                    End While
                                    If strComp = cbEvreniaComponents.Text Then
                                        If strPin <> "" Then
                                            ' Example: component U5 and pin 3 give "U5.3". That is
                                            ' the same form btnEvrenia_Click stores in
                                            ' m_EvreniaPins for non-via pins, which lets
                                            ' cbEvreniaPins_SelectedIndexChanged find the pin.
                                            cbEvreniaPins.Items.Add(strComp + "." + strPin)
                                        End If
                                    End If
                                End If
                            Case Else
                        End Select
                    Case XmlNodeType.Attribute
                    Case XmlNodeType.Text
                    Case XmlNodeType.CDATA
                    Case XmlNodeType.EntityReference
                    Case XmlNodeType.Entity
                    Case XmlNodeType.ProcessingInstruction
                    Case XmlNodeType.Comment
                    Case XmlNodeType.Document
                    Case XmlNodeType.DocumentType
                    Case XmlNodeType.DocumentFragment
                    Case XmlNodeType.Notation
                    Case XmlNodeType.Whitespace
                    Case XmlNodeType.SignificantWhitespace
                    Case XmlNodeType.EndElement
                End Select
            Loop
            xr.Close()
            End Using


            ' The viewer is asked to find and zoom only for a real selection. An index of -1, as
            ' after the list is cleared, still rebuilds the pin list above but leaves the viewer
            ' alone.
            If cbEvreniaComponents.SelectedIndex >= 0 Then
                Call Evrenia.FindComponentsVB(1, cbEvreniaComponents.Text, "")
                ' Zooms with a value of 200, while a node chosen in lbEvreniaNodes uses 400.
                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_HOW_MANY, 200)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a chosen pin to its net through m_EvreniaPins, which btnEvrenia_Click fills. Setting
    ''' the net box's selection raises cbEvreniaNets_SelectedIndexChanged, which lists the net's
    ''' nodes and highlights the net, so a pin choice reaches the viewer only through its net.
    ''' </summary>
    Private Sub cbEvreniaPins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEvreniaPins.SelectedIndexChanged
        Try
            If cbEvreniaPins.SelectedIndex >= 0 Then
                ' Array.Find returns the first element whose Name equals the box text exactly, so
                ' with duplicate names the pin that came earlier in the XML wins.
                Dim curevrenia As EvreniaPin = Array.Find(m_EvreniaPins, _
                    Function(upin As EvreniaPin)
                        Return upin.Name = cbEvreniaPins.Text
                    End Function)
                cbEvreniaNets.SelectedItem = curevrenia.NetName
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the pin handler, for via entries. Their "VIA" text is built by the same padding
    ''' as the Name stored for vias in m_EvreniaPins, so the two match exactly.
    ''' </summary>
    Private Sub cbEvreniaVias_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEvreniaVias.SelectedIndexChanged
        Try
            If cbEvreniaVias.SelectedIndex >= 0 Then
                Dim curevrenia As EvreniaPin = Array.Find(m_EvreniaPins, _
                    Function(upin As EvreniaPin)
                        Return upin.Name = cbEvreniaVias.Text
                    End Function)
                cbEvreniaNets.SelectedItem = curevrenia.NetName
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists every node on the chosen net by rescanning the XML, then highlights the net in the
    ''' viewer. It is also reached indirectly when a pin or via choice sets the net selection.
    ''' </summary>
    Private Sub cbEvreniaNets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEvreniaNets.SelectedIndexChanged
        Try
            Dim iLineCount As Integer
            Dim strTempName As String
            Dim strPin As String
            Dim strComp As String
            Dim strNet As String
            Dim bVia As Boolean
            Dim strShow As String
            ' The node list is cleared first, so a net with no matching pins leaves it empty.
            lbEvreniaNodes.Items.Clear()
            strTempName = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) 'When put in program files, common app data, D:\ProgramData\Dorrovel\Workstation; make sure stays same in database
            strTempName = strTempName + "WorkstationTemp.xml"
            Using xr As New XmlTextReader(strTempName)
            xr.XmlResolver = Nothing
            iLineCount = 0
            bVia = False
            Do While (xr.Read())
                iLineCount = iLineCount + 1
                Select Case xr.NodeType
                    Case XmlNodeType.Element
                        Select Case xr.Name
                            Case "pin"
                                strPin = ""
                                strNet = ""
                                strComp = ""
                                bVia = False
                                If xr.HasAttributes Then
                                    While xr.MoveToNextAttribute
                                        Select Case xr.Name
                                            Case "name"
                                                strPin = xr.Value
                                            Case "component"
                                                strComp = xr.Value
                                            Case "net"
                                                strNet = xr.Value
                                            Case "via"
                                                ' CBool accepts true or false in any letter case, as
                                                ' well as numeric text. Any other value throws and
                                                ' ends the whole scan in DisplayException with the
                                                ' node list only partly filled.
                                                bVia = CBool(xr.Value)
                                        End Select
                                    End While
                                    ' Only pins whose net attribute equals the chosen net's text
                                    ' exactly, with case significant, are listed.
                                    If strNet = cbEvreniaNets.Text Then
                                        If strPin <> "" Then
                                            If bVia Then
                                                strShow = strPin
                                                ' Example: via name "12" is padded to "00012" and
                                                ' shown as "VIA00012". A name of five or more
                                                ' characters is not padded, so "123456" becomes
                                                ' "VIA123456". This is the same text
                                                ' btnEvrenia_Click builds for the via list.
                                                Do While strShow.Length < 5
                                                    strShow = "0" + strShow
                                                Loop
                                                strShow = "VIA" + strShow
                                                lbEvreniaNodes.Items.Add(strShow)
                                            Else
                                                If strComp <> "" Then
                                                    lbEvreniaNodes.Items.Add(strComp + "." + strPin)
                                                Else
                                                    ' A pin without a component is listed by its bare
                                                    ' name, whereas m_EvreniaPins stores it as a dot
                                                    ' followed by that name.
                                                    lbEvreniaNodes.Items.Add(strPin)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Case Else
                        End Select
                    Case XmlNodeType.Attribute
                    Case XmlNodeType.Text
                    Case XmlNodeType.CDATA
                    Case XmlNodeType.EntityReference
                    Case XmlNodeType.Entity
                    Case XmlNodeType.ProcessingInstruction
                    Case XmlNodeType.Comment
                    Case XmlNodeType.Document
                    Case XmlNodeType.DocumentType
                    Case XmlNodeType.DocumentFragment
                    Case XmlNodeType.Notation
                    Case XmlNodeType.Whitespace
                    Case XmlNodeType.SignificantWhitespace
                    Case XmlNodeType.EndElement
                End Select
            Loop
            xr.Close()
            End Using


            ' The net highlight runs after the node list is filled, and only when a net is really
            ' selected.
            If cbEvreniaNets.SelectedIndex >= 0 Then
                Call Evrenia.FindNetsVB(cbEvreniaNets.Text, "")
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the node text exactly as listed, such as "U5.3" or "VIA00012", to the viewer, then
    ''' zooms with 400, twice the value used for a component.
    ''' </summary>
    Private Sub lbEvreniaNodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbEvreniaNodes.SelectedIndexChanged
        Try
            If lbEvreniaNodes.SelectedIndex >= 0 Then
                Call Evrenia.FindPinViaVB(1, lbEvreniaNodes.SelectedItem.ToString())
                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_HOW_MANY, 400)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The viewer must be running before the board folder is set and the board
    ''' is opened, and the lists and m_EvreniaPins are cleared only after the open succeeds. A
    ''' failed open or a missing file therefore leaves the previous lists and array in place.
    ''' </summary>
    Private Sub btnEvrenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvrenia.Click
        Try
            Dim drCurrent As DataRow = Nothing
            ShowLoadStatus("Load CAD File...")
            ' Only a process named markup counts as a running viewer. An empty array means none is
            ' running, and GetUpperBound(0) then returns -1.
            Dim Markup_Instance() As Process = Process.GetProcessesByName("markup")
            Dim TopBoard As Boolean
            Dim TempRectangle As Rectangle
            Cursor.Current = Cursors.WaitCursor
            If Markup_Instance.GetUpperBound(0) < 0 Then
                Dim startInfo As ProcessStartInfo
                Dim proc As Process

                startInfo = New ProcessStartInfo()
                startInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\Evrenia\Markup.exe"
                startInfo.WorkingDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\Evrenia"
                startInfo.Arguments = "-remoteapi"
                ' If the executable is missing, nothing is started, and the code still goes on to
                ' the viewer calls below.
                If System.IO.File.Exists(startInfo.FileName) Then
                    proc = Process.Start(startInfo)
                    ' The fixed seven-second wait gives the new process time to create its main
                    ' window before MainWindowHandle is read. If no window exists by then, that
                    ' handle is zero.
                    System.Threading.Thread.Sleep(7000)
                    ' The window is placed at the origin with the first screen's full width and
                    ' height, using New IntPtr(-1) as the insert-after handle and no flags.
                    SetWindowPos(proc.MainWindowHandle, New IntPtr(-1), _
               0, 0, System.Windows.Forms.Screen.AllScreens(0).Bounds.Width, System.Windows.Forms.Screen.AllScreens(0).Bounds.Height, 0)
                End If
                startInfo = Nothing

            End If
            Cursor.Current = Cursors.Default
            ' The viewer is pointed at the same folder that holds the XML file, so the board file
            ' name below is passed without a folder.
            Call Evrenia.SetBoardDirVB(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14))
            ' Both the board file and its XML export must exist. The board file is checked first,
            ' and each missing file gets its own message.
            If File.Exists(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) + g_ConvertNameToFileName("WorkstationTemp", ".F2B")) Then
                If File.Exists(Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) + g_ConvertNameToFileName("WorkstationTemp", ".XML")) Then
                    ' A return of 0 is taken as success. Any other value shows the message about
                    ' the viewer's message boxes.
                    If Evrenia.OpenBoardVB(g_ConvertNameToFileName("WorkstationTemp", ".F2B"), Nothing) = 0 Then
                        TempRectangle = Screen.AllScreens(0).Bounds
                        ' The working area of the first screen excludes the taskbar, so the halves
                        ' computed below fit the usable space.
                        TempRectangle = Screen.GetWorkingArea(TempRectangle)
                        ' Only a single screen changes the layout. Example: a working area 1920
                        ' wide and 1040 high at 0,0 gives g_Dorrovel Left 0, Width 960 and Height
                        ' 1040, and the viewer call receives 960 as its second and fourth
                        ' arguments. With two or more screens, no window is moved and no view is
                        ' sized or fitted here.
                        Select Case Screen.AllScreens.Length
                            Case 1
                                g_Dorrovel.WindowState = FormWindowState.Normal
                                g_Dorrovel.Top = TempRectangle.Top
                                g_Dorrovel.Left = TempRectangle.Left
                                g_Dorrovel.Height = TempRectangle.Height
                                g_Dorrovel.Width = CInt(TempRectangle.Width / 2)
                                g_Dorrovel.Update()
                                Call Evrenia.SetWindowSizeLocationVB(TempRectangle.Top + 0, CInt(TempRectangle.Width / 2), TempRectangle.Height, CInt(TempRectangle.Width / 2))
                                ' The right view is sized to 50 and fitted, then the left view is
                                ' made current and fitted, so the left view is current when this
                                ' block ends.
                                Call Evrenia.SetCurViewVB("R")
                                Call Evrenia.SetCurViewSizeVB(50)
                                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_FIT, 0)
                                Call Evrenia.SetCurViewVB("L")
                                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_FIT, 0)
                        End Select
                        ' drCurrent is the current sequence row. When there is none, the board
                        ' side is not set at all.
                        g_Sequence.GetCurrentDataRow(drCurrent)
                        If drCurrent IsNot Nothing Then
                            ' Only the exact text "Top" counts as the top side; anything else,
                            ' including empty, means bottom.
                            If ConvertToString(drCurrent("Side")) = "Top" Then TopBoard = True Else TopBoard = False
                            If drCurrent IsNot Nothing Then
                                ' The viewer is first set to the opposite side and then, after the
                                ' If, to the row's side, with m_BoardTopView holding the row's
                                ' side.
                                CADBoardSide(Not TopBoard)
                                m_BoardTopView = TopBoard
                            Else
                                CADBoardSide(False)
                                m_BoardTopView = True
                            End If
                            CADBoardSide(m_BoardTopView)
                        End If
                        cbEvreniaComponents.Items.Clear()
                        cbEvreniaNets.Items.Clear()
                        cbEvreniaVias.Items.Clear()
                        ' ReDim to -1 makes an empty array with Length 0, which the one-at-a-time
                        ' growth step below depends on.
                        ReDim m_EvreniaPins(-1)
                        Dim strTempName As String
                        Dim strPin As String
                        Dim strVia As String
                        Dim strComp As String
                        Dim strNet As String
                        strTempName = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14) 'When put in program files, common app data, D:\ProgramData\Dorrovel\Workstation; make sure stays same in database
                        strTempName = strTempName + "WorkstationTemp.xml"
                        Using xr As New XmlTextReader(strTempName)
                        xr.XmlResolver = Nothing
                        Dim iLineCount As Integer
                        iLineCount = 0
                        Do While (xr.Read())
                            iLineCount = iLineCount + 1
                            Select Case xr.NodeType
                                Case XmlNodeType.Element
                                    Select Case xr.Name
                                        Case "component"
                                            If xr.HasAttributes Then
                                                While xr.MoveToNextAttribute
                                                    Select Case xr.Name
                                                        Case "name"
                                                            ' Every name attribute of a component element adds
                                                            ' one entry, so a name that appears twice in the XML
                                                            ' is listed twice.
                                                            cbEvreniaComponents.Items.Add(xr.Value)
                                                    End Select
                                                End While
                                            End If
                                        Case "net"
                                            If xr.HasAttributes Then
                                                While xr.MoveToNextAttribute
                                                    Select Case xr.Name
                                                        Case "name"
                                                            cbEvreniaNets.Items.Add(xr.Value)
                                                    End Select
                                                End While
                                            End If
                                        Case "pin"
                                            strPin = ""
                                            strVia = ""
                                            strNet = ""
                                            strComp = ""
                                            If xr.HasAttributes Then
                                                While xr.MoveToNextAttribute
                                                    Select Case xr.Name
                                                        Case "name"
                                                            strPin = xr.Value
                                                        Case "via"
                                                            strVia = xr.Value
                                                        Case "net"
                                                            strNet = xr.Value
                                                        Case "component"
                                                            strComp = xr.Value
                                                    End Select
                                                End While
                                            End If
                                            ' Here only the exact lowercase text "true" marks a
                                            ' via, unlike the net handler, which uses CBool.
                                            If strVia = "true" Then
                                                If strPin <> "" Then
                                                    ' The padded via text replaces strPin, so the Name
                                                    ' stored below for a via is the same "VIA" text that
                                                    ' appears in the via list.
                                                    Do While strPin.Length < 5
                                                        strPin = "0" + strPin
                                                    Loop
                                                    strPin = "VIA" + strPin
                                                    cbEvreniaVias.Items.Add(strPin)
                                                End If
                                            End If

                                            If strPin <> "" Then
                                                ' The array grows by one for each pin. Example: with
                                                ' 3 pins stored, Length is 3, ReDim Preserve to 3
                                                ' gives indices 0 to 3, and the new pin goes into
                                                ' index 3.
                                                ReDim Preserve m_EvreniaPins(m_EvreniaPins.Length)

                                                If strVia = "true" Then
                                                    m_EvreniaPins(m_EvreniaPins.Length - 1).Name = strPin
                                                Else
                                                    ' Non-via pins are keyed as component, dot, pin,
                                                    ' which is the text cbEvreniaPins shows. A pin with
                                                    ' no component gets a leading dot.
                                                    m_EvreniaPins(m_EvreniaPins.Length - 1).Name = strComp + "." + strPin
                                                End If
                                                m_EvreniaPins(m_EvreniaPins.Length - 1).NetName = strNet
                                            End If
                                        Case Else
                                    End Select
                                Case XmlNodeType.Attribute
                                Case XmlNodeType.Text
                                Case XmlNodeType.CDATA
                                Case XmlNodeType.EntityReference
                                Case XmlNodeType.Entity
                                Case XmlNodeType.ProcessingInstruction
                                Case XmlNodeType.Comment
                                Case XmlNodeType.Document
                                Case XmlNodeType.DocumentType
                                Case XmlNodeType.DocumentFragment
                                Case XmlNodeType.Notation
                                Case XmlNodeType.Whitespace
                                Case XmlNodeType.SignificantWhitespace
                                Case XmlNodeType.EndElement
                            End Select
                        Loop
                        xr.Close()
                        End Using
                    Else
                        DisplayMessage("Evrenia unable to open F2B file. Make sure the to check the Do Not Show check box on the message boxes in Evrenia, Then try again.", MsgBoxStyle.OkOnly, "Load CAD FIle", False)
                    End If
                Else
                    DisplayMessage("Evrenia started without loading a file. XML File not stored in database. Use Evrenia to create F2B and XML files to import.", MsgBoxStyle.OkOnly, "Load CAD FIle", False)
                End If
            Else
                DisplayMessage("Evrenia started without loading a file. F2B File not stored in database. Use Evrenia to create F2B and XML files to import.", MsgBoxStyle.OkOnly, "Load CAD FIle", False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnEvreniaRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvreniaRotate.Click
        Try
            Call Evrenia.RotateVB()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnEvreniaFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvreniaFlip.Click
        Try
            Call Evrenia.FlipVB(2)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnEvreniaSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvreniaSync.Click
        LoadEvrenia()
    End Sub
    ''' <summary>
    ''' Syncs the test tree to the viewer selection. The name comes from the component box in a
    ''' component sequence and from the net box otherwise, and nothing happens if that box has no
    ''' selection.
    ''' </summary>
    Private Sub LoadEvrenia()
        Try
            Dim sNodeName As String = ""
            If g_Dorrovel.IsComponentSequence Then
                If cbEvreniaComponents.SelectedIndex >= 0 Then
                    sNodeName = cbEvreniaComponents.Text
                End If
            Else
                If cbEvreniaNets.SelectedIndex >= 0 Then
                    sNodeName = cbEvreniaNets.Text
                End If
            End If
            If sNodeName <> "" Then
                ' The tree tab is switched only when g_Dorrovel finds the name; otherwise the user
                ' is told it is not in the current sequence.
                If g_Dorrovel.RemoteSelectComponentNet(sNodeName) Then
                    g_Dorrovel.SetTreeTab(1)
                Else
                    DisplayMessage("Component Not Found in current Sequence", MsgBoxStyle.OkOnly, "CAD Sync", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking of this button and selects the left view either way.
    ''' chkEvreniaLeft_CheckedChanged relies on it to make the left view current before sizing it,
    ''' whenever that handler changes the button's state.
    ''' </summary>
    Private Sub rbEvreniaLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEvreniaLeft.CheckedChanged
        Try
            Call Evrenia.SetCurViewVB("L")
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub rbEvreniaRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEvreniaRight.CheckedChanged
        Try
            ' Mirrors the left handler: any change of this button selects the right view.
            Call Evrenia.SetCurViewVB("R")
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnEvreniaZoomBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvreniaZoomBoard.Click
        Try
            Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_FIT, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two view check boxes, the radio buttons and the view size in step. With both views
    ''' on, the current view gets 50; with only one on, that view gets 95. Example: checking left
    ''' while right is off checks the left radio button, sets 95 and fits. Unchecking left while
    ''' right is on selects right and sets 95. With both off the size is 50, and the radio selection
    ''' stays as it was.
    ''' </summary>
    Private Sub chkEvreniaLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEvreniaLeft.CheckedChanged
        Try
            If chkEvreniaLeft.CheckState = System.Windows.Forms.CheckState.Checked Then
                rbEvreniaLeft.Enabled = True
                rbEvreniaLeft.Checked = True
                If chkEvreniaRight.CheckState = System.Windows.Forms.CheckState.Checked Then
                    Call Evrenia.SetCurViewSizeVB(50)
                Else
                    Call Evrenia.SetCurViewSizeVB(95)
                End If
                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_FIT, 0)
            Else
                rbEvreniaLeft.Enabled = False
                If chkEvreniaRight.CheckState = System.Windows.Forms.CheckState.Checked Then
                    rbEvreniaRight.Checked = True
                    Call Evrenia.SetCurViewSizeVB(95)
                Else
                    Call Evrenia.SetCurViewSizeVB(50)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of chkEvreniaLeft_CheckedChanged with the left and right roles swapped.
    ''' </summary>
    Private Sub chkEvreniaRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEvreniaRight.CheckedChanged
        Try
            If chkEvreniaRight.CheckState = System.Windows.Forms.CheckState.Checked Then
                rbEvreniaRight.Enabled = True
                rbEvreniaRight.Checked = True
                If chkEvreniaLeft.CheckState = System.Windows.Forms.CheckState.Checked Then
                    Call Evrenia.SetCurViewSizeVB(50)
                Else
                    Call Evrenia.SetCurViewSizeVB(95)
                End If
                Call Evrenia.ZoomCurViewVB(Evrenia.CmdHowToZoomCurView.CMD_ZOOM_CUR_VIEW_FIT, 0)
            Else
                rbEvreniaRight.Enabled = False
                If chkEvreniaLeft.CheckState = System.Windows.Forms.CheckState.Checked Then
                    rbEvreniaLeft.Checked = True
                    Call Evrenia.SetCurViewSizeVB(95)
                Else
                    Call Evrenia.SetCurViewSizeVB(50)
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ctrl with the wheel changes m_ZoomLevel by one step per event within 1 to 5. The plain wheel
    ''' moves the panel's vertical scroll by its SmallChange.
    ''' </summary>
    Private Sub picImage_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseWheel
        Try
            If gControlKeyDown Then

                ' Math.Sign returns only -1, 0 or 1, so Case Else is reached only for a zero
                ' delta. It sets m_ZoomLevel to 0 without resizing the picture.
                Select Case Math.Sign(e.Delta)
                    Case -1
                        If m_ZoomLevel > 1 Then
                            m_ZoomLevel = m_ZoomLevel - 1
                            ' Example: at level 3 a downward notch sets 2 and resizes. If
                            ' ResizePictureBox returns False, the level goes back to 3, so it
                            ' matches the picture still shown.
                            If Not ResizePictureBox(picImage, panelImage) Then m_ZoomLevel = m_ZoomLevel + 1
                        End If
                    Case 1
                        If m_ZoomLevel < 5 Then
                            m_ZoomLevel = m_ZoomLevel + 1
                            If Not ResizePictureBox(picImage, panelImage) Then m_ZoomLevel = m_ZoomLevel - 1
                        End If
                    Case Else
                        m_ZoomLevel = 0
                End Select
            Else
                Select Case Math.Sign(e.Delta)
                    Case -1
                        ' A negative delta lowers the scroll value and a positive one raises it,
                        ' each only while the value is not already at the matching limit.
                        If panelImage.VerticalScroll.Value > panelImage.VerticalScroll.Minimum Then
                            panelImage.VerticalScroll.Value = Math.Max(panelImage.VerticalScroll.Minimum, panelImage.VerticalScroll.Value - panelImage.VerticalScroll.SmallChange)
                        End If
                    Case 1
                        If panelImage.VerticalScroll.Value < panelImage.VerticalScroll.Maximum Then
                            panelImage.VerticalScroll.Value = Math.Min(panelImage.VerticalScroll.Maximum, panelImage.VerticalScroll.Value + panelImage.VerticalScroll.SmallChange)
                        End If
                    Case Else
                        m_ZoomLevel = 0
                End Select
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub FormImage_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Any key release clears the flag, not only the release of Ctrl.
            gControlKeyDown = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub FormImage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' e.Control is true whenever Ctrl is held. The flag is therefore set by any key
            ' pressed with Ctrl and cleared by any key pressed without it.
            If e.Control Then gControlKeyDown = True Else gControlKeyDown = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    Private Sub rbInstructionsBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbInstructionsBoard.Click
        ' Board instructions load only when the click leaves this button checked.
        If rbInstructionsBoard.Checked Then
            UpdateBoardInstructions()
        End If
    End Sub
    ''' <summary>
    ''' Shows the current board's instructions. If the tab-separated general defaults have at least
    ''' 24 fields and the one at index 23 is "True", the DevExpress rich edit control is used.
    ''' Otherwise the RichTextBox is used; example: a defaults string with 20 fields falls back to
    ''' the RichTextBox.
    ''' </summary>
    Public Sub UpdateBoardInstructions()
        ' This runs outside the Try, so an exception from reading the defaults is not handled by
        ' this method and reaches the caller.
        Dim varRegister() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)
        Try
            Cursor = Cursors.WaitCursor
            lblLevelInfo.Text = "Board: " + g_Board.GetName()
            Dim strInstructions As String = ""
            g_Dorrovel.GetBoardInstructions(strInstructions)
            If varRegister.Length >= 24 AndAlso varRegister(23) = "True" Then
                recImageInstructions.Document.RtfText = strInstructions
            Else
                rtbInstructions.Rtf = strInstructions
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' The cursor is restored after the Try, because every exception inside it is caught and
        ' execution always reaches this line.
        Cursor = Cursors.Default
    End Sub

    Private Sub rbInstructionsSequence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbInstructionsSequence.Click
        If rbInstructionsSequence.Checked Then
            UpdateSequenceInstructions()
        End If
    End Sub
    ''' <summary>
    ''' With no text passed and bLoadTree True, the label and instructions come from the current
    ''' sequence. With text passed, or with bLoadTree False, that text is shown, the label is
    ''' cleared and the sequence button is checked. Example: passing an empty text with bLoadTree
    ''' False shows an empty document.
    ''' </summary>
    Public Sub UpdateSequenceInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        Dim varRegister() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)
        Try
            Cursor = Cursors.WaitCursor
            If sInstructions = "" And bLoadTree Then
                lblLevelInfo.Text = "Sequence: " + g_Sequence.GetName()
                g_Dorrovel.GetSequenceInstructions(sInstructions)
            Else
                lblLevelInfo.Text = ""
                ' Setting Checked in code does not raise Click, so this does not run
                ' rbInstructionsSequence_Click again.
                rbInstructionsSequence.Checked = True
            End If
            ' Uses the same default at index 23 as UpdateBoardInstructions to pick the control
            ' that receives the RTF.
            If varRegister.Length >= 24 AndAlso varRegister(23) = "True" Then
                recImageInstructions.Document.RtfText = sInstructions
            Else
                rtbInstructions.Rtf = sInstructions
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Cursor = Cursors.Default
    End Sub
End Class
