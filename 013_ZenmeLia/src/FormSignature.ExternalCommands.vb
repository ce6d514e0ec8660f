Option Explicit On

Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports DorrovelAlign

Partial Public Class FormSignature
    Inherits Form

    ''' <summary>
    ''' Writes hardware-captured signatures over stored ones and keeps every in-memory copy in step
    ''' with the database. SigExternalReplace handles the one box in m_CurrentSig, while
    ''' SigExternalReplacePin handles every box sharing its PinId. Both pick m_Signatures or
    ''' m_SigsTS by the active tab, ask for confirmation and build a parameterised UPDATE on
    ''' Signatures through g_Signature. They then copy the new values into the signature's own row
    ''' and into the matching cached rows, keyed by SigId, and on the trouble-sheet tab rerun the
    ''' comparison. SigExternalReprobePin and SigExternalRealTime capture first through
    ''' SigGetExternalSignature, and GetExternalManualSettingsPin copies one system's manual probe
    ''' controls into caller arrays.
    ''' </summary>
    Private Sub SigExternalReplace(sender As System.Object, e As System.EventArgs)
        Dim mSig As StructSig = Nothing
        Dim drCurrent As DataRow = Nothing
        Dim ms As IO.MemoryStream = Nothing

        Try
            ' GetSignatureBoxIndex maps m_CurrentSig to its slot in the signature arrays; -1 means
            ' no slot matches, so the method returns before anything is read or written.
            Dim signatureIndex = GetSignatureBoxIndex(m_CurrentSig)
            If signatureIndex = -1 Then Exit Sub

            ' The active tab decides which signature array and which component row are used. Each
            ' branch returns quietly if the array is missing, the signature has no captured
            ' hardware data (HardwareSet False), the component row is not found, or the user
            ' answers No, so the database is only touched after all four checks pass.
            Select Case TabControl.SelectedIndex
                Case FORM_TAB.ComponentSigs
                    If m_Signatures Is Nothing Then Exit Sub
                    mSig = m_Signatures(signatureIndex)
                    If mSig.HardwareSet = False Then Exit Sub
                    g_Component.GetCurrentDataRow(drCurrent)
                    If drCurrent Is Nothing Then Exit Sub
                    If DisplayMessage("You are about to replace the stored signature of the selected scan with the hardware signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub
                Case FORM_TAB.TroubleSheets
                    If m_SigsTS Is Nothing Then Exit Sub
                    mSig = m_SigsTS(signatureIndex)
                    If mSig.HardwareSet = False Then Exit Sub
                    ' On the trouble-sheet tab the component row is looked up by m_TSCompNetId
                    ' instead of the current selection; drCurrent is needed later for its
                    ' CompNetId and Name.
                    g_Component.GetDataRow(m_TSCompNetId.ToString, drCurrent)
                    If drCurrent Is Nothing Then Exit Sub
                    If DisplayMessage("You are about to replace the signature of the troublesheet scan with the hardware signature. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub
            End Select


            ' The key comes from the first row of the signature's own table and is concatenated
            ' unquoted into the WHERE clause, so a signature without data rows throws here and the
            ' handler below ends the method.
            Dim strSigId As String = ConvertToString(mSig.dtSigData.Rows(0).Item("SigId"))
            ' varArray holds the blob parameters by number: the value for @Data1 sits at index 1
            ' and @Data2 at index 2, with index 0 left empty. It starts empty, so a capture with
            ' neither waveform nor image sends no parameters.
            Dim varArray(-1) As Object

            Dim bWaveform(-1) As Byte
            Dim bPicture(-1) As Byte
            Dim strQuery As String

            ' Every SET clause appended below ends in a comma and space, which always forms a
            ' valid statement because the Reading clauses are added last. Example: with a waveform
            ' but no image the text becomes UPDATE Signatures SET Waveform = @Data1, Reading = …,
            ' Reading2 = …, Reading3 = … WHERE SigId = 42.
            strQuery = "UPDATE Signatures SET "

            If mSig.HardwareWaveform Is Nothing = False Then
                strQuery += "Waveform = @Data1, "
                ' The waveform array is copied as raw bytes into a Byte array so it can be passed
                ' as a binary parameter; Buffer.ByteLength and BlockCopy only accept arrays of
                ' primitive element types and throw otherwise.
                ReDim bWaveform(Buffer.ByteLength(mSig.HardwareWaveform) - 1)
                Buffer.BlockCopy(mSig.HardwareWaveform, 0, bWaveform, 0, Buffer.ByteLength(mSig.HardwareWaveform))

                ReDim varArray(1)
                varArray(1) = bWaveform
            End If

            If mSig.HardwareImage Is Nothing = False Then
                ms = New MemoryStream
                ' The image is stored as BMP bytes taken from the memory stream's contents.
                mSig.HardwareImage.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
                bPicture = ms.ToArray
                ' Parameter numbering depends on whether a waveform was added: with one, the
                ' picture becomes @Data2 and ReDim Preserve keeps the waveform at index 1; without
                ' one, the picture takes @Data1 and the array is rebuilt with a single used slot.
                If mSig.HardwareWaveform Is Nothing = False Then
                    strQuery += "Picture = @Data2, "

                    ReDim Preserve varArray(2)
                    varArray(2) = bPicture
                Else
                    strQuery += "Picture = @Data1, "

                    ReDim varArray(1)
                    varArray(1) = bPicture
                End If
                ms.Dispose()
            End If

            ' The three readings are always written, formatted by DoubleToString straight into the
            ' statement text, while only the two blobs travel as parameters.
            strQuery += "Reading = " + DoubleToString(mSig.HardwareReading) + ", Reading2 = " + DoubleToString(mSig.HardwareReading2) + ", Reading3 = " + DoubleToString(mSig.HardwareReading3) + " WHERE SigId = " + strSigId

            ' The database is written before any in-memory copy, so an exception after this call
            ' leaves the stored signature new while the cached rows and HardwareSet flags still
            ' hold the old state.
            g_Signature.ExecuteNonQuery(strQuery, varArray)

            ' After the write the same values are pushed into the signature's own first row and
            ' into the matching cached rows, so later drawing and comparison see the new data
            ' without reading the database again.
            Select Case TabControl.SelectedIndex
                Case FORM_TAB.ComponentSigs
                    ' The array element is reached through the box control's Tag, used as its
                    ' index into m_Signatures; its HardwareSet is cleared and the box repainted.
                    m_Signatures(ConvertToInteger(mSig.sig.Tag)).HardwareSet = False
                    m_Signatures(ConvertToInteger(mSig.sig.Tag)).sig.Invalidate()
                    If mSig.HardwareWaveform Is Nothing = False Then
                        ' Waveform and Picture are only replaced when the capture had them, so a
                        ' capture without an image keeps the stored picture, while the three
                        ' readings are always overwritten.
                        mSig.dtSigData.Rows(0).Item("Waveform") = bWaveform
                    End If
                    If mSig.HardwareImage Is Nothing = False Then
                        mSig.dtSigData.Rows(0).Item("Picture") = bPicture
                    End If
                    mSig.dtSigData.Rows(0).Item("Reading") = mSig.HardwareReading
                    mSig.dtSigData.Rows(0).Item("Reading2") = mSig.HardwareReading2
                    mSig.dtSigData.Rows(0).Item("Reading3") = mSig.HardwareReading3

                    ' Cached component rows are matched by SigId compared as text, and the loop
                    ' exits at the first match, so only one cached row per SigId is updated.
                    For Each dr As DataRow In m_dtCompSigData.Rows
                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                            If mSig.HardwareWaveform Is Nothing = False Then
                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                            End If
                            If mSig.HardwareImage Is Nothing = False Then
                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                            End If
                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                            Exit For
                        End If
                    Next dr

                ' The trouble-sheet branch mirrors the component one but refreshes two cached
                ' tables, m_dtTSCompSigData and m_dtTSSigData, each with its own first-match
                ' search by SigId.
                Case FORM_TAB.TroubleSheets
                    m_SigsTS(ConvertToInteger(mSig.sig.Tag)).HardwareSet = False
                    m_SigsTS(ConvertToInteger(mSig.sig.Tag)).sig.Invalidate()
                    If mSig.HardwareWaveform Is Nothing = False Then
                        mSig.dtSigData.Rows(0).Item("Waveform") = bWaveform
                    End If
                    If mSig.HardwareImage Is Nothing = False Then
                        mSig.dtSigData.Rows(0).Item("Picture") = bPicture
                    End If
                    mSig.dtSigData.Rows(0).Item("Reading") = mSig.HardwareReading
                    mSig.dtSigData.Rows(0).Item("Reading2") = mSig.HardwareReading2
                    mSig.dtSigData.Rows(0).Item("Reading3") = mSig.HardwareReading3

                    For Each dr As DataRow In m_dtTSCompSigData.Rows
                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                            If mSig.HardwareWaveform Is Nothing = False Then
                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                            End If
                            If mSig.HardwareImage Is Nothing = False Then
                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                            End If
                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                            Exit For
                        End If
                    Next dr

                    For Each dr As DataRow In m_dtTSSigData.Rows
                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                            If mSig.HardwareWaveform Is Nothing = False Then
                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                            End If
                            If mSig.HardwareImage Is Nothing = False Then
                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                            End If
                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                            Exit For
                        End If
                    Next dr

                    ' The comparison is only rerun when ComponentScans has a row for this
                    ' component in the trouble-sheet sequence scan; both ids are concatenated into
                    ' the query text.
                    strQuery = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " + ConvertToString(drCurrent.Item("CompNetId")) + " AND SequenceScanId = " + m_TSSeqScanId.ToString

                    Dim dtResults As New DataTable
                    g_Scan.ExecuteQuery(strQuery, dtResults)

                    If dtResults.Rows.Count > 0 Then
                        g_Dorrovel.SetStatusMessage("Comparing " + ConvertToString(drCurrent.Item("Name")), False)
                        ' The status text brackets the comparison; UpdateCompare runs first, then
                        ' TSUpdateSigData receives the updated row, and HardwareSet on
                        ' m_SigsTS(signatureIndex) is cleared again after both calls.
                        UpdateCompare(True, False)
                        TSUpdateSigData(mSig.dtSigData.Rows(0))
                        m_SigsTS(signatureIndex).HardwareSet = False
                        g_Dorrovel.SetStatusMessage("", False)
                    End If

                    ' The result table is only used for its row count and is released here.
                    dtResults.Clear()
                    dtResults.Dispose()
                    dtResults = Nothing

            End Select

            ' This runs on both tabs: the flag on mSig is cleared and the selected box repainted.
            mSig.HardwareSet = False
            m_CurrentSig.Invalidate()

        Catch ex As Exception
            ' Any failure, including an unexpected tab value or a signature without data rows, is
            ' shown to the user and ends the method without rethrowing; a database write already
            ' made is not undone.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every stored signature in the active array that shares the selected box's PinId and
    ''' has a pending hardware capture, building one UPDATE per signature exactly as
    ''' SigExternalReplace does, then runs the trouble-sheet comparison once at the end.
    ''' </summary>
    Private Sub SigExternalReplacePin(sender As System.Object, e As System.EventArgs)
        Dim mSig As StructSig
        Dim arrSigs() As StructSig = Nothing
        Dim drCurrent As DataRow = Nothing
        Dim ms As IO.MemoryStream = Nothing
        Dim strQuery As String

        Try

            Dim signatureIndex = GetSignatureBoxIndex(m_CurrentSig)
            If signatureIndex = -1 Then Exit Sub

            ' Here the whole array is taken rather than one element; the array, row and
            ' confirmation checks guard the writes, but HardwareSet is tested per signature inside
            ' the loop.
            Select Case TabControl.SelectedIndex
                Case FORM_TAB.ComponentSigs
                    If m_Signatures Is Nothing Then Exit Sub
                    arrSigs = m_Signatures
                    g_Component.GetCurrentDataRow(drCurrent)
                    If drCurrent Is Nothing Then Exit Sub
                    If DisplayMessage("You are about to replace the stored signatures of the selected scan with the hardware signature for all visible ranges of the pin. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub

                Case FORM_TAB.TroubleSheets
                    If m_SigsTS Is Nothing Then Exit Sub
                    arrSigs = m_SigsTS
                    g_Component.GetDataRow(m_TSCompNetId.ToString, drCurrent)
                    If drCurrent Is Nothing Then Exit Sub
                    If DisplayMessage("You are about to replace the signatures of the troublesheet scan with the hardware signature for all visible ranges of the pin. Are you sure?", MsgBoxStyle.YesNo, "Replace Signature", False) = MsgBoxResult.No Then Exit Sub
            End Select

            ' A signature is written only if it has data rows, the same PinId as the selected one
            ' (compared as text) and HardwareSet True. For example, with boxes on pins 3, 3 and 7
            ' and a pin-3 box selected, only the two pin-3 captures are replaced.
            For Each mSig In arrSigs

                If mSig.dtSigData Is Nothing = False AndAlso mSig.dtSigData.Rows.Count > 0 Then

                    ' arrSigs(signatureIndex) must itself have a data row; if it does not, Rows(0)
                    ' throws and the handler stops the run after whatever signatures were already
                    ' written.
                    If ConvertToString(mSig.dtSigData.Rows(0).Item("PinId")) = ConvertToString(arrSigs(signatureIndex).dtSigData.Rows(0).Item("PinId")) Then

                        If mSig.HardwareSet Then

                            ' The flag is cleared on the loop variable here; the array element
                            ' itself is cleared through the Tag index in the tab branch below.
                            mSig.HardwareSet = False

                            Dim strSigId As String = ConvertToString(mSig.dtSigData.Rows(0).Item("SigId"))
                            Dim varArray(-1) As Object

                            Dim bWaveform(-1) As Byte
                            Dim bPicture(-1) As Byte

                            ' Same statement layout as the single-signature path: optional
                            ' Waveform and Picture parameters numbered from @Data1, readings
                            ' always written, keyed by this signature's SigId.
                            strQuery = "UPDATE Signatures SET "

                            If mSig.HardwareWaveform Is Nothing = False Then
                                strQuery += "Waveform = @Data1, "
                                ReDim bWaveform(Buffer.ByteLength(mSig.HardwareWaveform) - 1)
                                Buffer.BlockCopy(mSig.HardwareWaveform, 0, bWaveform, 0, Buffer.ByteLength(mSig.HardwareWaveform))

                                ReDim varArray(1)
                                varArray(1) = bWaveform
                            End If

                            If mSig.HardwareImage Is Nothing = False Then
                                ms = New MemoryStream
                                mSig.HardwareImage.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
                                bPicture = ms.ToArray
                                If mSig.HardwareWaveform Is Nothing = False Then
                                    strQuery += "Picture = @Data2, "

                                    ReDim Preserve varArray(2)
                                    varArray(2) = bPicture
                                Else
                                    strQuery += "Picture = @Data1, "

                                    ReDim varArray(1)
                                    varArray(1) = bPicture
                                End If
                                ms.Dispose()
                            End If

                            strQuery += "Reading = " + DoubleToString(mSig.HardwareReading) + ", Reading2 = " + DoubleToString(mSig.HardwareReading2) + ", Reading3 = " + DoubleToString(mSig.HardwareReading3) + " WHERE SigId = " + strSigId

                            ' One database call per matching signature, so a failure partway
                            ' through leaves the earlier signatures of the pin already replaced.
                            g_Signature.ExecuteNonQuery(strQuery, varArray)

                            ' The in-memory copies are refreshed per signature right after its own
                            ' write, using the same first-match search by SigId as
                            ' SigExternalReplace.
                            Select Case TabControl.SelectedIndex
                                Case FORM_TAB.ComponentSigs
                                    mSig.HardwareSet = False
                                    mSig.sig.Invalidate()
                                    m_Signatures(ConvertToInteger(mSig.sig.Tag)).HardwareSet = False
                                    m_Signatures(ConvertToInteger(mSig.sig.Tag)).sig.Invalidate()
                                    If mSig.HardwareWaveform Is Nothing = False Then
                                        mSig.dtSigData.Rows(0).Item("Waveform") = bWaveform
                                    End If
                                    If mSig.HardwareImage Is Nothing = False Then
                                        mSig.dtSigData.Rows(0).Item("Picture") = bPicture
                                    End If
                                    mSig.dtSigData.Rows(0).Item("Reading") = mSig.HardwareReading
                                    mSig.dtSigData.Rows(0).Item("Reading2") = mSig.HardwareReading2
                                    mSig.dtSigData.Rows(0).Item("Reading3") = mSig.HardwareReading3

                                    For Each dr As DataRow In m_dtCompSigData.Rows
                                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                                            If mSig.HardwareWaveform Is Nothing = False Then
                                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                                            End If
                                            If mSig.HardwareImage Is Nothing = False Then
                                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                                            End If
                                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                                            Exit For
                                        End If
                                    Next dr

                                ' On the trouble-sheet tab both m_dtTSCompSigData and
                                ' m_dtTSSigData are updated for each replaced signature.
                                Case FORM_TAB.TroubleSheets
                                    mSig.HardwareSet = False
                                    mSig.sig.Invalidate()
                                    m_SigsTS(ConvertToInteger(mSig.sig.Tag)).HardwareSet = False
                                    m_SigsTS(ConvertToInteger(mSig.sig.Tag)).sig.Invalidate()
                                    If mSig.HardwareWaveform Is Nothing = False Then
                                        mSig.dtSigData.Rows(0).Item("Waveform") = bWaveform
                                    End If
                                    If mSig.HardwareImage Is Nothing = False Then
                                        mSig.dtSigData.Rows(0).Item("Picture") = bPicture
                                    End If
                                    mSig.dtSigData.Rows(0).Item("Reading") = mSig.HardwareReading
                                    mSig.dtSigData.Rows(0).Item("Reading2") = mSig.HardwareReading2
                                    mSig.dtSigData.Rows(0).Item("Reading3") = mSig.HardwareReading3

                                    For Each dr As DataRow In m_dtTSCompSigData.Rows
                                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                                            If mSig.HardwareWaveform Is Nothing = False Then
                                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                                            End If
                                            If mSig.HardwareImage Is Nothing = False Then
                                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                                            End If
                                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                                            Exit For
                                        End If
                                    Next dr

                                    For Each dr As DataRow In m_dtTSSigData.Rows
                                        If dr.Item("SigId").ToString = mSig.dtSigData.Rows(0).Item("SigId").ToString Then
                                            If mSig.HardwareWaveform Is Nothing = False Then
                                                dr.Item("Waveform") = mSig.dtSigData.Rows(0).Item("Waveform")
                                            End If
                                            If mSig.HardwareImage Is Nothing = False Then
                                                dr.Item("Picture") = mSig.dtSigData.Rows(0).Item("Picture")
                                            End If
                                            dr.Item("Reading") = mSig.dtSigData.Rows(0).Item("Reading")
                                            dr.Item("Reading2") = mSig.dtSigData.Rows(0).Item("Reading2")
                                            dr.Item("Reading3") = mSig.dtSigData.Rows(0).Item("Reading3")
                                            Exit For
                                        End If
                                    Next dr

                            End Select

                        End If

                    End If

                End If

            Next mSig

            ' The comparison runs once after all writes rather than per signature, only on the
            ' trouble-sheet tab and only when the component has a scan in m_TSSeqScanId; here
            ' UpdateCompare's second argument is True, unlike in SigExternalReplace.
            Select Case TabControl.SelectedIndex
                Case FORM_TAB.TroubleSheets

                    strQuery = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " + ConvertToString(drCurrent.Item("CompNetId")) + " AND SequenceScanId = " + m_TSSeqScanId.ToString

                    Dim dtResults As New DataTable
                    g_Scan.ExecuteQuery(strQuery, dtResults)

                    If dtResults.Rows.Count > 0 Then
                        g_Dorrovel.SetStatusMessage("Comparing " + ConvertToString(drCurrent.Item("Name")), False)
                        UpdateCompare(True, True)
                        g_Dorrovel.SetStatusMessage("", False)
                    End If

                    dtResults.Clear()
                    dtResults.Dispose()
                    dtResults = Nothing

            End Select

            ' This final pass covers every signature with data in arrSigs, not only those on the
            ' pin: on the trouble-sheet tab each row is passed to TSUpdateSigData and
            ' m_SigsTS(signatureIndex) is cleared, while only boxes on the selected pin are
            ' repainted.
            For Each mSig In arrSigs
                If mSig.dtSigData Is Nothing = False AndAlso mSig.dtSigData.Rows.Count > 0 Then
                    If TabControl.SelectedIndex = FORM_TAB.TroubleSheets Then
                        TSUpdateSigData(mSig.dtSigData.Rows(0))
                        m_SigsTS(signatureIndex).HardwareSet = False
                    End If

                    If ConvertToString(mSig.dtSigData.Rows(0).Item("PinId")) = ConvertToString(arrSigs(signatureIndex).dtSigData.Rows(0).Item("PinId")) Then
                        mSig.sig.Invalidate()
                    End If
                End If

            Next mSig

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Captures a fresh hardware signature with SigGetExternalSignature(True, False) and, only when
    ''' that returns True, hands over to SigExternalReplacePin, which still asks for confirmation
    ''' and works from the box in m_CurrentSig.
    ''' </summary>
    Private Sub SigExternalReprobePin(sender As Object, e As System.EventArgs)
        Try
            If SigGetExternalSignature(True, False) Then
                SigExternalReplacePin(sender, e)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Event-handler form that forwards to the parameterless overload, so the same start-up can
    ''' also be called from code without sender and event arguments.
    ''' </summary>
    Private Sub SigExternalRealTime(sender As System.Object, e As System.EventArgs)
        SigExternalRealTime()
    End Sub
    ''' <summary>
    ''' Starts or stops real-time capture on the selected box; timerExternalSignatureRealtime and
    ''' m_SigRealtime are always set together, both on when SigGetExternalSignature(False, True)
    ''' succeeds and both off when it fails.
    ''' </summary>
    Private Sub SigExternalRealTime()
        Dim Loc As Point
        Try
            ' Pending window messages are processed first, so the cursor move and capture below
            ' run after any queued UI work.
            Application.DoEvents()
            ' The cursor is placed at the centre of the box: a 200 by 150 box gives client point
            ' (100, 75), which PointToScreen turns into screen coordinates.
            Loc.X = ConvertToInteger(m_CurrentSig.Width / 2)
            Loc.Y = ConvertToInteger(m_CurrentSig.Height / 2)
            Cursor.Position = m_CurrentSig.PointToScreen(Loc)
            If SigGetExternalSignature(False, True) Then
                timerExternalSignatureRealtime.Enabled = True
                m_SigRealtime = True
            Else
                timerExternalSignatureRealtime.Enabled = False
                m_SigRealtime = False
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the six combo texts, six text-box texts and six check states of manual probe system 1
    ''' to 4 into the caller's arrays element by element, so each array must already have indices 0
    ''' to 5; a shorter array raises an exception that is shown to the user, with the earlier slots
    ''' already filled.
    ''' </summary>
    Private Sub GetExternalManualSettingsPin(ByVal iSystemNumber As Integer, ByRef sSelections() As String, ByRef sTexts() As String, ByRef bBooleans() As Boolean)

        Try
            ' Every case reads the same eighteen controls, differing only in the system digit of
            ' their names, so slot n always comes from the control whose name ends in n.
            Select Case iSystemNumber
                Case 1
                    sSelections(0) = Me.cboExternal1PinSelection0.Text
                    sSelections(1) = Me.cboExternal1PinSelection1.Text
                    sSelections(2) = Me.cboExternal1PinSelection2.Text
                    sSelections(3) = Me.cboExternal1PinSelection3.Text
                    sSelections(4) = Me.cboExternal1PinSelection4.Text
                    sSelections(5) = Me.cboExternal1PinSelection5.Text
                    sTexts(0) = Me.txtExternal1PinText0.Text
                    sTexts(1) = Me.txtExternal1PinText1.Text
                    sTexts(2) = Me.txtExternal1PinText2.Text
                    sTexts(3) = Me.txtExternal1PinText3.Text
                    sTexts(4) = Me.txtExternal1PinText4.Text
                    sTexts(5) = Me.txtExternal1PinText5.Text
                    bBooleans(0) = Me.chkExternal1PinBoolean0.Checked
                    bBooleans(1) = Me.chkExternal1PinBoolean1.Checked
                    bBooleans(2) = Me.chkExternal1PinBoolean2.Checked
                    bBooleans(3) = Me.chkExternal1PinBoolean3.Checked
                    bBooleans(4) = Me.chkExternal1PinBoolean4.Checked
                    bBooleans(5) = Me.chkExternal1PinBoolean5.Checked
                Case 2
                    sSelections(0) = Me.cboExternal2PinSelection0.Text
                    sSelections(1) = Me.cboExternal2PinSelection1.Text
                    sSelections(2) = Me.cboExternal2PinSelection2.Text
                    sSelections(3) = Me.cboExternal2PinSelection3.Text
                    sSelections(4) = Me.cboExternal2PinSelection4.Text
                    sSelections(5) = Me.cboExternal2PinSelection5.Text
                    sTexts(0) = Me.txtExternal2PinText0.Text
                    sTexts(1) = Me.txtExternal2PinText1.Text
                    sTexts(2) = Me.txtExternal2PinText2.Text
                    sTexts(3) = Me.txtExternal2PinText3.Text
                    sTexts(4) = Me.txtExternal2PinText4.Text
                    sTexts(5) = Me.txtExternal2PinText5.Text
                    bBooleans(0) = Me.chkExternal2PinBoolean0.Checked
                    bBooleans(1) = Me.chkExternal2PinBoolean1.Checked
                    bBooleans(2) = Me.chkExternal2PinBoolean2.Checked
                    bBooleans(3) = Me.chkExternal2PinBoolean3.Checked
                    bBooleans(4) = Me.chkExternal2PinBoolean4.Checked
                    bBooleans(5) = Me.chkExternal2PinBoolean5.Checked
                Case 3
                    sSelections(0) = Me.cboExternal3PinSelection0.Text
                    sSelections(1) = Me.cboExternal3PinSelection1.Text
                    sSelections(2) = Me.cboExternal3PinSelection2.Text
                    sSelections(3) = Me.cboExternal3PinSelection3.Text
                    sSelections(4) = Me.cboExternal3PinSelection4.Text
                    sSelections(5) = Me.cboExternal3PinSelection5.Text
                    sTexts(0) = Me.txtExternal3PinText0.Text
                    sTexts(1) = Me.txtExternal3PinText1.Text
                    sTexts(2) = Me.txtExternal3PinText2.Text
                    sTexts(3) = Me.txtExternal3PinText3.Text
                    sTexts(4) = Me.txtExternal3PinText4.Text
                    sTexts(5) = Me.txtExternal3PinText5.Text
                    bBooleans(0) = Me.chkExternal3PinBoolean0.Checked
                    bBooleans(1) = Me.chkExternal3PinBoolean1.Checked
                    bBooleans(2) = Me.chkExternal3PinBoolean2.Checked
                    bBooleans(3) = Me.chkExternal3PinBoolean3.Checked
                    bBooleans(4) = Me.chkExternal3PinBoolean4.Checked
                    bBooleans(5) = Me.chkExternal3PinBoolean5.Checked
                Case 4
                    sSelections(0) = Me.cboExternal4PinSelection0.Text
                    sSelections(1) = Me.cboExternal4PinSelection1.Text
                    sSelections(2) = Me.cboExternal4PinSelection2.Text
                    sSelections(3) = Me.cboExternal4PinSelection3.Text
                    sSelections(4) = Me.cboExternal4PinSelection4.Text
                    sSelections(5) = Me.cboExternal4PinSelection5.Text
                    sTexts(0) = Me.txtExternal4PinText0.Text
                    sTexts(1) = Me.txtExternal4PinText1.Text
                    sTexts(2) = Me.txtExternal4PinText2.Text
                    sTexts(3) = Me.txtExternal4PinText3.Text
                    sTexts(4) = Me.txtExternal4PinText4.Text
                    sTexts(5) = Me.txtExternal4PinText5.Text
                    bBooleans(0) = Me.chkExternal4PinBoolean0.Checked
                    bBooleans(1) = Me.chkExternal4PinBoolean1.Checked
                    bBooleans(2) = Me.chkExternal4PinBoolean2.Checked
                    bBooleans(3) = Me.chkExternal4PinBoolean3.Checked
                    bBooleans(4) = Me.chkExternal4PinBoolean4.Checked
                    bBooleans(5) = Me.chkExternal4PinBoolean5.Checked
                ' Any other system number, such as 0 or 5, still fills all eighteen slots with
                ' empty strings and False, so callers always get defined values back.
                Case Else
                    sSelections(0) = ""
                    sSelections(1) = ""
                    sSelections(2) = ""
                    sSelections(3) = ""
                    sSelections(4) = ""
                    sSelections(5) = ""
                    sTexts(0) = ""
                    sTexts(1) = ""
                    sTexts(2) = ""
                    sTexts(3) = ""
                    sTexts(4) = ""
                    sTexts(5) = ""
                    bBooleans(0) = False
                    bBooleans(1) = False
                    bBooleans(2) = False
                    bBooleans(3) = False
                    bBooleans(4) = False
                    bBooleans(5) = False
            End Select

        Catch e As Exception
            ' Errors are shown and swallowed, so the caller cannot tell whether the arrays were
            ' completely filled.
            DisplayException(e)
        End Try

    End Sub
End Class
