Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class DorrovelTracker

#Region "Private Constants"
#End Region 'Private Constants

#Region "Private Types"
#End Region 'Private Types

#Region "Private Variables"
#End Region 'Private Variables

#Region "Private Enumerations"
#End Region 'Private Enumerations

#Region "Private Functions"
#End Region 'Private Functions

#Region "Methods"
	''' <summary>Calibrates the instrument.</summary>
	''' <remarks>This function calibrates the instrument with the current configuration and returns any resistance range out of calibration tolerance in the sCalErrors TextBox.</remarks>
	Public Function Calibrate(ByRef sCalErrors As TextBox, Optional ByRef sStatus As TextBox = Nothing, Optional ByVal swLogFile As StreamWriter = Nothing) As TrackerError
		Try
			' This check comes before the type dispatch, so an uninitialized object reports
			' NotInit even for types that never support calibration.
			If gbInit = False Then Return TrackerError.NotInit

			' Only routes by instrument type; the chosen helper does the calibration and its
			' TrackerError is returned unchanged. TrackerAnyUSB is not listed here and falls to
			' Case Else.
			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack
					Return TrackerError.FunctionNotSupported
				Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800
					Return CalibratePXIAnd30And2800(sCalErrors, sStatus, swLogFile)
				Case TrackerType.Tracker32, TrackerType.Tracker3200S
					Return Calibrate32and3200S(sCalErrors, sStatus, swLogFile)
				Case TrackerType.Tracker3200SHV
					Return Calibrate3200SHV(sCalErrors, sStatus, swLogFile)
				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker
				Case Else
					Return TrackerError.InvalidTacker
			End Select

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Downloads the firmware into the volative memory on the device.</summary>
	''' <remarks>This function downloads the firmware into the volative memory on the device. The file path should indicate a full path and file name to a BITX file.</remarks>
	Public Function DownloadFirmware(ByVal sFilePath As String) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit

			' Both supported branches make the same PXIInterface.DownloadFirmware call; the second
			' list includes TrackerAnyUSB, which Calibrate rejects.
			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack
					Return TrackerError.FunctionNotSupported
				Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800
					PXIInterface.DownloadFirmware(sFilePath)
				Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
					PXIInterface.DownloadFirmware(sFilePath)
				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker
				Case Else
					Return TrackerError.InvalidTacker
			End Select

			' Reached only when the download call returns without throwing; any exception from it
			' becomes SoftwareError below, so no device-level result is passed back.
			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Sends a command to the instrument.</summary>
	''' <remarks>The lpVoid points to a buffer that includes a 2 byte integer that specifies the number of bytes in the command packet followed by the command packet.  On output the response packet will of data will be in the same buffer and the length of the response paket will be given by the first two bytes in the response packet.</remarks>
	Public Function SendCommand(ByVal baCommand() As Byte, ByVal iCommandLength As Short, ByRef baResponse() As Byte, ByRef iResponseSize As Short, Optional ByRef iStatus As Short = Nothing, Optional ByRef iError As Short = Nothing) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit

			' Declared with an upper bound of 8192, so each buffer holds 8193 bytes, indices 0 to
			' 8192.
			Dim lbytTemp1(8192) As Byte 'For the instrument start of message
			Dim lbytTemp2(8192) As Byte 'For the instrument start of message
			Dim lintIndex As Integer
			Dim liTempReturn As Integer
			Dim lsiTemp1 As Short
			Dim lsiBytesToRead As Short
			Dim ltseTempError As TrackerError

			' Only ProTrack implements raw commands; the other types return FunctionNotSupported
			' or InvalidTacker without touching a port.
			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack
					If tpPort = TrackerPort.None Then
						Return TrackerError.InvalidPort
					ElseIf tpPort = TrackerPort.GPIB Then
						Return TrackerError.InvalidPort
					ElseIf tpPort = TrackerPort.USB Then
						iResponseSize = 0
						' Starts as the buffer capacity; after the write-read call, the copy loop
						' and iResponseSize take whatever value it then holds as the number of
						' bytes received.
						lsiBytesToRead = (8192)

						' Prefixes the packet with its length, low byte first: a 300-byte command
						' gives 300 Mod 256 = 44 and Int(300/256) = 1.
						lbytTemp1(0) = (iCommandLength Mod 256)
						lbytTemp1(1) = Int(iCommandLength / 256)

						' Copies the command after the two length bytes, so byte k of baCommand
						' lands at index k+2 and iCommandLength + 2 bytes go out.
						For lintIndex = 2 To iCommandLength + 1
							lbytTemp1(lintIndex) = baCommand((lintIndex - 2))
						Next lintIndex

						' One combined call writes the prefixed packet and reads the reply into
						' lbytTemp2; any return value other than 1 is reported as Write.
						liTempReturn = USBInterface.HUSBIWriteRead(lsiTemp1, lbytTemp1(0), iCommandLength + 2, lbytTemp2(0), lsiBytesToRead)
						If (liTempReturn <> 1) Then Return TrackerError.Write

						' The reply uses the same layout: bytes 0-1 hold the length, byte 2 the
						' status, byte 3 the error code, and the payload starts at byte 4.
						iStatus = lbytTemp2(2)
						iError = lbytTemp2(3)

						' baResponse is not resized here, so the caller must pass an array large
						' enough for the payload.
						For lintIndex = 0 To lsiBytesToRead - 5
							baResponse(lintIndex) = lbytTemp2(lintIndex + 4)
						Next lintIndex

						' Subtracts the four header bytes, so a 10-byte reply gives a response
						' size of 6.
						iResponseSize = lsiBytesToRead - 4

						' Bit 0 of the status flags an instrument error; codes 1 to 4 map to
						' specific errors, and any other code with the bit set falls through to
						' return None.
						If (iStatus And (&H1S)) = &H1S Then
							Select Case iError
								Case 1
									Return TrackerError.StatusInvalidParameters
								Case 2
									Return TrackerError.StatusInvalidCommand
								Case 3
									Return TrackerError.StatusSTAR
								Case 4
									Return TrackerError.StatusMaxV
							End Select
						End If
					Else
						iResponseSize = 0

						lbytTemp1(0) = (iCommandLength Mod 256)
						lbytTemp1(1) = Int(iCommandLength / 256)

						For lintIndex = 2 To iCommandLength + 1
							lbytTemp1(lintIndex) = baCommand((lintIndex - 2))
						Next lintIndex

						lsiTemp1 = 0
						' The HPI path splits the exchange into steps: write, signal done with an
						' interrupt, wait in DataReady, then read.
						liTempReturn = piTracker.HPIWrite(lsiTemp1, lbytTemp1, iCommandLength + 2) ' +2 for the iCommandLength
						If (liTempReturn <> 1) Then Return TrackerError.Write

						liTempReturn = piTracker.HPIDoneAndIrq()
						If (liTempReturn <> 1) Then Return TrackerError.Write

						' DataReady polls the status for up to about 16 seconds; a Timeout or
						' SoftwareError from it is passed straight back.
						ltseTempError = DataReady()
						If (ltseTempError <> TrackerError.None) Then Return ltseTempError

						lsiBytesToRead = 2
						' Reads only the two length bytes first, so the full read size is known
						' before the second read.
						liTempReturn = piTracker.HPIRead(lsiTemp1, lbytTemp1, lsiBytesToRead) 'Read the length
						If (liTempReturn <> 1) Then Return TrackerError.Read

						' Rebuilds the little-endian length: bytes 44 and 1 give 1*256 + 44 = 300.
						lsiBytesToRead = (lbytTemp1(1) * 256) + lbytTemp1(0)

						' 8190 plus the 2 length bytes is 8192, the last index of lbytTemp1; a
						' longer reply returns TooManyBytes without reading it or calling HPIDone.
						If lsiBytesToRead <= 8190 Then
							lsiBytesToRead = lsiBytesToRead + 2 'We want to read the length bytes also
							liTempReturn = piTracker.HPIRead(lsiTemp1, lbytTemp1, lsiBytesToRead)
							If (liTempReturn <> 1) Then Return TrackerError.Read

							' The second read starts again at the length bytes, so status and
							' error sit at indices 2 and 3, as on the USB path.
							iStatus = lbytTemp1(2)
							iError = lbytTemp1(3)

							For lintIndex = 0 To lsiBytesToRead - 5
								baResponse(lintIndex) = lbytTemp1(lintIndex + 4)
							Next lintIndex

							' Here lsiBytesToRead already includes the length bytes, so a 300-byte
							' reply gives 302 - 4 = 298.
							iResponseSize = lsiBytesToRead - 4
						Else
							Return TrackerError.TooManyBytes
						End If

						' Ends the HPI exchange after the read; because this runs before the
						' status check, the exchange is closed even when the instrument reports an
						' error.
						liTempReturn = piTracker.HPIDone()
						If (liTempReturn <> 1) Then Return TrackerError.Read

						If (iStatus And (&H1S)) = &H1S Then
							Select Case iError
								Case 1
									Return TrackerError.StatusInvalidParameters
								Case 2
									Return TrackerError.StatusInvalidCommand
								Case 3
									Return TrackerError.StatusSTAR
								Case 4
									Return TrackerError.StatusMaxV
							End Select
						End If
					End If

					Return TrackerError.None

				Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800

					Return TrackerError.FunctionNotSupported
				Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
					'This function is not utilized in the Tracker32 and Tracker3200S
					'Utilize each different function instead

					Return TrackerError.FunctionNotSupported
				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker

				Case Else
					Return TrackerError.InvalidTacker
			End Select

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Determines if data is ready to be read by the PC.</summary>
	''' <remarks>This function checks to see if data is ready. Has a timeout time of 15 seconds.</remarks>
	Public Function DataReady() As TrackerError
		Try
			Dim lbTimeOut As Boolean = True
			Dim ldTimerCounter As Double
			Dim lbFlag As Long
			Dim liError As TrackerError = TrackerError.None

			' Polls once per second; the body runs before the condition is tested, so at least one
			' status read and one sleep always happen.
			Do
				lbFlag = piTracker.HPIStatus
				' Keeps bits 64 and 8; data is ready only when 64 is set and 8 is clear, so a
				' status of 72 keeps waiting while 64 or 65 ends the loop.
				lbFlag = lbFlag And (64 + 8)

				If lbFlag = 64 Then lbTimeOut = False

				' The sleep also runs on the pass that sees ready data, so even an immediate ready
				' costs one second.
				System.Threading.Thread.Sleep(1000)

				' The counter runs from 1 to 16 and the loop continues while it is at most 15,
				' which allows up to 16 polls and about 16 seconds before Timeout.
				ldTimerCounter = ldTimerCounter + 1
			Loop While (ldTimerCounter <= 15 And lbTimeOut = True)

			If lbTimeOut = True Then
				Return TrackerError.Timeout
			End If

			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Converts a string to the resistance number that corresponds to the string.</summary>
	''' <remarks>
	'''     This function converts a resistance string into a resistance number.  If the resistance string
	'''     is supported in the Resistance array then the matching Number will be returned. If a matching
	'''     resistance string is not found then -1 will be returned.
	'''     <para>Example: Resistance "50" will return a resistance number of 2.</para>
	''' </remarks>
	Public Function ConvertToResistanceNumber(ByVal sResistance As String, ByRef iResistanceNumber As Short) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit

			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported

				Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S
					' UCase makes the match case-insensitive, so "1k" and "low" also match.
					Select Case UCase(sResistance)
						Case "10"
							iResistanceNumber = 0
						Case "20"
							iResistanceNumber = 1
						Case "50"
							iResistanceNumber = 2
						Case "100"
							iResistanceNumber = 3
						Case "200"
							iResistanceNumber = 4
						Case "500"
							iResistanceNumber = 5
						Case "1K"
							iResistanceNumber = 6
						Case "2K"
							iResistanceNumber = 7
						Case "5K"
							iResistanceNumber = 8
						Case "10K"
							iResistanceNumber = 9
						Case "20K"
							iResistanceNumber = 10
						Case "50K"
							iResistanceNumber = 11
						Case "100K"
							iResistanceNumber = 12
						' From 13 onward the numbers do not follow resistance order: "54" is 13,
						' and "LOW", "MED1" and "MED2" are 16 to 18.
						Case "54"
							iResistanceNumber = 13
						Case "1.2K"
							iResistanceNumber = 14
						Case "27K"
							iResistanceNumber = 15
						Case "LOW"
							iResistanceNumber = 16
						Case "MED1"
							iResistanceNumber = 17
						Case "MED2"
							iResistanceNumber = 18
						' An unknown name gives -1 while the function still returns None, so
						' callers must check the number as well as the return code.
						Case Else
							iResistanceNumber = -1
					End Select

				' Same as the standard table up to "100K" = 12, then continues with larger
				' resistances in place of entries 13 to 18 above.
				Case TrackerType.Tracker3200SHV
					Select Case UCase(sResistance)
						Case "10"
							iResistanceNumber = 0
						Case "20"
							iResistanceNumber = 1
						Case "50"
							iResistanceNumber = 2
						Case "100"
							iResistanceNumber = 3
						Case "200"
							iResistanceNumber = 4
						Case "500"
							iResistanceNumber = 5
						Case "1K"
							iResistanceNumber = 6
						Case "2K"
							iResistanceNumber = 7
						Case "5K"
							iResistanceNumber = 8
						Case "10K"
							iResistanceNumber = 9
						Case "20K"
							iResistanceNumber = 10
						Case "50K"
							iResistanceNumber = 11
						Case "100K"
							iResistanceNumber = 12
						Case "200K"
							iResistanceNumber = 13
						Case "500K"
							iResistanceNumber = 14
						Case "1M"
							iResistanceNumber = 15
						Case Else
							iResistanceNumber = -1
					End Select

				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker
				Case Else
					Return TrackerError.InvalidTacker
			End Select

			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Converts a resistance number to the corresponding resistance string.</summary>
	''' <remarks>
	'''     This function converts a resistance number into the resistance description string. The
	'''     resistance number should match one of the resistance numbers from the Resistance array.
	'''     <para>Example: Resistance number 2 will return a resistance of "50".</para>
	''' </remarks>
	Public Function ConvertToResistanceString(ByVal iResistanceNumber As Short, ByRef sResistance As String) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit

			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S

					' The number is not range-checked: anything outside the array, including -1
					' from ConvertToResistanceNumber, throws and comes back as SoftwareError.
					sResistance = Resistance(iResistanceNumber)
				Case TrackerType.Tracker3200SHV
					sResistance = ResistanceHV(iResistanceNumber)
				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker
				Case Else
					Return TrackerError.InvalidTacker
			End Select

			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Converts a frequency string into the corresponding frequency number.</summary>
	''' <remarks>
	'''     This function converts a frequency into the corresponding number from the Frequency array.
	'''     This number is used to set the frequency in a number of other functions. This function
	'''     will verify that this frequency is valid for the specified configuration, but it will not
	'''     verify that the instrument currently supports this frequency.  It is possible through other
	'''     functions to change the configuration to support other frequencies. If the validation
	'''     function TRK_iVerifyTrackerConfig is called after calling this function then the number
	'''     returned from this function can be used to verify if the frequency requested is available
	'''     on the current configuration.
	'''     <para>Example: A frequency of 20 Hz would return 0.</para>
	''' </remarks>
	Public Function ConvertToFrequencyNumber(ByVal sFrequency As String, ByRef iFrequencyNumber As Short) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit


			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
					' No UCase here, so "1k" matches no case and gives -1.
					Select Case sFrequency
						Case "20"
							iFrequencyNumber = 0
						Case "30"
							iFrequencyNumber = 1
						Case "40"
							iFrequencyNumber = 2
						Case "50"
							iFrequencyNumber = 3
						Case "60"
							iFrequencyNumber = 4
						Case "70"
							iFrequencyNumber = 5
						Case "80"
							iFrequencyNumber = 6
						Case "90"
							iFrequencyNumber = 7
						Case "100"
							iFrequencyNumber = 8
						Case "110"
							iFrequencyNumber = 9
						Case "120"
							iFrequencyNumber = 10
						Case "130"
							iFrequencyNumber = 11
						Case "140"
							iFrequencyNumber = 12
						Case "150"
							iFrequencyNumber = 13
						Case "160"
							iFrequencyNumber = 14
						Case "170"
							iFrequencyNumber = 15
						Case "180"
							iFrequencyNumber = 16
						Case "190"
							iFrequencyNumber = 17
						Case "200"
							iFrequencyNumber = 18
						Case "300"
							iFrequencyNumber = 19
						Case "400"
							iFrequencyNumber = 20
						Case "500"
							iFrequencyNumber = 21
						Case "600"
							iFrequencyNumber = 22
						Case "700"
							iFrequencyNumber = 23
						Case "800"
							iFrequencyNumber = 24
						Case "900"
							iFrequencyNumber = 25
						Case "1K"
							iFrequencyNumber = 26
						Case "1.1K"
							iFrequencyNumber = 27
						Case "1.2K"
							iFrequencyNumber = 28
						Case "1.3K"
							iFrequencyNumber = 29
						Case "1.4K"
							iFrequencyNumber = 30
						Case "1.5K"
							iFrequencyNumber = 31
						Case "1.6K"
							iFrequencyNumber = 32
						Case "1.7K"
							iFrequencyNumber = 33
						Case "1.8K"
							iFrequencyNumber = 34
						Case "1.9K"
							iFrequencyNumber = 35
						Case "2K"
							iFrequencyNumber = 36
						Case "3K"
							iFrequencyNumber = 37
						Case "4K"
							iFrequencyNumber = 38
						Case "5K"
							iFrequencyNumber = 39
						' An unmatched string gives -1 while the function still returns None, so
						' callers must check the number as well as the return code.
						Case Else
							iFrequencyNumber = -1
					End Select

				' Tracker5100DS accepts only "200", numbered 0; anything else gives -1, and None
				' is returned either way.
				Case TrackerType.Tracker5100DS
					Select Case sFrequency
						Case "200"
							iFrequencyNumber = 0
						Case Else
							iFrequencyNumber = -1
					End Select
				Case Else
					Return TrackerError.InvalidTacker
			End Select

			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function

	''' <summary>Converts a frequency number to a frequency string.</summary>
	''' <remarks>
	'''     This function converts a frequency number into the corresponding frequency string from the Frequency array.
	'''     <para>Example: A frequency number of 1 will return a frequency of "30", provided sFrequency = "30".</para>
	''' </remarks>
	Public Function ConvertToFrequencyString(ByVal iFrequencyNumber As Short, ByRef sFrequency As String) As TrackerError
		Try
			If gbInit = False Then Return TrackerError.NotInit


			Select Case ttTracker
				Case TrackerType.None
					Return TrackerError.FunctionNotSupported
				Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV

					' Frequency is indexed directly, so an out-of-range number throws and is
					' returned as SoftwareError. Tracker5100DS, which ConvertToFrequencyNumber
					' supports, is rejected here.
					sFrequency = Frequency(iFrequencyNumber)
				Case TrackerType.Tracker5100DS
					Return TrackerError.InvalidTacker
				Case Else
					iFrequencyNumber = -1
					Return TrackerError.InvalidTacker
			End Select

			Return TrackerError.None

		Catch ex As Exception
			exError = ex
			Return TrackerError.SoftwareError
		End Try
	End Function
#End Region 'Methods

End Class
