''' <summary>
''' Decodes the tracker and prober activation codes stored under the current user's registry. Each
''' code yields an activation mode, an expiry date, a serial number, feature flags and a run of
''' two-character CAD reader codes, all held in module-level fields that the rest of the program
''' reads through the Get functions. ActivateSoftware must run first: it resets that state, reads
''' both codes and passes each code of a valid length to ProcessActivationCode, which unscrambles
''' every character by its position and dispatches to the 30- or 34-character layout.
''' VerifyActivation runs afterwards and compares the decoded expiry dates with the build number of
''' the running version, today's date and the file times of installed CAD components, downgrading
''' modes or clearing CAD flags and showing messages as it goes. SetFullMode skips decoding and
''' switches everything on with an unlimited expiry.
''' </summary>
Module Activation
    ''' <summary>
    ''' Offset subtracted from every character during unscrambling in DecryptCharacterToByte;
    ''' VerifyActivation also uses the same value as an index into g_OptGeneral.
    ''' </summary>
    Private Const ciWrap As Integer = 13
    ''' <summary>
    ''' Licence level taken from the decoded first character of a code: A gives Demo, B Evaluation,
    ''' C Tester, D Developer and E GoldDisk. None means there was no code of a valid length, or
    ''' VerifyActivation cut the product off.
    ''' </summary>
    Enum ActivationMode
        None
        Developer
        Tester
        Demo
        Evaluation
        GoldDisk
    End Enum
    ''' <summary>
    ''' Modes and expiry dates are kept per product: decoding a tracker code writes only the tracker
    ''' fields and a prober code only the prober fields.
    ''' </summary>
    Private amTrackerMode As ActivationMode
    Private amProberMode As ActivationMode
    ''' <summary>
    ''' Feature flags are shared by both codes and decoding only ever sets them True, so after
    ''' ActivateSoftware they hold the union of the features granted by the tracker code and the
    ''' prober code.
    ''' </summary>
    Private bLibrary As Boolean
    Private bCADViewer As Boolean
    Private bCADImport As Boolean
    Private bPrototype As Boolean
    Private bNFSA As Boolean
    Private bTwoHeadedProber As Boolean
    Private bRemoteControl As Boolean
    Private bL3Scope As Boolean
    Private bNIScope As Boolean
    Private bEME As Boolean
    Private bAccessRF As Boolean
    Private bWorkstationSDK As Boolean
    Private bFixed2Pin As Boolean
    Private bVariable2Pin As Boolean
    Private bAutoAlign As Boolean
    Private bCADCCFiles As Boolean
    Private bProberSDK As Boolean
    ''' <summary>
    ''' Per-product expiry: reset to Today, replaced by a decoded date, or set to the largest Date
    ''' by SetFullMode.
    ''' </summary>
    Private dTrackerExpirationDate As Date
    Private dProberExpirationDate As Date
    ''' <summary>
    ''' Concatenated two-character reader codes from every decoded code; decoding appends to it per
    ''' code, while SetFullMode assigns it outright.
    ''' </summary>
    Private sCADReaderCodes As String
    ''' <summary>
    ''' Serial numbers with any 'Y' terminator already removed; empty until a code is decoded.
    ''' </summary>
    Private sTrackerSerialNumber As String
    Private sProberSerialNumber As String
    ''' <summary>
    ''' Set when a CAD feature bit is decoded, True if it came from the prober code and False if
    ''' from the tracker code. VerifyActivation uses them to choose which product's expiry is
    ''' compared with the CAD component file times. ActivateSoftware does not reset them.
    ''' </summary>
    Private bProberCADCAM As Boolean
    Private bProberCADOCX As Boolean
    ''' <summary>
    ''' Only VerifyActivation sets this, True when the CAD executable is found and False when
    ''' neither CAD import nor CC files is licensed.
    ''' </summary>
    Private bCAMCADPro As Boolean
    ''' <summary>
    ''' Entry point for decoding: it clears the state, then decodes the tracker code before the
    ''' prober code. Because the prober code is processed second, it overrides the tracker code's
    ''' value wherever both write the same field, such as bProberCADCam. Errors are reported through
    ''' DisplayException, and the state is left as far as decoding got.
    ''' </summary>
    Public Sub ActivateSoftware()
        Dim baConvertedCharacters(34) As Byte
        Dim sTrackerActivationCode, sProberActivationCode As String
        Try
            ' Reset happens before reading the registry so that a removed or shortened code cannot
            ' leave modes, expiry dates or serials from an earlier call. The flags cleared here
            ' are the ones set by the 30-character layout and some of the 34-character ones.
            amTrackerMode = ActivationMode.None
            amProberMode = ActivationMode.None
            bLibrary = False
            bCADViewer = False
            bCADImport = False
            bPrototype = False
            bNFSA = False
            bTwoHeadedProber = False
            bRemoteControl = False
            bFixed2Pin = False
            bVariable2Pin = False
            bAutoAlign = False
            bProberSDK = False
            bCADCCFiles = False
            ' With no code, the expiry becomes Today while the mode stays None, so
            ' VerifyActivation's Demo and Evaluation checks never see it.
            dTrackerExpirationDate = Today
            dProberExpirationDate = Today
            sCADReaderCodes = ""
            sTrackerSerialNumber = ""
            sProberSerialNumber = ""
            ' Both codes come from the General section of HKEY_CURRENT_USER through GetRegKey.
            sTrackerActivationCode = GetRegKey("General", "", "TrackerActivation", Microsoft.Win32.Registry.CurrentUser)
            sProberActivationCode = GetRegKey("General", "", "ProberActivation", Microsoft.Win32.Registry.CurrentUser)
            ' Only lengths 30 and 34 are decoded. Any other length, including an empty value,
            ' leaves that product at None with Today as its expiry.
            If sTrackerActivationCode.Length = 30 Or sTrackerActivationCode.Length = 34 Then
                ProcessActivationCode(sTrackerActivationCode, True)
            End If
            If sProberActivationCode.Length = 30 Or sProberActivationCode.Length = 34 Then
                ProcessActivationCode(sProberActivationCode, False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each character is unscrambled into a value from 0 to 35 using its own position, so the same
    ''' character decodes differently at different places. The layout is then chosen by length. The
    ''' buffer has 35 slots, which is enough for the 34-character layout, and any character outside
    ''' 0-9 and A-Z becomes 0.
    ''' </summary>
    Private Sub ProcessActivationCode(ByVal sActivationCode As String, ByVal bTracker As Boolean)
        Dim baConvertedCharacters(34) As Byte
        For i As Integer = 0 To sActivationCode.Length - 1
            baConvertedCharacters(i) = DecryptCharacterToByte(sActivationCode.Chars(i), i)
        Next
        If sActivationCode.Length = 30 Then
            ActivateCode30(baConvertedCharacters, bTracker)
        End If
        If sActivationCode.Length = 34 Then
            ActivateCode34(baConvertedCharacters, bTracker)
        End If
    End Sub
    ''' <summary>
    ''' Layout of a 30-character code: slot 0 holds the mode letter, 1 the feature bits, 2 the
    ''' expiry day, 3 the year and month packed together, 4 a product letter for the serial, 5 to 24
    ''' the serial, and 25 to 29 five CAD reader indices. Any exception, such as an impossible date,
    ''' is reported and stops decoding at that point, so the features, readers and serial after it
    ''' keep their reset values.
    ''' </summary>
    Private Sub ActivateCode30(ByVal baConvertedCharacters() As Byte, ByVal bTracker As Boolean)
        Try
            Dim iReader1 As Integer
            Dim iReader2 As Integer
            Dim iReader3 As Integer
            Dim iReader4 As Integer
            Dim iReader5 As Integer
            Dim l As Integer
            Dim iExpirationDay As Integer
            Dim iExpirationMonth As Integer
            Dim iFeatureCode As Integer
            Dim iExpirationYear As Integer
            Dim dExpirationDate As Date
            Dim sReaderCodes As String = ""
            Dim sSerialNumber As String
            ''Create Date
            Select Case DecryptByteToCharacter(baConvertedCharacters(0), 0)
                ' Every decoded value is turned back into a character by DecryptByteToCharacter
                ' and then into a number by the rule below, which gives 0 to 9 for digits and 10
                ' to 35 for letters. Cases A to E differ only in the mode they assign. Any other
                ' letter leaves the mode and expiry untouched, but the features and serial below
                ' are still decoded.
                Case "A"c
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
                    ' The day is the value plus one, so 'F' (15) gives day 16. Value 35 comes back
                    ' as '-', which reads as 45 - 48 = -3 and gives day -2, and New DateTime
                    ' rejects that.
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationDay = l + 1
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    ' Slot 3 packs year and month together: the year is value \ 12 added to the
                    ' base year, and the month is value mod 12 + 1. For example, value 25 adds 2
                    ' to the base year and gives month 25 mod 12 + 1 = 2.
                    iExpirationYear = ConvertToInteger(Int(ConvertToDouble(l) / 12)) + 2005
                    iExpirationMonth = ConvertToInteger(Int(l Mod 12)) + 1
                    ' New DateTime throws when the day is past the end of the month, which is
                    ' possible because one character allows days up to 35. The Catch then ends
                    ' decoding of this code.
                    dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Demo
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Demo
                    End If
                Case "B"c
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationDay = l + 1
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationYear = ConvertToInteger(Int(ConvertToDouble(l) / 12)) + 2005
                    iExpirationMonth = ConvertToInteger(Int(l Mod 12)) + 1
                    dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Evaluation
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Evaluation
                    End If
                Case "C"c
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationDay = l + 1
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationYear = ConvertToInteger(Int(ConvertToDouble(l) / 12)) + 2005
                    iExpirationMonth = ConvertToInteger(Int(l Mod 12)) + 1
                    dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Tester
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Tester
                    End If
                Case "D"c
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationDay = l + 1
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationYear = ConvertToInteger(Int(ConvertToDouble(l) / 12)) + 2005
                    iExpirationMonth = ConvertToInteger(Int(l Mod 12)) + 1
                    dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Developer
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Developer
                    End If
                Case "E"c
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationDay = l + 1
                    l = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
                    If l < 65 Then l = l - 48 Else l = l - 55
                    iExpirationYear = ConvertToInteger(Int(ConvertToDouble(l) / 12)) + 2005
                    iExpirationMonth = ConvertToInteger(Int(l Mod 12)) + 1
                    dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.GoldDisk
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.GoldDisk
                    End If
            End Select
            'Feature Codes
            iFeatureCode = Asc(DecryptByteToCharacter(baConvertedCharacters(1), 1))
            If iFeatureCode < 65 Then iFeatureCode = iFeatureCode - 48 Else iFeatureCode = iFeatureCode - 55
            If (iFeatureCode And 1) = 1 Then
                bAutoAlign = True
            End If
            If (iFeatureCode And 2) = 2 Then
                bCADViewer = True
                ' Records which product granted the CAD feature: a tracker code writes False and a
                ' prober code writes True.
                bProberCADCam = Not bTracker
            End If
            If (iFeatureCode And 4) = 4 Then
                bCADImport = True
                sReaderCodes += "FCF6"
                bProberCADCam = Not bTracker
            End If
            If (iFeatureCode And 8) = 8 Then
                bFixed2Pin = True
            End If
            If (iFeatureCode And 16) = 16 Then
                bVariable2Pin = True
            End If
            'CAD Reader codes
            iReader1 = Asc(DecryptByteToCharacter(baConvertedCharacters(25), 25))
            If iReader1 < 65 Then iReader1 = iReader1 - 48 Else iReader1 = iReader1 - 55
            sReaderCodes += GetCADReaderCode(iReader1)
            iReader2 = Asc(DecryptByteToCharacter(baConvertedCharacters(26), 26))
            If iReader2 < 65 Then iReader2 = iReader2 - 48 Else iReader2 = iReader2 - 55
            sReaderCodes += GetCADReaderCode(iReader2)
            iReader3 = Asc(DecryptByteToCharacter(baConvertedCharacters(27), 27))
            If iReader3 < 65 Then iReader3 = iReader3 - 48 Else iReader3 = iReader3 - 55
            sReaderCodes += GetCADReaderCode(iReader3)
            iReader4 = Asc(DecryptByteToCharacter(baConvertedCharacters(28), 28))
            If iReader4 < 65 Then iReader4 = iReader4 - 48 Else iReader4 = iReader4 - 55
            sReaderCodes += GetCADReaderCode(iReader4)
            iReader5 = Asc(DecryptByteToCharacter(baConvertedCharacters(29), 29))
            If iReader5 < 65 Then iReader5 = iReader5 - 48 Else iReader5 = iReader5 - 55
            sReaderCodes += GetCADReaderCode(iReader5)
            'Serial Number
            sSerialNumber = ""
            ' The serial takes 20 slots, and everything from the first 'Y' onwards is dropped, so
            ' a serial starting 'AB12Y' keeps 'AB12'. Because the test is l > 0, a 'Y' in the very
            ' first position does not cut the serial.
            For i As Integer = 5 To 24
                sSerialNumber += CStr(DecryptByteToCharacter(baConvertedCharacters(i), i))
            Next
            l = sSerialNumber.IndexOf("Y")
            If l > 0 Then sSerialNumber = sSerialNumber.Substring(0, l)
            ' The target here is chosen by the decoded product letter in slot 4, not by bTracker:
            ' 'T' stores the tracker serial and any other letter the prober serial.
            If CStr(DecryptByteToCharacter(baConvertedCharacters(4), 4)) = "T" Then
                sTrackerSerialNumber = sSerialNumber
            Else
                sProberSerialNumber = sSerialNumber
            End If
            ' The codes are appended rather than assigned, so reader codes from the tracker and
            ' prober codes accumulate in one string.
            sCADReaderCodes += sReaderCodes

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Layout of a 34-character code: slot 0 holds the mode letter, 1 to 4 the feature masks, 5 the
    ''' day, 6 the month, 7 the year offset, 9 to 28 the serial, and 29 to 33 the reader indices.
    ''' Unlike the 30-character layout, the date is built before the mode switch, so an invalid date
    ''' also skips the mode assignment and everything after it. The serial goes to whichever product
    ''' bTracker names.
    ''' </summary>
    Private Sub ActivateCode34(ByVal baConvertedCharacters() As Byte, ByVal bTracker As Boolean)
        Try
            Dim iReader1 As Integer
            Dim iReader2 As Integer
            Dim iReader3 As Integer
            Dim iReader4 As Integer
            Dim iReader5 As Integer
            Dim l As Integer
            Dim iExpirationDay As Integer
            Dim iExpirationMonth As Integer
            Dim iFeatureCode As Integer
            Dim iExpirationYear As Integer
            Dim dExpirationDate As Date
            Dim sReaderCodes As String = ""
            Dim sSerialNumber As String
            ''Create Date
            l = Asc(DecryptByteToCharacter(baConvertedCharacters(5), 5))
            If l < 65 Then l = l - 48 Else l = l - 55
            iExpirationDay = l + 1
            l = Asc(DecryptByteToCharacter(baConvertedCharacters(6), 6))
            If l < 65 Then l = l - 48 Else l = l - 55
            iExpirationMonth = l + 1
            l = Asc(DecryptByteToCharacter(baConvertedCharacters(7), 7))
            If l < 65 Then l = l - 48 Else l = l - 55
            iExpirationYear = l + 2006
            dExpirationDate = CType(New DateTime(iExpirationYear, iExpirationMonth, iExpirationDay), Date)
            ' This switch only chooses the mode. An unknown letter leaves the mode and expiry
            ' unchanged while the features, readers and serial are still applied.
            Select Case DecryptByteToCharacter(baConvertedCharacters(0), 0)
                Case "A"c
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Demo
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Demo
                    End If
                Case "B"c
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Evaluation
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Evaluation
                    End If
                Case "C"c
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Tester
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Tester
                    End If
                Case "D"c
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.Developer
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.Developer
                    End If
                Case "E"c
                    If bTracker = True Then
                        dTrackerExpirationDate = dExpirationDate
                        amTrackerMode = ActivationMode.GoldDisk
                    Else
                        dProberExpirationDate = dExpirationDate
                        amProberMode = ActivationMode.GoldDisk
                    End If
            End Select

            ' Slot 1 mask: 1 turns on the CAD viewer (and, from a prober code, sets
            ' bProberCADOCX), 2 CAD import with its fixed reader pair, 4 CAD CC files with one
            ' more reader code, 8 prototype and 16 remote control.
            iFeatureCode = Asc(DecryptByteToCharacter(baConvertedCharacters(1), 1))
            If iFeatureCode < 65 Then iFeatureCode = iFeatureCode - 48 Else iFeatureCode = iFeatureCode - 55
            If (iFeatureCode And 1) = 1 Then
                bCADViewer = True
                bProberCADOCX = Not bTracker
            End If
            If (iFeatureCode And 2) = 2 Then
                bCADImport = True
                bProberCADCam = Not bTracker
                sReaderCodes += "FCF6"
            End If
            If (iFeatureCode And 4) = 4 Then
                bCADCCFiles = True
                bProberCADCam = Not bTracker
                sReaderCodes += "FE"
            End If
            If (iFeatureCode And 8) = 8 Then
                bPrototype = True
            End If
            If (iFeatureCode And 16) = 16 Then
                bRemoteControl = True
            End If
            ' Slot 2 mask: 1 turns on the prober SDK, 2 auto-align, 4 NFSA, 8 two-headed prober
            ' and 16 L3 scope. For example, value 6 is 4 + 2 and turns on NFSA and auto-align.
            iFeatureCode = Asc(DecryptByteToCharacter(baConvertedCharacters(2), 2))
            If iFeatureCode < 65 Then iFeatureCode = iFeatureCode - 48 Else iFeatureCode = iFeatureCode - 55
            If (iFeatureCode And 1) = 1 Then
                bProberSDK = True
            End If
            If (iFeatureCode And 2) = 2 Then
                bAutoAlign = True
            End If
            If (iFeatureCode And 4) = 4 Then
                bNFSA = True
            End If
            If (iFeatureCode And 8) = 8 Then
                bTwoHeadedProber = True
            End If
            If (iFeatureCode And 16) = 16 Then
                bL3Scope = True
            End If
            ' Slot 3 uses the low four bits: 1 turns on the NI scope, 2 the workstation SDK, 4 EME
            ' and 8 AccessRF.
            iFeatureCode = Asc(DecryptByteToCharacter(baConvertedCharacters(3), 3))
            If iFeatureCode < 65 Then iFeatureCode = iFeatureCode - 48 Else iFeatureCode = iFeatureCode - 55
            If (iFeatureCode And 1) = 1 Then
                bNIScope = True
            End If
            If (iFeatureCode And 2) = 2 Then
                bWorkstationSDK = True
            End If
            If (iFeatureCode And 4) = 4 Then
                bEME = True
            End If
            If (iFeatureCode And 8) = 8 Then
                bAccessRF = True
            End If
            ' Only bit 16 of slot 4 is read, for variable two-pin; its other bits have no effect
            ' in this layout.
            iFeatureCode = Asc(DecryptByteToCharacter(baConvertedCharacters(4), 4))
            If iFeatureCode < 65 Then iFeatureCode = iFeatureCode - 48 Else iFeatureCode = iFeatureCode - 55
            If (iFeatureCode And 16) = 16 Then
                bVariable2Pin = True
            End If
            'CAD Reader codes
            iReader1 = Asc(DecryptByteToCharacter(baConvertedCharacters(29), 29))
            If iReader1 < 65 Then iReader1 = iReader1 - 48 Else iReader1 = iReader1 - 55
            sReaderCodes += GetCADReaderCode(iReader1)
            iReader2 = Asc(DecryptByteToCharacter(baConvertedCharacters(30), 30))
            If iReader2 < 65 Then iReader2 = iReader2 - 48 Else iReader2 = iReader2 - 55
            sReaderCodes += GetCADReaderCode(iReader2)
            iReader3 = Asc(DecryptByteToCharacter(baConvertedCharacters(31), 31))
            If iReader3 < 65 Then iReader3 = iReader3 - 48 Else iReader3 = iReader3 - 55
            sReaderCodes += GetCADReaderCode(iReader3)
            iReader4 = Asc(DecryptByteToCharacter(baConvertedCharacters(32), 32))
            If iReader4 < 65 Then iReader4 = iReader4 - 48 Else iReader4 = iReader4 - 55
            sReaderCodes += GetCADReaderCode(iReader4)
            iReader5 = Asc(DecryptByteToCharacter(baConvertedCharacters(33), 33))
            If iReader5 < 65 Then iReader5 = iReader5 - 48 Else iReader5 = iReader5 - 55
            sReaderCodes += GetCADReaderCode(iReader5)
            'Serial number
            sSerialNumber = ""
            ' The serial is the same 20-slot field with the 'Y' terminator as in the 30-character
            ' layout, moved to slots 9 to 28.
            For i As Integer = 9 To 28
                sSerialNumber += CStr(DecryptByteToCharacter(baConvertedCharacters(i), i))
            Next
            l = sSerialNumber.IndexOf("Y")
            If l > 0 Then sSerialNumber = sSerialNumber.Substring(0, l)
            ' The target is chosen by which registry code is being decoded, not by a letter inside
            ' the code.
            If bTracker = True Then
                sTrackerSerialNumber = sSerialNumber
            Else
                sProberSerialNumber = sSerialNumber
            End If
            sCADReaderCodes += sReaderCodes

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These accessors return whatever ActivateSoftware, SetFullMode, the setters or
    ''' VerifyActivation last left, so calling them before ActivateSoftware gives None, False, empty
    ''' dates or Nothing.
    ''' </summary>
    Public Function GetTrackerActivationMode() As ActivationMode
        Return amTrackerMode
    End Function
    Public Function GetProberActivationMode() As ActivationMode
        Return amProberMode
    End Function
    Public Function GetLibraryFeature() As Boolean
        Return bLibrary
    End Function
    Public Function GetNFSAFeature() As Boolean
        Return bNFSA
    End Function
    Public Function GetTwoHeadedProberFeature() As Boolean
        Return bTwoHeadedProber
    End Function
    Public Function GetL3ScopeFeature() As Boolean
        Return bL3Scope
    End Function
    Public Function GetNIScopeFeature() As Boolean
        Return bNIScope
    End Function
    Public Function GetEMEFeature() As Boolean
        Return bEME
    End Function
    Public Function GetWorkstationSDKFeature() As Boolean
        Return bWorkstationSDK
    End Function
    Public Function GetAccessRFFeature() As Boolean
        Return bAccessRF
    End Function
    Public Function GetPrototypeFeature() As Boolean
        Return bPrototype
    End Function
    Public Function GetRemoteControlFeature() As Boolean
        Return bRemoteControl
    End Function
    Public Function GetFixed2PinFeature() As Boolean
        Return bFixed2Pin
    End Function
    Public Function GetVariable2PinFeature() As Boolean
        Return bVariable2Pin
    End Function
    Public Function GetAutoAlignFeature() As Boolean
        Return bAutoAlign
    End Function
    Public Function GetProberSDKFeature() As Boolean
        Return bProberSDK
    End Function
    Public Function GetTrackerExpirationDate() As Date
        Return dTrackerExpirationDate
    End Function
    Public Function GetProberExpirationDate() As Date
        Return dProberExpirationDate
    End Function
    Public Function GetTrackerSerialNumber() As String
        Return sTrackerSerialNumber
    End Function
    Public Function GetProberSerialNumber() As String
        Return sProberSerialNumber
    End Function
    ''' <summary>
    ''' Maps '0' to '9' to 0 to 9 and 'A' to 'Z' to 10 to 35, subtracts ciWrap and the position, and
    ''' wraps the result into 0 to 35. For example, 'A' at position 2 gives 10 - 13 - 2 = -5, plus
    ''' 36 = 31. Any other character, including lowercase letters, returns 0.
    ''' </summary>
    Private Function DecryptCharacterToByte(ByVal cCharacter As Char, ByVal iPosition As Integer) As Byte
        Dim i As Integer
        If Asc(cCharacter) < 48 Or Asc(cCharacter) > Asc("Z") Or (Asc(cCharacter) > Asc("9") And Asc(cCharacter) < Asc("A")) Then
            Return 0
        End If
        ' Digits and letters take separate branches only to reach their base value; the shift and
        ' wrap that follow are the same in both.
        If Asc(cCharacter) < Asc("A") Then
            i = ConvertToInteger(Asc(cCharacter) - 48 - ciWrap - iPosition)
            ' The lowest raw value is 0 - 13 - 33 = -46 at the last position, which needs two
            ' additions of 36. Four additions cover that, and the Mod keeps the result between 0
            ' and 35.
            If i < 0 Then
                i += 36
                If i < 0 Then
                    i += 36
                    If i < 0 Then
                        i += 36
                        If i < 0 Then
                            i += 36
                        End If
                    End If
                End If
            End If
            Return CByte(i Mod 36)
        Else
            ' Letters start at 10, so 'Z' at position 0 gives 35 - 13 = 22, the largest value this
            ' function can return.
            i = ConvertToInteger(Asc(cCharacter) - Asc("A") + 10 - ciWrap - iPosition)
            If i < 0 Then
                i += 36
                If i < 0 Then
                    i += 36
                    If i < 0 Then
                        i += 36
                        If i < 0 Then
                            i += 36
                        End If
                    End If
                End If
            End If
            Return CByte(i Mod 36)
        End If
    End Function
    ''' <summary>
    ''' Turns a value back into a character with no position shift: 0 to 9 become '0' to '9', 10 to
    ''' 34 become 'A' to 'Y', and 35 becomes '-'. Callers then subtract 48 below 'A' or 55
    ''' otherwise, so 35 returns as -3 rather than 35. The value 34 appears as 'Y', the serial
    ''' terminator.
    ''' </summary>
    Private Function DecryptByteToCharacter(ByVal bByte As Byte, ByVal iPosition As Integer) As Char
        If bByte < 0 Or bByte > 35 Then
            Return Nothing
        End If
        If bByte < 10 Then
            Return Chr(bByte + 48)
        Else
            If bByte = 35 Then
                Return Chr(45)
            Else
                Return Chr(bByte + Asc("A") - 10)
            End If
        End If
    End Function
    ''' <summary>
    ''' Maps a reader index from 0 to 26 to the two-character code that GetCADReaderName
    ''' understands. Index 0 gives two spaces for an unused slot, 24 gives a concatenated run of
    ''' many codes, and anything else, including the -3 that '-' produces, gives '??'.
    ''' </summary>
    Private Function GetCADReaderCode(ByVal iCode As Integer) As String
        Dim sReader As String = ""
        Select Case iCode
            Case 0
                sReader = "  "
            Case 1
                sReader = "E1"
            Case 2
                sReader = "F4"
            Case 3
                sReader = "F3"
            Case 4
                sReader = "E5"
            Case 5
                sReader = "DE"
            Case 6
                sReader = "DD"
            Case 7
                sReader = "DC"
            Case 8
                sReader = "DB"
            Case 9
                sReader = "D4"
            Case 10
                sReader = "D1"
            Case 11
                sReader = "D2"
            Case 12
                sReader = "CF"
            Case 13
                sReader = "CE"
            Case 14
                sReader = "CD"
            Case 15
                sReader = "CA"
            Case 16
                sReader = "EC"
            Case 17
                sReader = "C9"
            Case 18
                sReader = "E2"
            Case 19
                sReader = "C6"
            Case 20
                sReader = "E0"
            Case 21
                sReader = "C5"
            Case 22
                sReader = "E7"
            Case 23
                sReader = "E6"
            Case 24
                sReader = "E1F4F3E5DEDDDCDBD4D1D2CFCECDCAECC9E2C6E0C5E7E6E8"
            Case 25
                sReader = "E8"
            Case 26
                sReader = "D0"
            Case Else
                sReader = "??"
        End Select
        Return sReader
    End Function
    ''' <summary>
    ''' Looks up the display name for exactly one two-character code, so a longer run such as the
    ''' one from index 24 must be split into pairs before each lookup. Two spaces give an empty
    ''' name, '00' gives the all-readers label, and any unmatched text, including '??', gives the
    ''' unknown label.
    ''' </summary>
    Public Function GetCADReaderName(ByVal sCode As String) As String
        Dim sReader As String
        Select Case sCode
            Case "  "
                sReader = ""
            Case "E1"
                sReader = "EDIF Version 2.00 – 3.00 Schematic Reader"
            Case "F4"
                sReader = "ACCEL EDA / PCAD 200x (.pcb)  (Tango)"
            Case "F3"
                sReader = "Cadence Allegro Extract"
            Case "E5"
                sReader = "DDE (SuperMax DDE)"
            Case "DE"
                sReader = "FabMaster(FATF)"
            Case "DD"
                sReader = "Fab Master Nail"
            Case "DC"
                sReader = "GENCAD"
            Case "DB"
                sReader = "GenCAM V1.5"
            Case "D4"
                sReader = "IPC 350, 356, 356A"
            Case "D1"
                sReader = "Mentor BoardStation V8"
            Case "D2"
                sReader = "Mentor Neutral File"
            Case "CF"
                sReader = "Orcad Layout Plus (.min) (Masstek)"
            Case "CE"
                sReader = "Pads(.asc)(PCB, Pro, 2000)"
            Case "CD"
                sReader = "PCAD (PDIF) (PCAD Design prior to version 2000)"
            Case "CA"
                sReader = "Protel PCB Text (versions 2.8, 3.x, 4.x)"
            Case "EC"
                sReader = "Redac CADIF (.paf) (Visula, CADStar for Windows)"
            Case "E8"
                sReader = "SciCards/Encore (CII .dat) (versions 23-28 CII2-8)"
            Case "C9"
                sReader = "THEDA(.tl)(Incases)"
            Case "E2"
                sReader = "UNIDAT"
            Case "D0"
                sReader = "Valor ODB++ (dir .odb) (Genesis 2000, Enterprise 3000, Trilogy 5000)"
            Case "C6"
                sReader = "VB ASCII (.hkp)  (Veribest 99 and later)"
            Case "E0"
                sReader = "VERIBEST (EIF) (Veribest 98 and earlier)"
            Case "C5"
                sReader = "VIEWDRAW"
            Case "E7"
                sReader = "Zuken PWS CR3000/CR5000"
            Case "E6"
                sReader = "Zuken CR5000 Board Designer"
            Case "00"
                sReader = "All (All CAD Readers)"
            Case Else
                sReader = "Unknown CAD Package"
        End Select
        Return sReader
    End Function
    ''' <summary>
    ''' Sets both products to Developer with the largest Date as expiry and turns on every feature
    ''' flag, without reading any registry code. The reader codes are assigned directly and both
    ''' serials become the literal 'Any'. With that expiry, VerifyActivation's date checks raise
    ''' nothing. It can still clear CAD import and CC files when the CAD executable is not found.
    ''' </summary>
    Public Sub SetFullMode()
        amTrackerMode = ActivationMode.Developer
        amProberMode = ActivationMode.Developer
        bLibrary = True
        bCADViewer = True
        bCADImport = True
        bPrototype = True
        bNFSA = True
        bTwoHeadedProber = True
        bL3Scope = True
        bNIScope = True
        bEME = True
        bAccessRF = True
        bWorkstationSDK = True
        bRemoteControl = True
        bFixed2Pin = True
        bVariable2Pin = True
        bAutoAlign = True
        bProberSDK = True
        bCADCCFiles = True
        sCADReaderCodes = "FCF6E1F4F3E5DEDDDCDBD4D1D2CFCECDCAECC9E2C6E0C5E7E6E5DEDDDCDBD4D1D2CFCECDCAECC9E2C6E0C5E7E6E8D0"
        dTrackerExpirationDate = Date.MaxValue
        dProberExpirationDate = Date.MaxValue
        sTrackerSerialNumber = "Any"
        sProberSerialNumber = "Any"
    End Sub

    ''' <summary>
    ''' These setters change only the mode, leaving the expiry, serial and features as they are;
    ''' VerifyActivation uses them to drop a product to None.
    ''' </summary>
    Public Sub SetTrackerActivationMode(ByVal amMode As ActivationMode)
        amTrackerMode = amMode
    End Sub
    Public Sub SetProberActivationMode(ByVal amMode As ActivationMode)
        amProberMode = amMode
    End Sub
    ''' <summary>
    ''' Runs its checks in a fixed order: the build-day check for both products, then the tracker
    ''' mode checks, the prober mode checks, the CAD viewer file-time check and the CAD executable
    ''' check. Only the build-day check and the Demo or Evaluation expiry downgrade a mode;
    ''' Developer, Tester and GoldDisk get messages only. Any exception shows a generic message and
    ''' skips every check after it.
    ''' </summary>
    Public Sub VerifyActivation()
        Dim bExpired As Boolean
        Dim dDateZero As New Date(2000, 1, 1)
        ' These locals shadow the module fields of the same name and only hold copies read through
        ' the getters.
        Dim dProberExpirationDate As Date
        Dim dTrackerExpirationDate As Date
        Dim dCADExpirationDate As Date
        Try
            ' bExpired stays True unless g_OptGeneral has at least ciWrap + 1 entries and the one
            ' at index ciWrap is the string "True". When it is False, the Developer, Tester and
            ' GoldDisk maintenance messages are skipped.
            bExpired = True
            If g_OptGeneral.Length >= ciWrap + 1 Then
                If g_OptGeneral(ciWrap) = "True" Then 'bDebug
                    bExpired = False
                End If
            End If
            ' Treats the third dot-separated field of the product version as a count of days since
            ' dDateZero. For "1.2.3456.7" the dots are at 2, 4 and 9, so iPos ends at 5 and
            ' Substring(4, 4) gives "3456". A version with fewer than three dots leaves iPosEnd at
            ' 0, which makes the Substring length negative and sends control to the Catch.
            Dim sMaintenanceUpdated As String = ConvertToString(Application.ProductVersion)
            Dim iPos As Integer = 1
            Dim iPosEnd As Integer
            iPosEnd = InStr(iPos, sMaintenanceUpdated, ".")
            iPos = iPosEnd + 1
            iPosEnd = InStr(iPos, sMaintenanceUpdated, ".")
            iPos = iPosEnd + 1
            iPosEnd = InStr(iPos, sMaintenanceUpdated, ".")
            Dim iMaintenanceDay As Long = Val(sMaintenanceUpdated.Substring(iPos - 1, iPosEnd - iPos))
            dProberExpirationDate = GetProberExpirationDate()
            ' Each expiry becomes a day count from the same base so it can be compared with the
            ' build day. For example, an expiry of day 3400 against build day 3456 drops that
            ' product to None.
            Dim iFullExpirationDay As Long = DateDiff(DateInterval.Day, dDateZero, dProberExpirationDate)
            dTrackerExpirationDate = GetTrackerExpirationDate()
            Dim iWorkstationExpirationDay As Long = DateDiff(DateInterval.Day, dDateZero, dTrackerExpirationDate)
            If iWorkstationExpirationDay < iMaintenanceDay Then
                DisplayMessage(String.Concat("The Tracker Activation Code expired before this version of software was created. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance or software. (", ConvertToString(iWorkstationExpirationDay), " < ", ConvertToString(iMaintenanceDay), ")"), MsgBoxStyle.OkOnly, "ZenmeLia", False)
                SetTrackerActivationMode(ActivationMode.None)
            End If
            If iFullExpirationDay < iMaintenanceDay Then
                DisplayMessage(String.Concat("The Prober Activation Code expired before this version of software was created. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance or software. (", ConvertToString(iFullExpirationDay), " < ", ConvertToString(iMaintenanceDay), ")"), MsgBoxStyle.OkOnly, "ZenmeLia", False)
                SetProberActivationMode(ActivationMode.None)
            End If
            ' Demo and Evaluation end on the expiry day itself (<= Today) and drop to None.
            ' Because this runs after the build-day check, a product already set to None is
            ' skipped here.
            If GetTrackerActivationMode() = ActivationMode.Evaluation Or GetTrackerActivationMode() = ActivationMode.Demo Then
                If GetTrackerExpirationDate() <= Today Then
                    If GetTrackerActivationMode() = ActivationMode.Evaluation Then
                        DisplayMessage("The Tracker evaluation period for this software has ended. Contact Dorrovel for Activation", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    Else
                        DisplayMessage("The Tracker demo period for this software has ended. Contact Dorrovel for Activation", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                    SetTrackerActivationMode(ActivationMode.None)
                End If
            End If
            ' Developer and Tester keep their mode. When the maintenance has expired a message is
            ' shown; otherwise a reminder appears when the expiry is within 25 days of today.
            If GetTrackerActivationMode() = ActivationMode.Developer Or GetTrackerActivationMode() = ActivationMode.Tester Then
                If bExpired Then
                    If GetTrackerExpirationDate() <= Today Then
                        If GetTrackerActivationMode() = ActivationMode.Developer Then
                            DisplayMessage("The Tracker Developer Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Tracker Tester Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    Else
                        If GetTrackerExpirationDate() <= Today.AddDays(25) Then
                            If GetTrackerActivationMode() = ActivationMode.Developer Then
                                DisplayMessage("The Tracker Developer Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            Else
                                DisplayMessage("The Tracker Tester Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            End If
                        End If
                    End If
                End If
            End If
            ' GoldDisk follows the same pattern as Developer and Tester and keeps its mode, and
            ' its messages use the Developer Mode wording.
            If GetTrackerActivationMode() = ActivationMode.GoldDisk Then
                If bExpired Then
                    If GetTrackerExpirationDate() <= Today Then
                        If GetTrackerActivationMode() = ActivationMode.GoldDisk Then
                            DisplayMessage("The Tracker Developer Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Tracker Tester Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    ElseIf GetTrackerExpirationDate() <= Today.AddDays(25) Then
                        If GetTrackerActivationMode() = ActivationMode.GoldDisk Then
                            DisplayMessage("The Tracker Developer Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Tracker Tester Mode maintenance for this software expires at in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    End If
                End If
            End If

            ' The prober checks mirror the tracker checks above, in the same order and with the
            ' same thresholds.
            If GetProberActivationMode() = ActivationMode.Evaluation Or GetProberActivationMode() = ActivationMode.Demo Then
                If GetProberExpirationDate() <= Today Then
                    If GetProberActivationMode() = ActivationMode.Evaluation Then
                        DisplayMessage("The Prober evaluation period for this software has ended. Contact Dorrovel for Activation", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    Else
                        DisplayMessage("The Prober demo period for this software has ended. Contact Dorrovel for Activation", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                    SetProberActivationMode(ActivationMode.None)
                End If
            End If
            If GetProberActivationMode() = ActivationMode.Developer Or GetProberActivationMode() = ActivationMode.Tester Then
                If bExpired Then
                    If GetProberExpirationDate() <= Today Then
                        If GetProberActivationMode() = ActivationMode.Developer Then
                            DisplayMessage("The Prober Developer Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Prober Tester Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    Else
                        If GetProberExpirationDate() <= Today.AddDays(25) Then
                            If GetProberActivationMode() = ActivationMode.Developer Then
                                DisplayMessage("The Prober Developer Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            Else
                                DisplayMessage("The Prober Tester Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            End If
                        End If
                    End If
                End If
            End If
            If GetProberActivationMode() = ActivationMode.GoldDisk Then
                If bExpired Then
                    If GetProberExpirationDate() <= Today Then
                        If GetProberActivationMode() = ActivationMode.GoldDisk Then
                            DisplayMessage("The Prober Developer Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Prober Tester Mode maintenance for this software has expired. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    ElseIf GetProberExpirationDate() <= Today.AddDays(25) Then
                        If GetProberActivationMode() = ActivationMode.GoldDisk Then
                            DisplayMessage("The Prober Developer Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        Else
                            DisplayMessage("The Prober Tester Mode maintenance for this software expires in less than a month. See Help->Maintenance for more information or Contact Dorrovel to purchase maintenance.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                        End If
                    End If
                End If
            End If
            ' The viewer component's file time in the startup folder stands for when that
            ' component was built. If the expiry of the product that granted the CAD feature is
            ' earlier, the viewer is turned off. That product is the prober when bProberCADCam is
            ' True and the tracker otherwise.
            If bCADCCFiles Or bCADImport Then
                dCADExpirationDate = System.IO.File.GetLastWriteTime(Application.StartupPath & "\ccviewer.ocx")
                If bProberCADCam Then
                    If GetProberExpirationDate() < dCADExpirationDate Then
                        bCADViewer = False
                        DisplayMessage("The Activation Code expired before this version the CAD Viewer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                Else
                    If GetTrackerExpirationDate() < dCADExpirationDate Then
                        bCADViewer = False
                        DisplayMessage("The Activation Code expired before this version the CAD Viewer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                End If
            End If
            ' This second viewer check is keyed by bProberCADOCX. dCADExpirationDate is only
            ' filled by the block above, so when neither CAD import nor CC files is licensed it
            ' keeps Date's default minimum, and this comparison never turns the viewer off.
            If bCADViewer Then
                If bProberCADOCX Then
                    If GetProberExpirationDate() < dCADExpirationDate Then
                        bCADViewer = False
                        DisplayMessage("The Activation Code expired before this version the CAD Viewer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                Else
                    If GetTrackerExpirationDate() < dCADExpirationDate Then
                        bCADViewer = False
                        DisplayMessage("The Activation Code expired before this version the CAD Viewer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                    End If
                End If
            End If
            ' CAD import and CC files both need the CAD executable in the folder returned by
            ' GetCAMCADPath. If the executable is absent, both flags are cleared silently. If its
            ' file time is later than the granting product's expiry, both are cleared with a
            ' message.
            If bCADCCFiles Or bCADImport Then
                If System.IO.File.Exists(GetCAMCADPath() + "\CAMCADPro.exe") Then
                    bCAMCADPro = True
                    dCADExpirationDate = System.IO.File.GetLastWriteTime(GetCAMCADPath() + "\CAMCADPro.exe")
                    If bProberCADCam Then
                        If GetProberExpirationDate() < dCADExpirationDate Then
                            DisplayMessage("The Activation Code expired before this version the CAD Developer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            bCADCCFiles = False
                            bCADImport = False
                        End If
                    Else
                        If GetTrackerExpirationDate() < dCADExpirationDate Then
                            DisplayMessage("The Activation Code expired before this version the CAD Developer was created. Contact Dorrovel to purchase CAD maintenance or software.", MsgBoxStyle.OkOnly, "ZenmeLia", False)
                            bCADCCFiles = False
                            bCADImport = False
                        End If
                    End If
                Else
                    bCADCCFiles = False
                    bCADImport = False
                End If
            Else
                ' bCAMCADPro is forced False only when neither CAD feature is licensed. When the
                ' executable is missing it keeps its earlier value.
                bCAMCADPro = False
            End If
        Catch ex As Exception
            MsgBox("Activation Exception!")
        End Try
    End Sub
    ''' <summary>
    ''' Looks for a "Directory" value under two settings keys in HKEY_LOCAL_MACHINE\Software, trying
    ''' the second key only when the first is missing or gives an empty value. It returns "" when
    ''' neither key gives a path or when an exception is caught. The directory is returned as
    ''' stored, and VerifyActivation appends "\" and the file name.
    ''' </summary>
    Public Function GetCAMCADPath() As String
        Dim hkLocalMachine As Microsoft.Win32.RegistryKey
        Dim hkSoftware As Microsoft.Win32.RegistryKey
        Dim hkXXXXSettings As Microsoft.Win32.RegistryKey
        Dim sPath As String
        Dim sKeyName As String

        hkLocalMachine = Microsoft.Win32.Registry.LocalMachine
        ' This key is opened before the Try, so a failure here reaches the caller rather than the
        ' message box below.
        hkSoftware = hkLocalMachine.OpenSubKey("Software")
        Try
            sKeyName = "Mentor Graphics\CAMCAD Professional\Settings"
            hkXXXXSettings = hkSoftware.OpenSubKey(sKeyName)
            ' A missing key or an empty value leaves sPath as "", which makes the second key get
            ' tried.
            If hkXXXXSettings Is Nothing Then
                sPath = ""
            Else
                sPath = ConvertToString(hkXXXXSettings.GetValue("Directory"))
                If sPath Is Nothing Then
                    sPath = ""
                End If
            End If
            If sPath = "" Then
                sKeyName = "Router Solutions\CAMCAD\Settings"
                hkXXXXSettings = hkSoftware.OpenSubKey(sKeyName)
                If hkXXXXSettings Is Nothing Then
                    sPath = ""
                Else
                    sPath = ConvertToString(hkXXXXSettings.GetValue("Directory"))
                    If sPath Is Nothing Then
                        sPath = ""
                    End If
                End If
            End If
            Return sPath
        Catch ex As Exception
            ' Errors are shown with their stack trace and answered with an empty path, the same
            ' result as when neither key exists.
            MsgBox(ex.Message() + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "Open Database")
            Return ""
        End Try
    End Function
End Module
