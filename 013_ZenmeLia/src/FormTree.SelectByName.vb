Imports System.Data.OleDb
Imports System.ComponentModel
Imports ZenmeLia.DorrovelAccessDB


Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

#Region "Private Consts"

#End Region
#Region "Event Declarations"

#End Region

#Region "Private Data Structure"

#End Region

#Region "Private Methods"
   ''' <summary>
   ''' Fills va(1) to va(20) with the pin id, the system number and that system's 18 settings from
   ''' OptPin. Each system has a block of 12 values followed by 6 booleans, starting at 8 + 18 *
   ''' (system - 1). For example, system 3 starts at 44, so va(3..14) come from OptPin(44..55) and
   ''' va(15..20) from OptPin(56..61). OptPin must therefore hold at least 80 entries. va(0) is
   ''' never touched. A system outside 1 to 4 gets only va(1) and va(2).
   ''' </summary>
   Private Sub PreparePinExternalValue(ByVal va() As Object, ByVal OptPin() As String, ByVal lPinId As Long, ByVal iSystemNumber As Integer)
      Try
         va(1) = lPinId
         va(2) = iSystemNumber
         Select Case iSystemNumber
            Case 1
               va(3) = OptPin(8)
               va(4) = OptPin(9)
               va(5) = OptPin(10)
               va(6) = OptPin(11)
               va(7) = OptPin(12)
               va(8) = OptPin(13)
               va(9) = OptPin(14)
               va(10) = OptPin(15)
               va(11) = OptPin(16)
               va(12) = OptPin(17)
               va(13) = OptPin(18)
               va(14) = OptPin(19)
               va(15) = ConvertToBoolean(OptPin(20))
               va(16) = ConvertToBoolean(OptPin(21))
               va(17) = ConvertToBoolean(OptPin(22))
               va(18) = ConvertToBoolean(OptPin(23))
               va(19) = ConvertToBoolean(OptPin(24))
               va(20) = ConvertToBoolean(OptPin(25))
            Case 2
               va(3) = OptPin(26)
               va(4) = OptPin(27)
               va(5) = OptPin(28)
               va(6) = OptPin(29)
               va(7) = OptPin(30)
               va(8) = OptPin(31)
               va(9) = OptPin(32)
               va(10) = OptPin(33)
               va(11) = OptPin(34)
               va(12) = OptPin(35)
               va(13) = OptPin(36)
               va(14) = OptPin(37)
               va(15) = ConvertToBoolean(OptPin(38))
               va(16) = ConvertToBoolean(OptPin(39))
               va(17) = ConvertToBoolean(OptPin(40))
               va(18) = ConvertToBoolean(OptPin(41))
               va(19) = ConvertToBoolean(OptPin(42))
               va(20) = ConvertToBoolean(OptPin(43))
            Case 3
               va(3) = OptPin(44)
               va(4) = OptPin(45)
               va(5) = OptPin(46)
               va(6) = OptPin(47)
               va(7) = OptPin(48)
               va(8) = OptPin(49)
               va(9) = OptPin(50)
               va(10) = OptPin(51)
               va(11) = OptPin(52)
               va(12) = OptPin(53)
               va(13) = OptPin(54)
               va(14) = OptPin(55)
               va(15) = ConvertToBoolean(OptPin(56))
               va(16) = ConvertToBoolean(OptPin(57))
               va(17) = ConvertToBoolean(OptPin(58))
               va(18) = ConvertToBoolean(OptPin(59))
               va(19) = ConvertToBoolean(OptPin(60))
               va(20) = ConvertToBoolean(OptPin(61))
            Case 4
               va(3) = OptPin(62)
               va(4) = OptPin(63)
               va(5) = OptPin(64)
               va(6) = OptPin(65)
               va(7) = OptPin(66)
               va(8) = OptPin(67)
               va(9) = OptPin(68)
               va(10) = OptPin(69)
               va(11) = OptPin(70)
               va(12) = OptPin(71)
               va(13) = OptPin(72)
               va(14) = OptPin(73)
               va(15) = ConvertToBoolean(OptPin(74))
               va(16) = ConvertToBoolean(OptPin(75))
               va(17) = ConvertToBoolean(OptPin(76))
               va(18) = ConvertToBoolean(OptPin(77))
               va(19) = ConvertToBoolean(OptPin(78))
               va(20) = ConvertToBoolean(OptPin(79))
         End Select
      Catch ex As Exception
         ' An index error from a short va or OptPin lands here, leaving va filled only up to the
         ' failing slot.
         DisplayException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Builds one row of range values in va(0) to va(45) for range slot RangePos, which the offsets
   ''' below limit to 0 to 3. Each slot owns 8 entries of OptRange starting at index 1. It owns 4
   ''' THP flags at RangePos * 4, plus 2 THP values after the first 16 flags. It also owns one value
   ''' at 32 + RangePos and one flag at 36 + RangePos. Every other slot is filled with 0, False or
   ''' an empty string.
   ''' </summary>
   Private Sub PrepareRangeValue(ByVal va() As Object, ByVal OptRange() As String, _
                                 ByVal RangePos As Integer, ByVal PinId As Long, ByVal RangeNumber As Integer, _
                                 ByVal OptRangeTHP() As String)
      Try
         Dim Pos As Integer
         Dim lTHPPos As Integer

         va(0) = Nothing
         va(1) = PinId
         va(2) = RangeNumber + 1 'Range numbers are 1 based for the board Ranges in the database start at 0
         va(3) = True

         'fill non THP values

         Pos = RangePos * 8 + 1
         lTHPPos = RangePos * 4
         va(4) = OptRange(Pos)
         va(5) = OptRange(Pos + 1)
         va(6) = OptRange(Pos + 2)
         va(7) = ConvertToBoolean(OptRange(Pos + 3))
         va(8) = 0
         va(9) = 0
         va(10) = 0
         va(11) = 0
         va(12) = 0
         va(13) = 0

         va(14) = OptRange(Pos + 4)
         va(15) = OptRange(Pos + 5)
         va(16) = OptRange(Pos + 6)

         ' The four THP flags are spread four slots apart, at va(17), va(21), va(25) and va(29).
         ' The three slots after each flag are forced to False.
         va(17) = ConvertToBoolean(OptRangeTHP(lTHPPos))
         va(18) = False
         va(19) = False
         va(20) = False
         va(21) = ConvertToBoolean(OptRangeTHP(lTHPPos + 1))
         va(22) = False
         va(23) = False
         va(24) = False
         va(25) = ConvertToBoolean(OptRangeTHP(lTHPPos + 2))
         va(26) = False
         va(27) = False
         va(28) = False
         va(29) = ConvertToBoolean(OptRangeTHP(lTHPPos + 3))
         va(30) = False
         va(31) = False
         va(32) = False
         va(33) = OptRangeTHP(16 + RangePos * 2)
         va(34) = OptRangeTHP(16 + RangePos * 2 + 1)
         va(35) = OptRange(32 + RangePos)
         va(36) = ConvertToBoolean(OptRange(36 + RangePos))
         va(37) = 0
         va(38) = 0
         va(39) = 0
         va(40) = 0
         va(41) = 0
         va(42) = 0
         va(43) = False
         va(44) = ""
         va(45) = ""
      Catch ex As Exception
         DisplayException(ex)
      End Try


   End Sub

   ''' <summary>
   ''' Fills va(1) to va(22) for one external-instrument range. Eight entries come from OptExternal
   ''' starting at RangePos * 8, with no +1 offset here, unlike PrepareRangeValue. The remaining
   ''' slots take positions 2 to 5 of the setting, text and boolean default arrays.
   ''' </summary>
   Private Sub PrepareRangeExternalValue(ByVal va() As Object, ByVal RangeId As Long, ByVal RangePos As Integer, _
                                         ByVal SystemNumber As Integer, ByVal OptExternal() As String)
      Dim Pos As Integer
      ' These local six-entry defaults are used whenever g_External is missing or SystemNumber is
      ' outside 1 to 4. Any array returned by g_External must also have at least 6 entries, or the
      ' reads of index 5 throw.
      Dim defaults() As String = {"", "", "", "", "", ""}
      Dim sDefaultText() As String = {"", "", "", "", "", ""}
      Dim sDefaultBool() As String = {"False", "False", "False", "False", "False", "False"}
      Dim sDefaultTolerance() As String = {"5", "-5"}

      Try
         Pos = RangePos * 8
         va(1) = RangeId
         va(2) = SystemNumber
         If Not (g_External Is Nothing) Then
            If SystemNumber > 0 And SystemNumber < 5 Then
               defaults = g_External.GetSettingDefaults(SystemNumber)
               sDefaultText = g_External.GetTextDefaults(SystemNumber)
               sDefaultBool = g_External.GetBooleanDefaults(SystemNumber)
               sDefaultTolerance = g_External.GetToleranceDefaults(SystemNumber)
            End If
         End If

         ' Example with RangePos = 1: va(3..6) come from OptExternal(8..11), va(11..12) from
         ' OptExternal(12..13), and va(17..18) from OptExternal(14..15) converted to booleans.
         va(3) = OptExternal(Pos)
         va(4) = OptExternal(Pos + 1)
         va(5) = OptExternal(Pos + 2)
         va(6) = OptExternal(Pos + 3)
         va(7) = defaults(2)
         va(8) = defaults(3)
         va(9) = defaults(4)
         va(10) = defaults(5)
         va(11) = OptExternal(Pos + 4)
         va(12) = OptExternal(Pos + 5)
         va(13) = sDefaultText(2)
         va(14) = sDefaultText(3)
         va(15) = sDefaultText(4)
         va(16) = sDefaultText(5)
         va(17) = ConvertToBoolean(OptExternal(Pos + 6))
         va(18) = ConvertToBoolean(OptExternal(Pos + 7))
         va(19) = ConvertToBoolean(sDefaultBool(2))
         va(20) = ConvertToBoolean(sDefaultBool(3))
         va(21) = ConvertToBoolean(sDefaultBool(4))
         va(22) = ConvertToBoolean(sDefaultBool(5))
      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Makes the next name in a series by working on the trailing characters. A numeric suffix is
   ''' incremented and keeps its leading zeros: "R007" gives "R008". When the carry adds a digit,
   ''' one padding zero is dropped: "R099" gives "R100". A name ending in a letter has that letter
   ''' bumped: "AB" gives "AC". A name made only of digits is incremented with no prefix: "123"
   ''' gives "124".
   ''' </summary>
   Private Function CalcNewName(ByVal strName As String, ByVal TblName As String) As String
      Dim FindDigit As Boolean = False
      Dim i As Integer
      Dim chr As Integer
      Dim iCopy As Integer
      Dim DigitPos As Integer = 0
      Dim iZera As Integer = 0
      Dim zFound As Integer

      strName = RTrim(strName)
      chr = strName.Length
      ' Scans right to left. iZera accumulates the digit value; for "R007" it adds 7, then 0, then
      ' 0, giving 7. zFound ends as the count of zeros to the left of the last non-zero digit
      ' seen, which is 2 here.
      For i = chr To 1 Step -1
         iCopy = Asc(Mid(strName, i, 1))
         If (iCopy <= 57 And iCopy >= 48) Then 'isdigit
            iZera = iZera + ConvertToInteger(StringToDouble(Mid(strName, i, 1)) * 10 ^ DigitPos)
            DigitPos = DigitPos + 1
            If (iCopy = 48) Then 'iszero
               zFound = zFound + 1
            Else
               zFound = 0
            End If
         Else
            ' Only a non-digit in the final position is bumped. That applies to A to Y and a to y
            ' only, because the ranges stop at 89 and 121. Z, z and any other character give the
            ' message and an empty result.
            If (i = chr) Then
               If ((iCopy >= 65 And iCopy <= 89) Or (iCopy >= 97 And iCopy <= 121)) Then 'a-z A-Z
                  iCopy = iCopy + 1
                  CalcNewName = ChrW(iCopy)
               Else
                  DisplayMessage("Cannot build a new name based on " & strName & ".", MsgBoxStyle.Exclamation, "Build New Name", True)
                  Return ""
               End If
            End If
            ' The prefix kept here includes the non-digit at position i. For "R007" it is "R", and
            ' for "AB" it is the whole "AB".
            strName = Mid(strName, 1, i)
            FindDigit = True
            Exit For
         End If
      Next

      ' No non-digit was found, so the whole name was digits and there is no prefix.
      If Not FindDigit Then
         strName = ""
      End If

      If DigitPos > 0 Then
         Dim defau As Integer
         Dim strOriginal As String

         defau = iZera + 1
         If iZera = 0 Then
            zFound = zFound - 1
         End If
         ' Example: "R099" gives iZera 99 and defau 100. The string length grows from 2 to 3, so
         ' zFound drops from 1 to 0 and no padding zero is added.
         If ConvertToString(defau).Length > ConvertToString(iZera).Length Then
            zFound = zFound - 1
         End If

         strOriginal = strName
         For i = 1 To zFound
            strOriginal = strOriginal & "0"
         Next

         strOriginal = strOriginal & ConvertToString(defau)

         Return strOriginal

      Else
         ' CalcNewName is the function's own return variable. It holds the bumped letter only when
         ' the last character was a letter, so the name minus its last character is joined to it.
         If Not (CalcNewName Is Nothing) Then
            Return Mid(strName, 1, chr - 1) & CalcNewName
         Else
            Return strName
         End If

      End If

   End Function

   ''' <summary>
   ''' Returns a name that does not clash with existing Name values in TableName. Sequences are
   ''' checked across the whole table; other tables are checked only within the current sequence. A
   ''' name already in use becomes "Copy of n". If "Copy of n" or "Copy (k) of n" already exists,
   ''' the result is "Copy (highest k + 1) of n", where "Copy of n" counts as k = 1. On any
   ''' exception it returns an empty string.
   ''' </summary>
   Private Function GetNewName(ByVal TableName As String, ByVal n As String) As String

      Dim strName As String
      Dim iRpos As Integer
      Dim iGetNew As Integer
      Dim bFound As Boolean
      Dim dr As DataRow
      Dim SeqId As String
      Dim data As DataTable
      Dim sSql As String

      ' Without a current sequence, meaning a Nothing or "0" id, the name is returned trimmed of
      ' nothing and is not checked at all.
      SeqId = g_Sequence.GetId
      If SeqId Is Nothing Then
         Return n
      ElseIf SeqId = "0" Then
         Return n
      End If

      Try
         n = RTrim(n)

         ' Strips an existing copy prefix so that copying a copy numbers from the base name. For
         ' "Copy of R1", Mid from position 9 leaves "R1". For "Copy (2) of R1", the first "of" is
         ' at 10, so Mid from 13 leaves "R1".
         iRpos = InStr(n, "Copy", CompareMethod.Binary)
         If iRpos > 0 Then
            iRpos = InStr(n, "Copy (", CompareMethod.Binary)

            If iRpos > 0 Then
               iRpos = InStr(n, "of", CompareMethod.Binary)
               n = Mid(n, iRpos + 3, n.Length - iRpos + 3)
            Else
               n = Mid(n, 9, n.Length - 8)
            End If
         End If

         data = New DataTable()
         If TableName = "Sequences" Then
            sSql = "SELECT * FROM " & TableName
            g_Sequence.ExecuteQuery(sSql, data)
         Else
            sSql = "SELECT * FROM " & TableName & " WHERE SeqId = " & SeqId
            g_Component.ExecuteQuery(sSql, data)
         End If

         bFound = False
         iGetNew = -1
         For Each dr In data.Rows
            strName = ConvertToString(dr("Name"))
            If strName = n Then
               bFound = True
            Else
               ' Parses "Copy (k) of n". For "Copy (2) of R1", InStr finds ")" at 1-based position
               ' 8. Substring(12), which is iRpos + 4 in 0-based terms, yields "R1", and
               ' Substring(6, 1) yields "2".
               iRpos = InStr(strName, ")", CompareMethod.Binary)
               If iRpos > 6 Then
                  If strName.Length > iRpos + 4 Then
                     If strName.Substring(iRpos + 4) = n Then
                        If ConvertToInteger(strName.Substring(6, iRpos - 7)) > iGetNew Then
                           iGetNew = ConvertToInteger(ConvertToInteger(strName.Substring(6, iRpos - 7)))
                           bFound = True
                        End If
                     End If
                  End If
               End If
               ' A plain "Copy of n" counts as copy 1, but only while no numbered copy has been
               ' seen yet.
               If (iGetNew < 0) Then
                  If strName.Length > 8 Then
                     If strName.Substring(0, 8) = "Copy of " Then
                        If (strName.Substring(8) = n) Then
                           bFound = True
                           iGetNew = 1
                        End If
                     End If
                  End If
               End If
            End If
         Next

         ' Example: if the rows hold "R1" and "Copy of R1", then bFound is True and iGetNew is 1,
         ' so the result is "Copy (2) of R1". If only "R1" exists, iGetNew stays -1 and the result
         ' is "Copy of R1".
         If Not bFound Then
            strName = n
         Else
            If iGetNew = -1 Then
               strName = "Copy of " + n
            Else
               strName = "Copy (" & ConvertToString(iGetNew + 1) & ") of " + n
            End If
         End If

         data.Clear()
         data.Dispose()

         Return strName

      Catch ex As Exception
         DisplayException(ex)
         Return ""
      End Try

   End Function

   ''' <summary>
   ''' Returns whatever Integer key g_Sequence.GetLastInsertedKey leaves in tblKey, widened to Long.
   ''' It is 0 if that call sets nothing.
   ''' </summary>
   Private Function GetNewSequenceId() As Long
      Dim tblKey As Integer
      g_Sequence.GetLastInsertedKey(tblKey)

      Return tblKey

   End Function

   ''' <summary>
   ''' Same as GetNewSequenceId, but the key comes from g_Component.
   ''' </summary>
   Private Function GetNewComponentId() As Long
      Dim tblKey As Integer
      g_Component.GetLastInsertedKey(tblKey)

      Return tblKey
   End Function


