Imports DorrovelClientDLL

Partial Public Class FormRemote
    Inherits System.Windows.Forms.Form

    ' select the folder to store align images from the board database location
    Private Sub FormRemote_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' A value of 1 for both changes means each arrow click or page click on the scroll bar
        ' moves exactly one range.
        hsbRange.SmallChange = 1
        hsbRange.LargeChange = 1

        Dim strImageFolderPath As String
        Dim strSubFolderPath As String = ""

        ' The documents folder is looked up in order: MyDocuments, then Personal, then the user
        ' profile with "\Documents" appended. The first non-empty result wins.
        strImageFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If strImageFolderPath = "" Then strImageFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If strImageFolderPath = "" Then
            strImageFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            If strImageFolderPath <> "" Then strImageFolderPath = strImageFolderPath & "\Documents"
        End If
        ' With no folder or a folder that does not exist, the user is told and Load returns before
        ' the image paths are assigned.
        If strImageFolderPath = "" Then
            MsgBox("My Documents folder is not available. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "EvdaTro")
            Exit Sub
        Else
            If Not System.IO.Directory.Exists(strImageFolderPath) Then
                MsgBox("My Documents folder an invalid path. Please right click on My Documents, select Properties and set a valid path.", MsgBoxStyle.Information, "EvdaTro")
                Exit Sub
            Else
                ' Boards is created only in the same pass that creates Dorrovel. When Dorrovel
                ' already exists, Boards is not checked here.
                If Not System.IO.Directory.Exists(strImageFolderPath & "\Dorrovel") Then
                    System.IO.Directory.CreateDirectory(strImageFolderPath & "\Dorrovel")
                    If Not System.IO.Directory.Exists(strImageFolderPath & "\Dorrovel\Boards") Then
                        System.IO.Directory.CreateDirectory(strImageFolderPath & "\Dorrovel\Boards")
                    End If
                End If
            End If
        End If

        strSubFolderPath = strImageFolderPath
        ' This guarantees exactly one separator before "Dorrovel\Boards". For example,
        ' "C:\Users\x\Documents" becomes "C:\Users\x\Documents\Dorrovel\Boards", and a path already
        ' ending in "\" is left as it is.
        If strSubFolderPath.Substring(strSubFolderPath.Length - 1, 1) <> "\" Then strSubFolderPath = strSubFolderPath & "\"
        strSubFolderPath = strSubFolderPath & "Dorrovel\Boards"
        ' The workstation writes the images where these paths say, so they go with the platform's
        ' separator.
        sCurrentImagePath = (strSubFolderPath & "\" & "RemoteAlignCurrentImage.bmp").Replace("\"c, IO.Path.DirectorySeparatorChar)
        sStoredImagePath = (strSubFolderPath & "\" & "RemoteAlignStoredImage.bmp").Replace("\"c, IO.Path.DirectorySeparatorChar)

    End Sub

    ' attempt to create a new connection to the Dorrovel Workstation
    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click

        Dim bConnected As Boolean

        ' The box is cleared before the call, so if Connect fails or throws it stays unchecked
        ' rather than showing an earlier success. The port is passed as the raw text from txtPort.
        Me.chkConnect.Checked = False
        bConnected = ClientDLL.Connect(txtIPAddress.Text, txtPort.Text)
        Me.chkConnect.Checked = bConnected

    End Sub

    ' send the disconnect command to the Dorrovel Workstation
    Private Sub btnDisconnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisconnect.Click

        Dim bDisconnected As Boolean

        ' The same clear-then-set pattern applies here: the check box ends up showing only what
        ' Disconnect returned.
        Me.chkDisconnect.Checked = False
        bDisconnected = ClientDLL.Disconnect()
        Me.chkDisconnect.Checked = bDisconnected

    End Sub

    ' send the open file command to the Dorrovel Workstation
    Private Sub btnOpenFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenFile.Click

        Dim bFileOpened As Boolean

        Me.chkOpenFile.Checked = False
        ' The path is sent exactly as typed or as chosen with btnOpenFileBrowse. It is not checked
        ' locally before sending.
        bFileOpened = ClientDLL.OpenFile(txtFilePath.Text)
        Me.chkOpenFile.Checked = bFileOpened

    End Sub

    ' send the select sequence command to the Dorrovel Workstation
    Private Sub btnSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectSequence.Click

        Dim bSequenceSelected As Boolean

        Me.chkSelectSequence.Checked = False
        ' The sequence is sent by the text shown in the combo box, so typed text that is not in
        ' the list is sent as well.
        bSequenceSelected = ClientDLL.SelectSequence(cboSequences.Text)
        Me.chkSelectSequence.Checked = bSequenceSelected

    End Sub

    ' send the select component command to the Dorrovel Workstation
    Private Sub btnSelectComponentNet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectComponentNet.Click

        Dim bComponentSelected As Boolean

        Me.chkSelectCompNet.Checked = False
        ' The component or net is sent by its combo box text. Scan Component and Scan Pin then act
        ' on whatever this selection left current on the workstation.
        bComponentSelected = ClientDLL.SelectComponentNet(cboComponents.Text)
        Me.chkSelectCompNet.Checked = bComponentSelected

    End Sub

    ' send the initialize home command to the Dorrovel Workstation
    Private Sub btnProberHome_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProberHome.Click

        Dim bProberHome As Boolean

        Me.chkProberHome.Checked = False
        ' As with the other prober commands, the check box shows only whether the workstation
        ' reported success for this single call.
        bProberHome = ClientDLL.ProberInitHome()
        Me.chkProberHome.Checked = bProberHome

    End Sub

    ' send the z home command to the Dorrovel Workstation
    Private Sub btnProberZHome_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProberZHome.Click

        Dim bProberZHome As Boolean

        Me.chkProberZHome.Checked = False
        ' Only the Z axis is involved here, as opposed to the full initialisation sent by
        ' btnProberHome.
        bProberZHome = ClientDLL.ProberZHome()
        Me.chkProberZHome.Checked = bProberZHome

    End Sub

    ' send the pin down command to the Dorrovel Workstation
    Private Sub btnProberPinDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProberPinDown.Click

        Dim bProberPinDown As Boolean

        Me.chkProberPinDown.Checked = False
        ' The command is sent with no arguments, so it acts on whatever pin or component is
        ' current on the workstation.
        bProberPinDown = ClientDLL.ProberPinDown()
        Me.chkProberPinDown.Checked = bProberPinDown

    End Sub

    ' send the align command to the Dorrovel Workstation
    Private Sub btnAlignProber_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAlignProber.Click

        Dim bProberAligned As Boolean

        Me.chkAlignProber.Checked = False
        ' The align result is reported only through the check box. The align image paths set in
        ' Load are not used by this call.
        bProberAligned = ClientDLL.ProberAlign()
        Me.chkAlignProber.Checked = bProberAligned

    End Sub

    ' send the scan sequence command to the Dorrovel Workstation
    Private Sub btnScanSequence_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanSequence.Click

        Dim bSeqScanned As Boolean
        Dim iFails As Integer

        ' All four scan commands refuse to run without a serial number. The operator text may be
        ' empty and is sent as is.
        If Me.txtSerialNumber.Text = "" Then
            MsgBox("Serial Number Required", MsgBoxStyle.OkOnly, "Scan Sequence")
        Else
            Me.chkScanSequence.Checked = False
            ' iFails is passed by reference and receives the fail count, which is shown in
            ' txtFailed even when the scan returns False.
            bSeqScanned = ClientDLL.ScanSequence(Me.txtSerialNumber.Text, Me.txtOperator.Text, iFails)
            Me.txtFailed.Text = iFails
            Me.chkScanSequence.Checked = bSeqScanned
        End If

    End Sub

    ' send the scan list command to the Dorrovel Workstation
    Private Sub btnScanList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanList.Click

        Dim bScanListScanned As Boolean
        Dim iFails As Integer

        If Me.txtSerialNumber.Text = "" Then
            MsgBox("Serial Number Required", MsgBoxStyle.OkOnly, "Scan List")
        Else
            Me.chkScanList.Checked = False
            ' This works like Scan Sequence, with the scan list file path added. That path is
            ' usually chosen through btnScanListBrowse.
            bScanListScanned = ClientDLL.ScanList(Me.txtSerialNumber.Text, Me.txtOperator.Text, Me.txtScanListPath.Text, iFails)
            Me.txtFailed.Text = iFails
            Me.chkScanList.Checked = bScanListScanned
        End If

    End Sub

    ' send the scan component command to the Dorrovel Workstation
    Private Sub btnScanComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanComponent.Click

        Dim bComponentScanned As Boolean
        Dim iFails As Integer

        If Me.txtSerialNumber.Text = "" Then
            MsgBox("Serial Number Required", MsgBoxStyle.OkOnly, "Scan Component")
        Else
            Me.chkScanComponent.Checked = False
            ' The fail count is written to the shared txtFailed box, which replaces the count from
            ' any earlier scan.
            bComponentScanned = ClientDLL.ScanComponent(Me.txtSerialNumber.Text, Me.txtOperator.Text, iFails)
            Me.txtFailed.Text = iFails
            Me.chkScanComponent.Checked = bComponentScanned
        End If

    End Sub

    ' send the scan pin command to the Dorrovel Workstation
    Private Sub btnScanPin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanPin.Click

        Dim bPinScanned As Boolean
        Dim iFails As Integer
        Dim iRanges As Integer
        Dim a As Integer, i As Integer

        If Me.txtSerialNumber.Text = "" Then
            MsgBox("Serial Number Required", MsgBoxStyle.OkOnly, "Scan Pin")
        Else
            Me.chkScanPin.Checked = False
            ' One call fills both the measured and the reference byte arrays and the range count.
            ' For that reason the same count is shown in both range boxes.
            bPinScanned = ClientDLL.ScanPin(Me.txtSerialNumber.Text, iFails, baPinSigData, iRanges, baPinRefSigData)
            Me.txtPinRanges.Text = iRanges
            Me.txtRefPinRanges.Text = iRanges
            Me.txtFailed.Text = iFails
            cboPinData.Items.Clear()
            cboRefPinData.Items.Clear()
            ' Each range adds 200 items to each combo box. For example, iRanges = 2 lists bytes
            ' 0–399. A null array is skipped on its own, so the other array can still be listed.
            For i = 1 To iRanges
                For a = 0 To 199
                    If baPinSigData IsNot Nothing Then cboPinData.Items.Add(CStr(baPinSigData((i - 1) * 200 + a)))
                    If baPinRefSigData IsNot Nothing Then cboRefPinData.Items.Add(CStr(baPinRefSigData((i - 1) * 200 + a)))
                Next a
            Next i

            ' The scroll bar is set to span ranges 0 to iRanges - 1 and reset to the first range,
            ' which is drawn straight away. With no ranges the bar collapses to 0 and nothing is
            ' drawn.
            If iRanges > 0 Then
                hsbRange.Minimum = 0
                hsbRange.Maximum = iRanges - 1
                hsbRange.Value = 0
                DrawSignatures(hsbRange.Value)
            Else
                hsbRange.Minimum = 0
                hsbRange.Maximum = 0
            End If

            Me.chkScanPin.Checked = bPinScanned
        End If

    End Sub

    ' send the get camera image command to the Dorrovel Workstation
    Private Sub btnCameraImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCameraImage.Click

        Dim bGotImage As Boolean

        Me.chkCameraImage.Checked = False
        ' Val reads the leading number of the text, so "2abc" gives camera 2 and non-numeric text
        ' gives 0. CInt then rounds the result to an integer.
        bGotImage = ClientDLL.CameraPicture(Me.txtImagePath.Text, Me.txtImageType.Text, CInt(Val(txtCameraNumber.Text)))
        Me.chkCameraImage.Checked = bGotImage

    End Sub

    ' start the Dorrovel Workstation
    Private Sub btnStartWorkstation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartWorkstation.Click

        Dim sFile As String
        Dim bWSRunning As Boolean
        Dim iPort As Integer
        Dim sPort As String = ""

        Me.chkStartWorkstation.Checked = False
        ' The workstation executable is expected in the install folder. If it is missing, nothing
        ' is launched and the check box stays cleared.
        sFile = GetInstallPath() & "\ZenmeLia.exe"
        If IO.File.Exists(sFile) Then
            ' A port that does not parse as an integer leaves sPort empty, so the command line
            ' ends in a bare "/P".
            If Integer.TryParse(Me.txtPort.Text, iPort) Then sPort = iPort.ToString()
            ' The Minimized check box picks the /Control switch; otherwise /ControlNM is used.
            ' Both are followed by the port switch.
            If Me.chkMinimized.Checked Then
                sFile = sFile & " /Control /P" & sPort
            Else
                sFile = sFile & " /ControlNM /P" & sPort
            End If
            ' Shell starts the process and returns without waiting for it, so readiness is found
            ' by polling below. The path goes with the platform's separator, so that the started
            ' program finds the libraries beside it.
            Call Shell(sFile.Replace("\"c, IO.Path.DirectorySeparatorChar), AppWinStyle.MinimizedFocus)
            Cursor = Cursors.WaitCursor
            bWSRunning = False
            ' This polls IsWorkstationActive every 50 ms on the UI thread, for at most the client's
            ' command timeout. The form stays busy under the wait cursor until the call returns
            ' True or the time is up.
            Dim dtEnd As Date = Now.AddMilliseconds(ClientDLL.Timeout)
            Do Until bWSRunning Or Now > dtEnd
                bWSRunning = ClientDLL.IsWorkstationActive()
                If Not bWSRunning Then Threading.Thread.Sleep(50)
            Loop
            ' Activate brings this form back to the front after the workstation window has opened.
            Activate()
            Me.chkStartWorkstation.Checked = bWSRunning
        End If

        ' The cursor is reset on both paths, including when the executable was not found.
        Cursor = Cursors.Default

    End Sub

    ' send the close workstation command to the Dorrovel Workstation
    Private Sub btnStopWorkstation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStopWorkstation.Click

        Dim bWSClosed As Boolean

        Me.chkStopWorkstation.Checked = False
        bWSClosed = ClientDLL.CloseWorkstation()
        Me.chkStopWorkstation.Checked = bWSClosed

    End Sub

    ''' <summary>
    ''' Fetches the measured pin signature bytes, lists them, sets the scroll bar to the new range
    ''' count and draws the first range.
    ''' </summary>
    Private Sub btnGetPinSignatures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetPinSignatures.Click

        Dim bGotPinSignatures As Boolean
        Dim iRanges As Integer
        Dim a As Integer, i As Integer

        ' The check box, list and range text are cleared first, so a failed request leaves them
        ' empty rather than showing old results.
        Me.chkGetPinSignatures.Checked = False
        Me.cboPinData.Items.Clear()
        Me.txtPinRanges.Text = ""

        bGotPinSignatures = ClientDLL.GetPinSignatures(baPinSigData, iRanges)

        If bGotPinSignatures Then
            Me.txtPinRanges.Text = iRanges
            ' The null check covers the whole listing loop. A successful call with no data still
            ' shows the range count and sets the scroll bar.
            If baPinSigData IsNot Nothing Then
                For i = 1 To iRanges
                    For a = 0 To 199
                        cboPinData.Items.Add(CStr(baPinSigData((i - 1) * 200 + a)))
                    Next a
                Next i
            End If
            ' The bar is rebuilt for the measured range count, and range 0 is drawn with any
            ' reference data already held in baPinRefSigData.
            If iRanges > 0 Then
                hsbRange.Minimum = 0
                hsbRange.Maximum = iRanges - 1
                hsbRange.Value = 0
                DrawSignatures(hsbRange.Value)
            Else
                hsbRange.Minimum = 0
                hsbRange.Maximum = 0
            End If

            Me.chkGetPinSignatures.Checked = True
        Else
            Me.chkGetPinSignatures.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Fetches the reference signature bytes, which are drawn in green over the measured trace for
    ''' the same range index.
    ''' </summary>
    Private Sub btnGetRefPinSignatures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetRefPinSignatures.Click

        Dim bGotPinSignatures As Boolean
        Dim iRanges As Integer
        Dim a As Integer, i As Integer

        Me.chkGetRefPinSignatures.Checked = False
        Me.cboRefPinData.Items.Clear()
        Me.txtRefPinRanges.Text = ""

        ' The reference count is shown and used to list bytes, but it does not change the scroll
        ' bar. The bar keeps the range span set by the last measured fetch.
        bGotPinSignatures = ClientDLL.GetReferencePinSignatures(baPinRefSigData, iRanges)

        If bGotPinSignatures Then
            Me.txtRefPinRanges.Text = iRanges
            For i = 1 To iRanges
                For a = 0 To 199
                    If baPinRefSigData IsNot Nothing Then cboRefPinData.Items.Add(CStr(baPinRefSigData((i - 1) * 200 + a)))
                Next a
            Next i

            ' A redraw happens only when the bar spans at least two ranges. With one measured
            ' range, Maximum is 0, so new reference data appears only after a later scroll or
            ' measured fetch.
            If hsbRange.Maximum > 0 Then
                hsbRange.Value = 0
                DrawSignatures(hsbRange.Value)
            End If
            Me.chkGetRefPinSignatures.Checked = True
        Else
            Me.chkGetRefPinSignatures.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' The dialog opens in the Dorrovel\Boards folder under MyDocuments, which Load may have
    ''' created, and shows only HWDB files.
    ''' </summary>
    Private Sub btnOpenFileBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenFileBrowse.Click

        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dorrovel\Boards"
        OpenFileDialog1.DefaultExt = "HWDB"
        OpenFileDialog1.AddExtension = True
        OpenFileDialog1.Filter = "*.HWDB|*.HWDB"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Select Dorrovel Workstation HWDB File"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFilePath.Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' CheckFileExists is False so that a new image file name can be typed. The prompt text is
    ''' prefilled as the file name and is replaced when the user types.
    ''' </summary>
    Private Sub btnCameraImageBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCameraImageBrowse.Click

        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dorrovel\Images"
        OpenFileDialog1.DefaultExt = "BMP"
        OpenFileDialog1.AddExtension = True
        OpenFileDialog1.Filter = "*.BMP|*.BMP"
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.FileName = "Enter Image Filename"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImagePath.Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Only existing LST files can be chosen, and the result goes to the path sent by Scan List.
    ''' </summary>
    Private Sub btnScanListBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanListBrowse.Click

        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dorrovel\Lists"
        OpenFileDialog1.DefaultExt = "LST"
        OpenFileDialog1.AddExtension = True
        OpenFileDialog1.Filter = "*.LST|*.LST"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = "Select Dorrovel Workstation Scanlist File"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtScanListPath.Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' The bar's value is the zero-based range index, so scrolling redraws the red and green traces
    ''' for that range.
    ''' </summary>
    Private Sub hsbRange_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles hsbRange.Scroll
        DrawSignatures(hsbRange.Value)
    End Sub

    ''' <summary>
    ''' Draws one range of the byte signatures into pbSignatures. Coordinates are on a 0–255 grid
    ''' scaled by the box size divided by 256. For example, a box 512 pixels wide maps x = 28 to 56,
    ''' and a box 300 wide maps it to 32.8125, which rounds to 33.
    ''' </summary>
    Private Sub DrawSignatures(ByVal iRange As Integer)

        ' Drawing goes straight onto the control surface rather than through a Paint handler, so
        ' each call starts by clearing to white.
        Dim g As System.Drawing.Graphics = pbSignatures.CreateGraphics()
        Dim a As Integer, height As Integer, width As Integer
        Dim sx As Integer, sy As Integer, ex As Integer, ey As Integer

        height = pbSignatures.ClientSize.Height
        width = pbSignatures.ClientSize.Width

        ' Any exception from clearing is swallowed and drawing continues on the uncleared surface.
        Try
            g.Clear(Color.White)
        Catch
        End Try

        ' axes for pin reading signatures
        sx = 28 * (width / 256)
        ' No continuous axes are drawn, only tick marks. The marks placed here are short vertical
        ' ticks from y = 123 to 133 at x = 28, 53, …, 228, spaced 25 apart around the centre at
        ' 128.
        sy = 123 * (height / 256)
        ex = 28 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 53 * (width / 256)
        sy = 123 * (height / 256)
        ex = 53 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 78 * (width / 256)
        sy = 123 * (height / 256)
        ex = 78 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 103 * (width / 256)
        sy = 123 * (height / 256)
        ex = 103 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 128 * (width / 256)
        sy = 123 * (height / 256)
        ex = 128 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 153 * (width / 256)
        sy = 123 * (height / 256)
        ex = 153 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 178 * (width / 256)
        sy = 123 * (height / 256)
        ex = 178 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 203 * (width / 256)
        sy = 123 * (height / 256)
        ex = 203 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 228 * (width / 256)
        sy = 123 * (height / 256)
        ex = 228 * (width / 256)
        ey = 133 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        ' These are horizontal ticks on the vertical centre line, at y = 28, 128 and 228.
        sx = 123 * (width / 256)
        sy = 28 * (height / 256)
        ex = 133 * (width / 256)
        ey = 28 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 123 * (width / 256)
        sy = 128 * (height / 256)
        ex = 133 * (width / 256)
        ey = 128 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 123 * (width / 256)
        sy = 228 * (height / 256)
        ex = 133 * (width / 256)
        ey = 228 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        '****************************
        sx = 28 * (width / 256)
        ' These four short stubs point inward from the ends of both centre lines, 5 units long, at
        ' 28 and 228 on each axis.
        sy = 128 * (height / 256)
        ex = 33 * (width / 256)
        ey = 128 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 228 * (width / 256)
        sy = 128 * (height / 256)
        ex = 223 * (width / 256)
        ey = 128 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 128 * (width / 256)
        sy = 228 * (height / 256)
        ex = 128 * (width / 256)
        ey = 223 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)
        sx = 128 * (width / 256)
        sy = 28 * (height / 256)
        ex = 128 * (width / 256)
        ey = 33 * (height / 256)
        g.DrawLine(System.Drawing.Pens.Black, sx, sy, ex, ey)

        ' The loop draws 100 red segments linking consecutive (X, Y) points. Y is flipped with 255
        ' - value so that larger bytes plot higher. For iRange 1, X comes from bytes 200–299 and Y
        ' from 300–399.
        If baPinSigData IsNot Nothing Then
            For a = 0 To 200 \ 2 - 1
                ' The first segment runs from the last point (X byte 99, Y byte 199) to the first
                ' point (X byte 0, Y byte 100). This closes the curve into a loop.
                If a = 0 Then
                    sx = CInt(baPinSigData(iRange * 200 + 200 \ 2 - 1) * (width / 256))
                    sy = CInt((255 - CInt(baPinSigData(iRange * 200 + 200 - 1))) * (height / 256))
                    ex = CInt(baPinSigData(iRange * 200 + 0) * (width / 256))
                    ey = CInt((255 - CInt(baPinSigData(iRange * 200 + 200 \ 2))) * (height / 256))
                Else
                    ' For a > 0, the segment runs from point a - 1 to point a. The Y offset 200 \
                    ' 2 = 100 pairs each X byte with its Y byte.
                    sx = CInt(baPinSigData(iRange * 200 + a - 1) * (width / 256))
                    sy = CInt((255 - CInt(baPinSigData(iRange * 200 + a + 200 \ 2 - 1))) * (height / 256))
                    ex = CInt(baPinSigData(iRange * 200 + a) * (width / 256))
                    ey = CInt((255 - CInt(baPinSigData(iRange * 200 + a + 200 \ 2))) * (height / 256))
                End If
                g.DrawLine(System.Drawing.Pens.Red, sx, sy, ex, ey)
            Next a
        End If

        If baPinRefSigData IsNot Nothing Then
            ' A reference range whose first X byte is 0 is treated as absent, and no green trace
            ' is drawn for it.
            If baPinRefSigData(iRange * 200 + 0) <> 0 Then
                For a = 0 To 200 \ 2 - 1
                    If a = 0 Then
                        ' The green trace uses the same indexing and loop closure as the red
                        ' trace, applied to the reference array.
                        sx = CInt(baPinRefSigData(iRange * 200 + 200 \ 2 - 1) * (width / 256))
                        sy = CInt((255 - CInt(baPinRefSigData(iRange * 200 + 200 - 1))) * (height / 256))
                        ex = CInt(baPinRefSigData(iRange * 200 + 0) * (width / 256))
                        ey = CInt((255 - CInt(baPinRefSigData(iRange * 200 + 200 \ 2))) * (height / 256))
                    Else
                        sx = CInt(baPinRefSigData(iRange * 200 + a - 1) * (width / 256))
                        sy = CInt((255 - CInt(baPinRefSigData(iRange * 200 + a + 200 \ 2 - 1))) * (height / 256))
                        ex = CInt(baPinRefSigData(iRange * 200 + a) * (width / 256))
                        ey = CInt((255 - CInt(baPinRefSigData(iRange * 200 + a + 200 \ 2))) * (height / 256))
                    End If
                    g.DrawLine(System.Drawing.Pens.Green, sx, sy, ex, ey)
                Next a
            End If
        End If

        g.Dispose()

    End Sub


    ''' <summary>
    ''' Fetches the measured waveform data through the external signature call, lists the waveform
    ''' values and sets up the scroll bar. It then draws with DrawWaveforms instead of
    ''' DrawSignatures.
    ''' </summary>
    Private Sub btnGetNFSASignatures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetNFSASignatures.Click

        Dim bGotWaveforms As Boolean
        Dim iRanges As Integer
        Dim a As Integer, i As Integer, m As Integer

        Me.chkGetNFSASignatures.Checked = False
        Me.cboPinData.Items.Clear()
        Me.txtPinRanges.Text = ""
        ' All reference waveform arrays are discarded here, so drawing right after this fetch has
        ' only the measured waveforms to work with.
        daPinRefWaveforms = Nothing
        iaPinRefWaveformXSizes = Nothing
        iaPinRefWaveformYSizes = Nothing
        daPinRefWaveformXMins = Nothing
        daPinRefWaveformXMaxs = Nothing
        daPinRefWaveformYMins = Nothing
        daPinRefWaveformYMaxs = Nothing
        baPinRefWaveformOvertimes = Nothing
        daPinRefReadings = Nothing
        daPinRefReadings2 = Nothing
        daPinRefReadings3 = Nothing
        msaPinRefImages = Nothing

        ' Every array and the range count are filled by reference in one call. Sizes, limits,
        ' overtime flags, readings and images each come as parallel arrays for the ranges.
        bGotWaveforms = ClientDLL.GetExternalPinSignatures(daPinWaveforms, iaPinWaveformXSizes, iaPinWaveformYSizes, daPinWaveformXMins, daPinWaveformXMaxs,
                                                           daPinWaveformYMins, daPinWaveformYMaxs, baPinWaveformOvertimes, daPinReadings, daPinReadings2, daPinReadings3, msaPinImages, iRanges)

        If bGotWaveforms Then
            Me.txtPinRanges.Text = iRanges
            ' Values are listed per range, X block first and then Y block. m carries the running
            ' total of the sizes already passed. A range with a
            ' size of 0 or less adds nothing for that block.
            If daPinWaveforms IsNot Nothing Then
                m = 0
                For i = 1 To iRanges
                    If iaPinWaveformXSizes(i - 1) > 0 Then
                        For a = 0 To iaPinWaveformXSizes(i - 1) - 1
                            cboPinData.Items.Add(CStr(daPinWaveforms(m + a)))
                        Next
                        m += iaPinWaveformXSizes(i - 1)
                    End If
                    If iaPinWaveformYSizes(i - 1) > 0 Then
                        For a = 0 To iaPinWaveformYSizes(i - 1) - 1
                            cboPinData.Items.Add(CStr(daPinWaveforms(m + a)))
                        Next
                        m += iaPinWaveformYSizes(i - 1)
                    End If
                Next i
            End If

            ' As with the byte signatures, the bar spans 0 to iRanges - 1 and starts at range 0.
            ' With no ranges it collapses to 0 and nothing is drawn.
            If iRanges > 0 Then
                hsbRange.Minimum = 0
                hsbRange.Maximum = iRanges - 1
                hsbRange.Value = 0
                DrawWaveforms(hsbRange.Value)
            Else
                hsbRange.Minimum = 0
                hsbRange.Maximum = 0
            End If

            Me.chkGetNFSASignatures.Checked = True
        Else
            Me.chkGetNFSASignatures.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Fetches reference waveforms into the reference arrays, lists them in cboRefPinData and,
    ''' unlike the byte reference fetch, resets the scroll bar to the reference range count.
    ''' </summary>
    Private Sub btnGetRefNFSASignatures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetRefNFSASignatures.Click

        Dim bGotPinSignatures As Boolean
        Dim iRanges As Integer
        Dim a As Integer, i As Integer, m As Integer

        Me.chkGetRefNFSASignatures.Checked = False
        Me.cboRefPinData.Items.Clear()
        Me.txtRefPinRanges.Text = ""

        ' The measured waveform arrays are not touched here. Only the reference set and its range
        ' count are replaced.
        bGotPinSignatures = ClientDLL.GetExternalReferencePinSignatures(daPinRefWaveforms, iaPinRefWaveformXSizes, iaPinRefWaveformYSizes, daPinRefWaveformXMins, daPinRefWaveformXMaxs,
                                                                        daPinRefWaveformYMins, daPinRefWaveformYMaxs, baPinRefWaveformOvertimes, daPinRefReadings, daPinRefReadings2, daPinRefReadings3, msaPinRefImages, iRanges)

        If bGotPinSignatures Then
            Me.txtRefPinRanges.Text = iRanges
            ' The list is built the same way as the measured waveform list, with a running offset
            ' m over the X and Y blocks of each range.
            If daPinRefWaveforms IsNot Nothing Then
                m = 0
                For i = 1 To iRanges
                    If iaPinRefWaveformXSizes(i - 1) > 0 Then
                        For a = 0 To iaPinRefWaveformXSizes(i - 1) - 1
                            cboRefPinData.Items.Add(CStr(daPinRefWaveforms(m + a)))
                        Next
                        m += iaPinRefWaveformXSizes(i - 1)
                    End If
                    If iaPinRefWaveformYSizes(i - 1) > 0 Then
                        For a = 0 To iaPinRefWaveformYSizes(i - 1) - 1
                            cboRefPinData.Items.Add(CStr(daPinRefWaveforms(m + a)))
                        Next
                        m += iaPinRefWaveformYSizes(i - 1)
                    End If
                Next i
            End If

            ' The bar is set from the reference range count, so it may differ from the measured
            ' count set by btnGetNFSASignatures.
            If iRanges > 0 Then
                hsbRange.Minimum = 0
                hsbRange.Maximum = iRanges - 1
                hsbRange.Value = 0
                DrawWaveforms(hsbRange.Value)
            Else
                hsbRange.Minimum = 0
                hsbRange.Maximum = 0
            End If

            Me.chkGetRefNFSASignatures.Checked = True
        Else
            Me.chkGetRefNFSASignatures.Checked = False
        End If

    End Sub

End Class
