Option Strict Off
Option Explicit On

Imports HWVDBConvert
Imports DorrovelCompress.DorrovelCompress
Imports TaltaRio.Prober
Imports DorrovelAlign
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Imaging

Partial Public Class frmDorrovel
	Inherits System.Windows.Forms.Form


	' *************************************************************************************************************
	' Dorrovel Remote Controls
	' *************************************************************************************************************
	Public Function RemoteGetStoredAlignPoint(ByVal iPoint As Integer, ByRef dX As Double, ByRef dY As Double, ByVal ImageFilePath As String) As Boolean
		Dim retval As Boolean
		Dim patno As Integer, Side As Integer, RotIndex As Integer
		Dim hPatno As Integer, hSide As Integer, hRotIndex As Integer
		Dim bmpImageData() As Byte = Nothing
		Dim AlignBMP As System.Drawing.Bitmap = Nothing
		Dim Top As Boolean
		Dim row As DataRow
		Dim ms As System.IO.MemoryStream = Nothing

		' The side of the current sequence row picks which stored alignment set is read. Only the
		' exact text "Bottom" selects bottom; any other value, blank included, counts as top.
		row = Nothing
		Try
			If g_Sequence Is Nothing Then Return False

			g_Sequence.GetCurrentDataRow(row)
			If row Is Nothing Then Return False

			Dim str As String = ConvertToString(row("Side"))
			If str = "Bottom" Then
				Top = False
			Else
				Top = True
			End If

			' Points 1 and 2 pass True as the second argument and points 3 and 4 pass False, each
			' with index 1 or 2. Any other iPoint returns True without changing dX, dY or the
			' image file.
			Select Case iPoint
				Case 1
					g_Dorrovel.GetSequenceAlignments(Top, True, 1, dX, dY, bmpImageData, patno, Side, RotIndex, hPatno, retval, True)
					' If no image bytes come back, the MemoryStream constructor throws on the null
					' buffer, so the method shows the exception and returns False; dX and dY may
					' already hold the looked-up values.
					ms = New IO.MemoryStream(bmpImageData)
					If ms IsNot Nothing Then
						AlignBMP = New Bitmap(ms)
						If AlignBMP IsNot Nothing Then
							AlignBMP.Save(ImageFilePath)
							AlignBMP.Dispose()
						Else
							Return False
						End If
						ms.Dispose()
					Else
						Return False
					End If
				Case 2
					g_Dorrovel.GetSequenceAlignments(Top, True, 2, dX, dY, bmpImageData, patno, Side, RotIndex, hPatno, retval, True)
					ms = New IO.MemoryStream(bmpImageData)
					If ms IsNot Nothing Then
						AlignBMP = New Bitmap(ms)
						If AlignBMP IsNot Nothing Then
							AlignBMP.Save(ImageFilePath)
							AlignBMP.Dispose()
						Else
							Return False
						End If
						ms.Dispose()
					Else
						Return False
					End If
				Case 3
					g_Dorrovel.GetSequenceAlignments(Top, False, 1, dX, dY, bmpImageData, patno, Side, RotIndex, hPatno, retval, True)
					ms = New IO.MemoryStream(bmpImageData)
					If ms IsNot Nothing Then
						AlignBMP = New Bitmap(ms)
						If AlignBMP IsNot Nothing Then
							AlignBMP.Save(ImageFilePath)
							AlignBMP.Dispose()
						Else
							Return False
						End If
						ms.Dispose()
					Else
						Return False
					End If
				Case 4
					g_Dorrovel.GetSequenceAlignments(Top, False, 2, dX, dY, bmpImageData, patno, Side, RotIndex, hPatno, retval, True)
					ms = New IO.MemoryStream(bmpImageData)
					If ms IsNot Nothing Then
						AlignBMP = New Bitmap(ms)
						If AlignBMP IsNot Nothing Then
							AlignBMP.Save(ImageFilePath)
							AlignBMP.Dispose()
						Else
							Return False
						End If
						ms.Dispose()
					Else
						Return False
					End If
			End Select
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function

	''' <summary>
	''' Both branches move the two heads one after the other, setting each head's ring light from
	''' the registry value under the prober type before its move, with -1 for the ring not being
	''' set. A missing registry value gives brightness 0.
	''' </summary>
	Public Function RemoteMoveXYPoint(ByVal dX As Double, ByVal dY As Double, ByVal bZ1 As Boolean) As Boolean
		Dim x1 As Double, y1 As Double
		Dim retval As TaltaRio.Prober.ProberError
		Dim sProberId As String

		Try
			sProberId = GetProberType()
			' The Z1 branch first sends the other head to the (0,0) point run through
			' ConvertXY2ToXY1. It then moves to (dX, dY) with True in the fourth argument, the
			' slot RemoteMoveXYDistance fills with bZ1.
			If bZ1 = True Then
				x1 = 0.0# : y1 = 0.0#
				g_Prober.ConvertXY2ToXY1(x1, y1)
				retval = g_Prober.LightControl(-1, CInt(StringToLong(GetRegKey("Brightness2", "0", sProberId))))
				m_ProberForm.MoveXY(x1, y1, False)

				retval = g_Prober.LightControl(CInt(StringToLong(GetRegKey("Brightness", "0", sProberId))), -1)
				m_ProberForm.MoveXY(dX, dY, False, True)
			Else
				' The other branch converts the requested point with ConvertXY2ToXY1 and parks the
				' head addressed with True at (0,0) before moving the second head to the converted
				' point.
				x1 = dX : y1 = dY
				g_Prober.ConvertXY2ToXY1(x1, y1)
				retval = g_Prober.LightControl(CInt(StringToLong(GetRegKey("Brightness", "0", sProberId))), -1)
				m_ProberForm.MoveXY(0.0#, 0.0#, False, True)

				retval = g_Prober.LightControl(-1, CInt(StringToLong(GetRegKey("Brightness2", "0", sProberId))))
				m_ProberForm.MoveXY(x1, y1, False)
			End If

			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	''' <summary>
	''' Makes a relative move from the selected head's current position. Example: with x1 = 10.0 and
	''' dX = 2.5, the Z1 head is sent to 12.5.
	''' </summary>
	Public Function RemoteMoveXYDistance(ByVal dX As Double, ByVal dY As Double, ByVal bZ1 As Boolean) As Boolean
		Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
		Dim retval As TaltaRio.Prober.ProberError
		Dim sProberId As String

		Try
			sProberId = GetProberType()
			m_ProberForm.QueryXY(x1, y1, x2, y2)
			If bZ1 = True Then
				retval = g_Prober.LightControl(CInt(StringToLong(GetRegKey("Brightness", "0", sProberId, Nothing))), -1)
				m_ProberForm.MoveXY(x1 + dX, y1 + dY, False, bZ1, True, True, False, False)
			Else
				retval = g_Prober.LightControl(-1, CInt(StringToLong(GetRegKey("Brightness2", "0", sProberId, Nothing))))
				m_ProberForm.MoveXY(x2 + dX, y2 + dY, False, bZ1, True, True, False, False)
			End If
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Function RemoteSetAlign(ByVal iPoint As Integer) As Boolean
		Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double

		Try
			' Reads both heads' positions in one query, so each stored point uses the coordinates
			' current at the moment of the call.
			g_Prober.QueryXYXY(x1, y1, x2, y2, True)

			Select Case iPoint
				Case 1 : m_ProberForm.SetAlignment("Z1 Camera", True, x1, y1)
				Case 2 : m_ProberForm.SetAlignment("Z2 Camera", True, x2, y2)
				' Alignment points are stored in the Z1 frame minus the head offset. Example: x1 =
				' 100 and XOffset = 12 store X = 88. On a two-head prober Y is stored unchanged;
				' otherwise YOffset is also subtracted. An unknown iPoint stores nothing and still
				' returns True.
				Case 3
					If IsTwoHeadProber() Then
						m_ProberForm.SetAlignment("Alignment 1", True, x1 - m_ProberForm.m_XYZOffset.XOffset, y1)
					Else
						m_ProberForm.SetAlignment("Alignment 1", True, x1 - m_ProberForm.m_XYZOffset.XOffset,
						y1 - m_ProberForm.m_XYZOffset.YOffset)
					End If
				Case 4
					If IsTwoHeadProber() Then
						m_ProberForm.SetAlignment("Alignment 2", True, x1 - m_ProberForm.m_XYZOffset.XOffset, y1)
					Else
						m_ProberForm.SetAlignment("Alignment 2", True, x1 - m_ProberForm.m_XYZOffset.XOffset,
						y1 - m_ProberForm.m_XYZOffset.YOffset)
					End If
			End Select
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Function RemoteClearAlign() As Boolean
		Try
			ClearAlignment()
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Function RemoteRingLightControl(ByVal iZ1Ring As Integer, ByVal iZ2Ring As Integer) As Boolean
		Dim retval As TaltaRio.Prober.ProberError
		Try
			' Returns True even when no prober is open, and it does not check the light command's
			' result.
			If g_Prober IsNot Nothing Then
				retval = g_Prober.LightControl(iZ1Ring, iZ2Ring)
			End If
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Function RemoteClearStop() As Boolean
		Try
			Return m_ProberForm.ClearStop()
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function

	Public Function RemoteDHSetup(ByVal bInternalTracker As Boolean, ByVal bChannelA As Boolean, ByVal bZ1Signal As Boolean) As Boolean
		Try
			' Only the first three routing flags come from the caller; the other six go out as
			' False. Any result other than ProberError.None is reported as False without a
			' message.
			Dim retval As TaltaRio.Prober.ProberError = g_Prober.TrackerConnection(bInternalTracker, bChannelA, bZ1Signal, False, False, False, False, False, False)
			If retval <> TaltaRio.Prober.ProberError.None Then Return False
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Function RemoteDH2Setup(ByVal bInternalTracker As Boolean, ByVal bChannelA As Boolean, ByVal bZ1Signal As Boolean,
	 ByVal bPG As Boolean, ByVal bZ1PG As Boolean, ByVal bDMM As Boolean, ByVal bOSC As Boolean) As Boolean
		Try
			' Same as RemoteDHSetup, but the caller also sets the PG, Z1 PG, DMM and oscilloscope
			' routing; the last two flags are always False.
			Dim retval As TaltaRio.Prober.ProberError = g_Prober.TrackerConnection(bInternalTracker, bChannelA, bZ1Signal, bPG, bZ1PG, bDMM, bOSC, False, False)
			If retval <> TaltaRio.Prober.ProberError.None Then Return False
			Return True
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function

	Private Sub mnuHelpTutorialOsc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpTutorialOsc.Click
		Dim sPath As String = Application.StartupPath + "\Documents\Workstation Tutorial Oscilloscope 4-3.PDF"
		DisplayPDFFile(sPath)
	End Sub

	''' <summary>
	''' Pass-throughs to the tree form. Instruction text goes in and comes back through the ByRef
	''' argument, and the Save variants return the tree form's result.
	''' </summary>
	Public Function GetComponentInstructions(ByVal sCompId As String, ByRef sInstructions As String) As Boolean
		Return m_TreeForm.GetComponentInstructions(sCompId, sInstructions)
	End Function
	Public Function SaveComponentInstructions(ByRef sInstructions As String) As Boolean
		Return m_TreeForm.SaveComponentInstructions(sInstructions)
	End Function
	Public Function GetPinInstructions(ByVal sPinId As String, ByRef sInstructions As String) As Boolean
		Return m_TreeForm.GetPinInstructions(sPinId, sInstructions)
	End Function
	Public Function SavePinInstructions(ByRef sInstructions As String) As Boolean
		Return m_TreeForm.SavePinInstructions(sInstructions)
	End Function
	''' <summary>
	''' Expands a backup archive in two levels. The outer archive is extracted into sDirectory, then
	''' each BRD*.ZIP inside it is extracted into a folder named after the zip minus its
	''' four-character extension, for example BRD01.ZIP into BRD01.
	''' </summary>
	Private Function UnZipHBK(ByVal sHBKPath As String, ByVal sDirectory As String) As Boolean
		Dim ziplib As New DorrovelCompress.DorrovelCompress
		Dim bErrors As Boolean = False
		Dim bExtractOK As Boolean
		Dim filenames() As String
		Dim filename As String
		Dim bdirectory As String

		Try
			' An existing target folder is deleted with all its contents, so files from an earlier
			' extract do not mix with this one.
			If Directory.Exists(sDirectory) Then
				Directory.Delete(sDirectory, True)
				Directory.CreateDirectory(sDirectory)
			Else
				Directory.CreateDirectory(sDirectory)
			End If

			bExtractOK = ziplib.DeCompress(sHBKPath, sDirectory)

			If bExtractOK Then
				filenames = Directory.GetFiles(sDirectory, "BRD*.ZIP")
				For Each filename In filenames
					bdirectory = filename.Substring(0, filename.Length - 4)
					Directory.CreateDirectory(bdirectory)

					' A zip is deleted only after it extracts successfully. A failure marks the
					' whole result False but the loop still tries the remaining board zips.
					bExtractOK = ziplib.DeCompress(filename, bdirectory)
					If bExtractOK Then
						File.Delete(filename)
					Else
						bErrors = True
					End If
				Next filename
			Else
				bErrors = True
			End If

			Return Not (bErrors)
		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False
	End Function
	Public Sub SelectScanById(ByVal ScanId As String)
		m_TreeForm.SelectScanById(ScanId)
	End Sub

	'Old hbk files did not have BRDA for A(Top)  BRDB for B (Bottom).
	'Added 0 to the front of the old names BRD1-2 changed to BRD01-02
	Private Function FixBoardDirectories(ByVal sFolderPath As String) As Boolean
		' Renames board folders to the names listed in HBOARD.DBF. Entries are paired with
		' DORROVEL.INF by matching both trimmed name fields, and renaming runs in two passes so
		' that a new name can never clash with an old folder that is still waiting to be renamed.
		Dim bFound As Boolean
		Dim hboardbytearray() As Byte, j As Integer, Count As Integer, hCount As Integer
		Dim Inf1Name(TBC_OPEN - 1) As String, Inf2Name(TBC_OPEN - 1) As String
		Dim i1Name(TBC_OPEN - 1) As String, bFolderPrev(TBC_OPEN - 1) As String, bFolderNew(TBC_OPEN - 1) As String
		Dim p As Integer, hp As Integer
		Dim sPrev As String
		Dim sNew As String, i2Name(TBC_OPEN - 1) As String

		Try
			ShowLoadStatus("Reading INF File...")

			If File.Exists(sFolderPath + "\DORROVEL.INF") Then
				hboardbytearray = My.Computer.FileSystem.ReadAllBytes(sFolderPath + "\DORROVEL.INF")


				' The INF data is read as zero-terminated fields starting at byte 32, in groups of
				' three: two name fields and a folder field. The inner loop measures the field
				' length hp up to the next zero byte or the end of the data.
				p = 32
				Count = 0 : j = 0 : hCount = 0

				While p < hboardbytearray.Length
					bFound = False : hp = 0
					While (p + hp >= hboardbytearray.Length) = False And bFound = False
						If hboardbytearray(p + hp) = 0 Then
							bFound = True
						Else
							hp = hp + 1
						End If
					End While

					Count = Count + 1
					Select Case Count
						Case 1
							Inf1Name(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p, hp)
							p = p + hp + 1
						Case 2
							Inf2Name(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p, hp)
							p = p + hp + 1
						Case 3
							' The folder field drops its first three bytes, and p skips hp + 3
							' rather than hp + 1. Example: a 5-byte field at p yields 2 characters
							' from p + 3, and the next field starts at p + 8.
							bFolderPrev(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p + 3, hp - 3)
							p = p + hp + 3
							j = j + 1
							Count = 0
					End Select
				End While

				hCount = j
			Else
				Return False
			End If

			ShowLoadStatus("Reading HBoard File...")

			If File.Exists(sFolderPath + "\HBOARD.DBF") Then
				hboardbytearray = My.Computer.FileSystem.ReadAllBytes(sFolderPath + "\HBOARD.DBF")

				' HBOARD records start at byte 546 and are 183 bytes apart (4 + 30 + 149). Each
				' holds a 4-byte folder id and two 30-byte names, so the second record starts at
				' 729.
				p = 546
				j = 0 : hp = 0
				While p + 64 <= hboardbytearray.Length
					bFound = False : hp = 0

					bFolderNew(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p, 4)
					p = p + 4
					i1Name(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p, 30)
					p = p + 30
					i2Name(j) = System.Text.Encoding.ASCII.GetString(hboardbytearray, p, 30)
					p = p + 149

					j = j + 1
				End While

				' Count now holds the number of HBOARD records and bounds the matching search
				' below; hCount holds the number of INF entries.
				Count = j
			Else
				Return False
			End If

			' First pass: each old BRD folder gets a trailing dash on its new name. If an INF
			' folder is missing or the dashed target already exists, the method returns False and
			' leaves folders renamed so far with their dash.
			For j = 0 To hCount - 1
				sPrev = bFolderPrev(j).Trim
				ShowLoadStatus("Renaming Folder BRD" + sPrev)

				If Directory.Exists(sFolderPath + "\BRD" + sPrev) Then
					bFound = False : hp = 0
					' Only the first HBOARD record whose two names match is used. An INF entry
					' with no match leaves its folder unchanged.
					While bFound = False And hp < Count
						If Inf1Name(j).Trim = i1Name(hp).Trim And Inf2Name(j).Trim = i2Name(hp).Trim Then
							sNew = bFolderNew(hp).Trim
							If Not Directory.Exists(sFolderPath + "\BRD" + sNew + "-") Then '-' may collide with sign component
								FileSystem.Rename(sFolderPath + "\BRD" + sPrev, sFolderPath + "\BRD" + sNew + "-")
								' The form is disabled while messages are pumped, so the user
								' cannot start another action halfway through a rename.
								Me.DoEvents(False)
							Else
								Return False
							End If
							bFound = True
						End If
						hp = hp + 1
					End While
				Else
					Return False
				End If
			Next j

			g_Dorrovel.DoEvents(True)

			' Second pass: a directory whose path has "BRD" as its 8th to 6th characters from the
			' end (BRD plus a four-character id and a dash) loses its last character. For example,
			' BRDxxxx- becomes BRDxxxx. An existing folder with the undashed name stops the method
			' with False.
			For Each Name As String In Directory.GetDirectories(sFolderPath)
				ShowLoadStatus("Renaming Folder " + Name)
				If Name.Substring(Name.Length - 8, 3) = "BRD" Then
					If Not Directory.Exists(Name.Substring(0, Name.Length - 1)) Then
						FileSystem.Rename(Name, Name.Substring(0, Name.Length - 1))
						Me.DoEvents(False)
					Else
						Return False
					End If
				End If
			Next

			ShowLoadStatus("")

			Return True

		Catch ex As Exception
			DisplayException(ex)
		End Try
		Return False

	End Function

	' *************************************************************************************************************
	' Extra menu options which are actually separate programs. This way, they can be debugged independently
	' *************************************************************************************************************
	Private Sub mnuToolsMaintenanceTracker3200SDiagnostics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsMaintenanceTracker3200SDiagnostics.Click
		Dim bTrackerArmError As Boolean
		Dim Err As TaltaRio.Prober.ProberError
		Dim sErr As String = ""
		Dim sHardwareDefaults() As String

		Try
			' On a two-head prober the Z motor power is switched off and the tracker routing is
			' set before the diagnostics tool runs. When the first optional-hardware entry equals
			' Tracker(8), the internal tracker is routed; otherwise the external one. Routing
			' errors are shown but do not stop the tool.
			sHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)
			If IsTwoHeadProber() Then
				DoScanZMotorPower(False)
				If g_Prober IsNot Nothing Then
					If g_OptHardware(0) = Tracker(8) Then
						Err = g_Prober.TrackerConnection(True, True, True, False, False, False, False, False, False)
						If Err <> 0 Then DisplayMessage(g_Prober.ErrorMessage(Err), MsgBoxStyle.OkOnly, "Model 3200S Diagnostics", True)
					Else
						Err = g_Prober.TrackerConnection(False, True, True, False, False, False, False, False, False)
						If Err <> 0 Then DisplayMessage(g_Prober.ErrorMessage(Err), MsgBoxStyle.OkOnly, "Model 3200S Diagnostics", True)
					End If
				End If
			End If

			' An open tracker connection is closed first so the external tool can reach the
			' device. Afterwards it is reopened with the stored hardware options and the signature
			' display is refreshed. If no tracker was open, none is opened afterwards.
			If g_Tracker Is Nothing Then
				DoShellCmd(Application.StartupPath + "\Tracker 3200S Diagnostics.exe")
			Else
				g_Tracker.Close(True)
				g_Tracker = Nothing
				DoShellCmd(Application.StartupPath + "\Tracker 3200S Diagnostics.exe")
				If InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), sErr, bTrackerArmError, ConvertToInteger(g_OptHardware(15)) + 1, True) Then
					GetSignatureFromTracker()
				End If
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
		' Placed after the Try block, so the Z motor power comes back on even when the diagnostics
		' or the tracker reinit threw.
		If IsTwoHeadProber() Then DoScanZMotorPower(True)
	End Sub
	' *************************************************************************************************************
	' Extra menu options which are actually separate programs. This way, they can be debugged independently
	' *************************************************************************************************************
	Private Sub mnuToolsMaintenanceProberDiagnostics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsMaintenanceProberDiagnostics.Click
		Dim Err As Integer
		Dim bTrackerArmError As Boolean
		Dim iProberType As Integer
		Dim sGrabber As String
		Dim sErr As String = ""
		Dim sHardwareDefaults() As String
		Dim bTracker As Boolean, bProber As Boolean

		Try

			sHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)
			' An out-of-range prober type index falls back to entry 0 of the Prober list.
			iProberType = ConvertToInteger(sHardwareDefaults(2))

			If iProberType > Prober.Length - 1 Then iProberType = 0

			' Records which devices were open, then closes both so the diagnostics program has the
			' hardware to itself. Only those devices are reopened afterwards, in the order prober,
			' then tracker.
			bTracker = False
			If Not g_Tracker Is Nothing Then
				bTracker = True
				g_Tracker.Close(True)
				g_Tracker = Nothing
			End If
			bProber = False
			If Not g_Prober Is Nothing Then
				bProber = True
				g_Prober.Close()
				g_Prober = Nothing
			End If
			DoShellCmd(Application.StartupPath + "\ProberDiagnostics.exe")
			If bProber Then
				' The grabber name comes from hardware default 34, unless default 3 is "5" or "6",
				' which forces "Pixelink".
				sGrabber = sHardwareDefaults(34)
				If sHardwareDefaults(3) = "5" Or sHardwareDefaults(3) = "6" Then
					sGrabber = "Pixelink"
				End If
				Err = InitProber(sHardwareDefaults(2), sHardwareDefaults(5), sHardwareDefaults(7), sHardwareDefaults(22), ConvertToBoolean(sHardwareDefaults(17)), ConvertToBoolean(sHardwareDefaults(19)), ConvertToBoolean(sHardwareDefaults(20)), ConvertToBoolean(sHardwareDefaults(21)), sHardwareDefaults(23), sHardwareDefaults(24), sHardwareDefaults(25), sHardwareDefaults(26), sErr, sHardwareDefaults(0), ConvertToBoolean(sHardwareDefaults(29)), sHardwareDefaults(3), ConvertToInteger(sHardwareDefaults(32)), False, ConvertToBoolean(g_OptHardware(31)), sGrabber, "")
				' The prober is homed only after InitProber returns 0.
				If Err = 0 Then
					m_ProberForm.ProberInitHome(True, True)
				End If
			End If

			If bTracker Then
				If InitTracker(g_OptHardware(0), g_OptHardware(1), g_OptHardware(4), getLoopCalcFilename(g_OptHardware(0), g_OptHardware(1), g_OptHardware(2), True), sErr, bTrackerArmError, ConvertToInteger(g_OptHardware(15)) + 1, True) Then
					GetSignatureFromTracker()
				End If
			End If
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Sets Enabled to the argument while pending window messages are processed, then always
	''' re-enables the form. Passing False blocks user input during the pump; True leaves the form
	''' usable.
	''' </summary>
	Public Sub DoEvents(Optional ByVal bDisable As Boolean = False)
		Me.Enabled = bDisable
		Application.DoEvents()
		Me.Enabled = True
	End Sub
	Private Sub frmDorrovel_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
		' The splash screen stays up until the tree has its default selection. Both camera
		' configurations are loaded before the prober form refreshes its camera focus.
		m_TreeForm.SetDefaultSelection()
		frmSplash.Close()
		frmSplash.Dispose()

		LoadCameraConfig(1)
		LoadCameraConfig(2)
		m_ProberForm.UpdateCameraFocus()
	End Sub
	Private Sub mnuHelpTutorialTracker3200S_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpTutorialTracker3200S.Click
		Dim sPath As String = Application.StartupPath + "\Documents\Workstation Tutorial Tracker 3200S.PDF"
		DisplayPDFFile(sPath)
	End Sub

	Private Sub mnuHelpTutorialsModel32_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpTutorialsModel32.Click
		Dim sPath As String = Application.StartupPath + "\Documents\Workstation Tutorial Model 32.PDF"
		DisplayPDFFile(sPath)
	End Sub
	Private Sub DisplayPDFFile(ByVal sFilePath As String)
		Try
			' A missing file shows its path in a message. Any error from starting the viewer is
			' reported as needing Acrobat Reader, whatever the actual cause.
			If IO.File.Exists(sFilePath) Then
				Diagnostics.Process.Start(sFilePath)
			Else
				DisplayMessage(sFilePath + " file not found", MsgBoxStyle.OkOnly, "Workstation Tutorial", False)
			End If
		Catch ex As Exception
			DisplayMessage("Install Acrobat Reader to display the Workstation Tutorial", MsgBoxStyle.OkOnly, "Workstation Tutorial", True)
		End Try
	End Sub
	Private Sub mnuHelpLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpLicense.Click
		Try
			Help.ShowHelp(Me, Application.StartupPath + "/" + g_HelpFile, HelpNavigator.TopicId, "3225")
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	Public Sub UpdateImagePaneOnLoadBoard()
		Try
			' Errors from the image pane are shown here rather than passed to the caller.
			' SignatureTrackerRealtime below has no handler, so its exceptions reach the caller.
			m_ImageForm.UpdateImagePaneOnLoadBoard()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	Public Sub SignatureTrackerRealtime(ByVal bEnable As Boolean)
		m_SignatureForm.SignatureTrackerRealtime(bEnable)
	End Sub
	Private Sub TrackerDisableEnable()
		Dim sHardwareDefaults() As String

		Dim sErr As String = ""

		Try
			sHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)

			' The menu caption is the connection state: "&Tracker Connect" means currently
			' disconnected. Disconnecting when no tracker is open shows a message but still
			' switches the caption to Connect.
			If mnuActionsTrackerDisable.Text = "&Tracker Connect" Then
				Call SetStatusMessage("Connecting Tracker", False)
				ConnectHardware(Nothing, sHardwareDefaults, False, Nothing, False)
				mnuActionsTrackerDisable.Text = "&Tracker Disconnect"
				Call SetStatusMessage("", False)
			Else
				Call SetStatusMessage("Disconnecting Tracker", False)
				If g_Tracker IsNot Nothing Then
					g_Tracker.Close(True)
					g_Tracker = Nothing
				Else
					DisplayMessage("Tracker is not connected!", MsgBoxStyle.OkOnly, "Disconnect Tracker", False)
				End If
				mnuActionsTrackerDisable.Text = "&Tracker Connect"
				Call SetStatusMessage("", False)
			End If

			' Runs after either branch so the signature title and the signature form's tracker
			' state follow the new connection.
			SetSigantureTitle()
			m_SignatureForm.InitTracker()

		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	Private Sub mnuActionsTrackerDisable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuActionsTrackerDisable.Click
		TrackerDisableEnable()
	End Sub

#Region "Database Import/Convert Functions"

	Private Sub mnuImportSOLRAZO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportSOLRAZO.Click
		Try
			' m_dbName is appended after a space as the tool's argument. The open database is
			' closed first so the external importer gets the file, then it is compacted and
			' reloaded once the tool returns.
			Dim sFilePath As String = Application.StartupPath + "\WorkstationImport.exe " + m_dbName
			If Not g_Board Is Nothing Then
				CloseDatabase(False)
			End If
			DoShellCmd(sFilePath)
			Me.Update()
			CompactDatabase(m_dbName, True, True)
			Call LoadFromDatabase(False, False)
			g_Dorrovel.Focus()
			EnableFileMenuItems(True)
			Me.Activate()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
	Private Sub mnuImportEvreniaXML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportEvreniaXML.Click
		Try
			' Same sequence as the SOLRAZO import, with "[NEW]" placed before the database name on the
			' command line.
			Dim sFilePath As String = Application.StartupPath + "\LanmeRo.exe [NEW] " + m_dbName
			If Not g_Board Is Nothing Then
				CloseDatabase(False)
			End If
			DoShellCmd(sFilePath)
			Me.Update()
			CompactDatabase(m_dbName, True, True)
			Call LoadFromDatabase(False, False)
			g_Dorrovel.Focus()
			EnableFileMenuItems(True)
			Me.Activate()
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

#End Region

	Private Sub mnuFileConvertSystemDBF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileConvertSystemDBF.Click
		Try
			' Overwrites m_dbName with "Convert" and loads with True as the second argument,
			' unlike the imports; later imports then pass "Convert" as their database argument.
			m_dbName = "Convert"
			Call LoadFromDatabase(False, True)
			g_Dorrovel.Focus()
			EnableFileMenuItems(True)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub
End Class