#End Region

#Region "Public Methods"
   ''' <summary>
   ''' Selects the first sequence row whose name equals sSeqName and records it in m_MultiSel(0). It
   ''' then reloads the component, pin, range and scan data, in that order, and pushes the
   ''' sequence's StopOnFailedComp and Side values to the main window. The reload runs even when no
   ''' name matched, so the result is True only for a match.
   ''' </summary>
   Public Function SeqSelectByName(ByVal sSeqName As String) As Boolean
      Dim bResult As Boolean = False
      Dim lCount As Long
      Dim curr As DataRow = Nothing
      Dim i As Integer
      Dim general As String()
      
      Try

         ' The general defaults are a tab-separated list. Field 24 drives the last argument of
         ' UpdateImagePane, and is treated as False when the list has fewer than 25 fields.
         general = Split(g_Defaults.GetGeneralDefaults, vbTab)
         SetTreeLevelName(0)
         ' A negative current row means the grid has no current row yet, so nothing is searched or
         ' reloaded; so does an empty view, where Mono's grid reports row 0.
         If dgSequence.CurrentRowIndex < 0 OrElse CType(dgSequence.DataSource, DataView).Count = 0 Then
            Return bResult
         End If

         'clear the multi sel dictionary
         TabControl.SelectedIndex = 0
         m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

         g_Sequence.GetRowCount(lCount)
         For i = 0 To lCount - 1
            If ConvertToString(dgSequence(i, m_SequenceNameColIdx)) = sSeqName Then
               dgSequence.UnSelect(dgSequence.CurrentRowIndex)
               dgSequence.CurrentRowIndex = i
               m_MultiSel(0).SelectedRows = ConvertToString(i)
               m_MultiSel(0).SelectedIds = ConvertToString(dgSequence(dgSequence.CurrentRowIndex, m_SeqIdColIdx))
               dgSequence.Select(i)
               bResult = True
               g_Dorrovel.SetStatusMessage("SequenceFound", False)
               Exit For
            End If
         Next

         SetTreeLevelName(0)
         LoadComponent()
         LoadPin()
         LoadRange()
         LoadScan()
         g_Dorrovel.SetStatusMessage("SequenceLoad", False)
         ' The current row is read only after the dependent loads, and it supplies the scan-tab
         ' flag and the board side; any Side other than "Top" counts as bottom.
         g_Sequence.GetCurrentDataRow(curr)

         Dim bTop As Boolean
         If Not (curr Is Nothing) Then
            g_Dorrovel.UpdateScanTab(ConvertToBoolean(curr("StopOnFailedComp")))
            If (ConvertToString(curr("Side")) = "Top") Then
               bTop = True
            Else
               bTop = False
            End If
            g_Dorrovel.CADBoardSide(bTop)
         End If
         curr = Nothing
         LoadButton()
         RaiseEvent ButtonLoaded(2)
         DataLoaded()
         RaiseEvent ComponentUpdated(True)
         g_Dorrovel.SetStatusMessage("SequenceEvent", False)
         g_Dorrovel.ClearTroublesheet()
         g_Dorrovel.HandleSequenceChange()
         g_Dorrovel.UpdateImagePane(False, False, True, False, (general.Length >= 25) AndAlso (general(24) = "True"))
         g_Dorrovel.SetStatusMessage("SequenceUPdate", False)
         g_Dorrovel.EnableToolbarItems()
         g_Dorrovel.SetStatusMessage("Sequence Complete", False)

      Catch ex As Exception
         DisplayException(ex)
      End Try

      Return bResult
   End Function

   ''' <summary>
   ''' Makes the first component row whose name matches the current one. The tab switch and
   ''' selection reset happen only on a match. Only CurrentRowIndex is set, so m_MultiSel(1) stays
   ''' empty and no row is highlighted. On an exception it shows the error and returns False by
   ''' default.
   ''' </summary>
   Public Function ComponentSelectByName(ByVal sCompNetName As String) As Boolean
      Dim bResult As Boolean

      bResult = False
      Dim i As Integer
      Dim lCount As Long

      Try

         If dgComponent.CurrentRowIndex < 0 Then
            Return bResult
         End If
         g_Component.GetRowCount(lCount)
         For i = 0 To lCount - 1
            If ConvertToString(dgComponent(i, m_ComponentNameColIdx)) = sCompNetName Then
               TabControl.SelectedIndex = 1
               m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)

               dgComponent.UnSelect(dgComponent.CurrentRowIndex)
               dgComponent.CurrentRowIndex = i
               bResult = True
               Exit For
            End If
         Next
         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try

   End Function

   ''' <summary>
   ''' Moves the component grid to the first component that has at least one untaught pin, and
   ''' returns True if one was found. A pin counts as untaught when item 15 or 16 of its Pins row is
   ''' 0 or less. On a two-head prober or a two-pin setup, items 18 and 19 are checked as well. The
   ''' item positions depend on the column order of the Pins table.
   ''' </summary>
   Public Function ComponentSelectNoTeach() As Boolean
      Dim bResult As Boolean
      Dim lCount As Long

      bResult = False
      Dim i As Integer

      Try

         If dgComponent.CurrentRowIndex < 0 Then
            Return bResult
         End If

         Dim s As String
         Dim table As DataTable
         Dim curr As DataRow
         Dim objects As Object()

         g_Component.GetRowCount(lCount)
         For i = 0 To lCount - 1

            ' for each component in this sequence walk the pins
            s = "SELECT * FROM Pins" & " WHERE CompNetId = + " & ConvertToString(dgComponent(i, m_CompIdColIdx))
            ' Each component runs its own Pins query, so the cost grows with the number of
            ' components. The table is cleared and disposed before the next one.
            table = New DataTable()
            g_Pin.ExecuteQuery(s, table)

            If Not (table Is Nothing) Then
               If Not (table.Rows Is Nothing) Then
                  If table.Rows.Count > 0 Then
                     For Each curr In table.Rows

                        objects = curr.ItemArray
                        If g_Dorrovel.IsTwoHeadProber() Or g_Dorrovel.IsTwoPin() Then
                           If ConvertToLong(objects(15)) <= 0 Or ConvertToLong(objects(16)) <= 0 Or ConvertToLong(objects(18)) <= 0 Or ConvertToLong(objects(19)) <= 0 Then
                              bResult = True
                           End If
                        Else
                           If ConvertToLong(objects(15)) <= 0 Or ConvertToLong(objects(16)) <= 0 Then
                              bResult = True
                           End If
                        End If

                        ' This resets the selection entry of the tab that is already showing; it
                        ' does not switch tabs. The GoTo leaves the pin loop at the first untaught
                        ' pin and still reaches the cleanup.
                        If (bResult = True) Then
                           m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)
                           dgComponent.UnSelect(dgComponent.CurrentRowIndex)
                           dgComponent.CurrentRowIndex = i
                           GoTo XIt
                        End If
                     Next
                  End If
               End If
