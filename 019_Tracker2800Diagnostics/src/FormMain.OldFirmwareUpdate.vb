' Older LPC serial-flash version of the firmware update (no Handles clause; superseded by
' btnUpdateFirmware_Click_1). Moved here unchanged from FormMain.vb; it stays out of the build because
' frmComPort, ModGlobal.ResetDevice/SendDownload/ProcessorRun and ProcessorHold exist nowhere.
Partial Class FormMain

    Private Sub btnUpdateFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sWork As String
        ' A VB array bound of 32768 gives 32769 elements, so any file of up to 32768 bytes fits.
        Dim iTemp() As Char = New Char(32768) {}
        Dim arBytes() As Byte
        Dim nSize As Integer
        Dim i As Integer
        Dim br As BinaryReader
        Dim sResult As MsgBoxResult
        Dim CommFrm As New frmComPort
        Dim sBatFile As String
        Dim swriter As StreamWriter

        sResult = MsgBox("Only run this process if instructed by Dorrovel Technical Support", MsgBoxStyle.OkCancel, "Firmware Upgrade")
        If (sResult = MsgBoxResult.Cancel) Then Exit Sub

        ' The device connection is closed before the processor is reset and loaded directly
        ' through ModGlobal.
        Tracker.Close(True)
        ' The file is opened by a relative name, so it is looked up in the process's current
        ' directory, not necessarily the application folder.
        br = New BinaryReader(File.Open("VirtualCom.bix", FileMode.Open))
        ' ReadBytes returns fewer bytes when the file is shorter. Only those are copied, and the
        ' remaining chars stay at their default while SendDownload is still told 32768.
        arBytes = br.ReadBytes(32768)
        For i = 0 To arBytes.Length - 1
            iTemp(i) = Chr(arBytes(i))
        Next i

        ModGlobal.ResetDevice()
        ' The image is downloaded and the processor released only when ProcessorHold reports
        ' success. Otherwise the flow still continues to the port dialog.
        If (ProcessorHold() = True) Then
            ModGlobal.SendDownload(iTemp, 32768)
            ModGlobal.ProcessorRun()
        End If

        br.Close()
        MsgBox("Wait for tthe Tracker 2800 display to turn black. If prompted Install the USB COM Port (CyUsbCOM.inf) Driver. If it fails to install, use the Have Disk driver install and point to the C:\Program Files\Dorrovel Workstation\Drivers folder. If prompted with a Update Driver Warning, Click Yes.", MsgBoxStyle.OkOnly, "Firmware Upgrade")

        CommFrm.ShowDialog()

        ' Shell window shows error when Com Port is not correct
        sBatFile = """" & Application.StartupPath & "\lpcprog"" -controlswap -PHILIPSARM -bin """ & Application.StartupPath & "\Tracker2800.bin"" com" & (Val(CommFrm.Tag) + 1).ToString & " 115200 12000"
        swriter = New StreamWriter(Application.StartupPath & "\FWU.bat")
        swriter.WriteLine(sBatFile)
        swriter.Close()
        CommFrm.Dispose()
        MsgBox("A Command Box will appear and run for few minutes. Do not interupt its process. It will disappear when complete. Click Ok", MsgBoxStyle.OkOnly, "Firmware Upgrade")
        sBatFile = Application.StartupPath & "\FWU.bat"
        ' Runs the generated batch file and blocks until its command window exits.
        Shell("""" & sBatFile & """", AppWinStyle.NormalFocus, True)
        Application.DoEvents()

        MsgBox("Turn Off the Tracker 2800", MsgBoxStyle.OkOnly, "Firmware Upgrade")
        MsgBox("Turn On the Tracker 2800", MsgBoxStyle.OkOnly, "Firmware Upgrade")
        MsgBox("Click Ok after the Tracker 2800 returns to the main display", MsgBoxStyle.OkOnly, "Firmware Upgrade")

        ' A new oTracker object is created before Init, because the earlier connection was closed
        ' at the start of this handler.
        oTracker = New TrackerClass.DorrovelTracker
        If (Tracker.Init(1, giInterfaceType) = False) Then
            MsgBox("Restart Tracker 2800 Diagnostics to try to connect again.", MsgBoxStyle.Exclamation, "Tracker 2800 Diagnostics")
        End If
        MsgBox("Firmware Update Complete", MsgBoxStyle.OkOnly, "Firmware Upgrade")

    End Sub

End Class