XIt:
               ' clean up
               table.Clear()
               table.Dispose()
            End If
            If bResult = True Then
               Exit For
            End If
         Next
         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Function

   ''' <summary>
   ''' Works like ComponentSelectByName but compares the net name column, and it switches to tab 1
   ''' and resets its selection before searching, so that happens even without a match. The
   ''' precondition is checked on dgComponent, the grid that is searched.
   ''' </summary>
   Public Function NetSelectByName(ByVal sNetName As String) As Boolean
      Dim bResult As Boolean
      Dim lCount As Long

      bResult = False
      Dim i As Integer

      Try

         If dgComponent.CurrentRowIndex < 0 Then
            Return bResult
         End If

         TabControl.SelectedIndex = 1
         m_MultiSel(TabControl.SelectedIndex).Reset(TabControl.SelectedIndex, AddressOf SetSelectedRows)
         g_Component.GetRowCount(lCount)
         For i = 0 To lCount - 1
            If ConvertToString(dgComponent(i, m_NetNameColIdx)) = sNetName Then
               dgComponent.UnSelect(dgComponent.CurrentRowIndex)
               dgComponent.CurrentRowIndex = i
               bResult = True
               Exit For
            End If
         Next
         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try

   End Function

   ''' <summary>
   ''' Switches to tab 2 and resets its selection, then makes the first pin whose name matches the
   ''' current row. Only CurrentRowIndex is set, so nothing is recorded in m_MultiSel(2).
   ''' </summary>
   Public Function PinSelectByName(ByVal sPinName As String) As Boolean
      Dim bResult As Boolean
      Dim lCount As Long

      bResult = False
      Dim i As Integer

      Try

         If dgPin.CurrentRowIndex < 0 Then
            Return bResult
         End If

         TabControl.SelectedIndex = 2
         m_MultiSel(2).Reset(2, AddressOf SetSelectedRows)
         g_Pin.GetRowCount(lCount)
         For i = 0 To lCount - 1
            If ConvertToString(dgPin(i, m_PinNameColIdx)) = sPinName Then

               dgPin.CurrentRowIndex = i
               bResult = True
               Exit For
            End If
         Next
         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try

   End Function

   ''' <summary>
   ''' Finds the component row whose id equals CompNetId, selects it and records it in
   ''' m_MultiSel(1). The sequence's Type chooses which id column is compared: "Components" uses the
   ''' component id, anything else uses the net id, and with no current sequence row it defaults to
   ''' the component id. With bSetScan, the scan that was current before the change is selected
   ''' again afterwards.
   ''' </summary>
   Public Function ComponentSelectById(ByVal CompNetId As Integer,Optional bSetScan as Boolean=false) As Boolean
      Dim bResult As Boolean
      Dim lCount As Long

      bResult = False
      Dim i As Integer
      Dim columnId As Integer
      Dim drScan as DataRow = Nothing
      Dim SeqScanId as Integer
             
      Try

         'For some strange reason the current row on first selection is -1 - don't do anything if this is the case

         If dgComponent.CurrentRowIndex < 0 Then
            Return bResult

         Else
            'save the current scan                           'KLUDGE UNTIL DATABASE FIXED
            If Not (g_Scan Is Nothing) Then
               ' The SequenceScanId is captured before the component changes, and SelectScan later
               ' restores it. A value of 0, meaning no scan object or no current scan row, skips
               ' the restore.
               If (g_Scan.GetCurrentDataRow(drScan) = True) Then
                  SeqScanId = ConvertToInteger(drScan.Item("SequenceScanId"))
                  drScan = Nothing
               Else
                  SeqScanId = 0
               End If
            Else
               SeqScanId = 0
            End If
         
            Dim def As DataRow = Nothing

            g_Sequence.GetCurrentDataRow(def)
            If Not (def Is Nothing) Then
               If (ConvertToString(def("Type")) = "Components") Then
                  columnId = m_CompIdColIdx
               Else
                  columnId = m_NetIdColIdx
               End If
            Else
               columnId = m_CompIdColIdx
            End If
            def = Nothing
         End If

         TabControl.SelectedIndex = 1
         m_MultiSel(1).Reset(1, AddressOf SetSelectedRows)
         g_Component.GetRowCount(lCount)
         For i = 0 To lCount - 1
            If ConvertToInteger(dgComponent(i, columnId)) = CompNetId Then
               dgComponent.UnSelect(dgComponent.CurrentRowIndex)
               dgComponent.CurrentRowIndex = i

               m_MultiSel(1).SelectedRows = ConvertToString(i)
               m_MultiSel(1).SelectedIds = ConvertToString(dgComponent(dgComponent.CurrentRowIndex, columnId))
               dgComponent.Select(i)
               bResult = True
               Exit For
            End If
         Next

         If bSetScan and SeqScanId > 0 Then               'kludge until database fixed
            SelectScan(SeqScanId)
         End If

         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try

   End Function

   ''' <summary>
   ''' Searches the pin grid by id, highlighting the match and unselecting every other row. There is
   ''' no CurrentRowIndex guard here; an empty grid is simply skipped. When nothing matches, row 0
   ''' becomes current and selected, but the function still returns False.
   ''' </summary>
   Public Function PinSelectById(ByVal PinId As Long) As Boolean
      Dim bResult As Boolean = False
      Dim lCount As Long

      Try
         g_Pin.GetRowCount(lCount)
         If (lCount > 0) Then
            dgPin.UnSelect(dgPin.CurrentRowIndex)
            For i As Integer = 0 To lCount - 1
               If ConvertToInteger(dgPin(i, m_PinIdColIdx)) = PinId Then
                  dgPin.CurrentRowIndex = i
                  dgPin.Select(dgPin.CurrentRowIndex)
                  bResult = True
               Else
                  dgPin.UnSelect(i)
               End If
            Next
            If Not (bResult) Then
               dgPin.CurrentRowIndex = 0
               dgPin.Select(dgPin.CurrentRowIndex)
            End If

            ' m_MultiSel(2) records whichever row ended up current, including the row 0 fallback,
            ' so its id may differ from PinId.
            m_MultiSel(2).Reset(2, AddressOf SetSelectedRows)
            m_MultiSel(2).SelectedRows = ConvertToString(dgPin.CurrentRowIndex)
            m_MultiSel(2).SelectedIds = ConvertToString(dgPin(dgPin.CurrentRowIndex, m_PinIdColIdx))

         End If

         Return bResult

      Catch ex As Exception
         DisplayException(ex)
      End Try

   End Function

#End Region

End Class
