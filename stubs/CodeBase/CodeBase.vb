' Stand-in for the CodeBase dBase engine (a C library with a VB declare module), which no registry serves: only the
' functions 023_PelveTro calls, under the same names. It reads dBase III / FoxPro .DBF files for real, with their
' .FPT or .DBT memo files; bytes are read in the Windows ANSI code page (1252), so Asc() gives back the bytes of binary memos.
' The .CDX index is not read: the default tag orders the records by their leading fields (the record's text from
' the first field on), and a seek matches a record whose key starts with the search text, as a dBase partial seek
' does. Handles are small positive integers; 0 means failure, as with CodeBase.
Public Module CodeBase

    Public Const r4success As Integer = 0
    Public Const r4after As Integer = 2
    Public Const r4eof As Integer = 3
    Public Const r4bof As Integer = 4
    Public Const e4open As Integer = -60
    Public Const e4fieldName As Integer = -210

    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(1252)

    Private Class FieldInfo
        Public Name As String
        Public Type As Char
        Public Offset As Integer
        Public Length As Integer
    End Class

    Private Class DataFile
        Public Code As Integer
        Public Fields As New List(Of FieldInfo)
        Public Records As New List(Of Byte())
        Public MemoData As Byte()
        Public MemoBlockSize As Integer
        Public MemoIsFoxPro As Boolean
        ''' <summary>Record numbers in the current order (physical, or the selected tag's).</summary>
        Public Order As New List(Of Integer)
        Public Position As Integer = -1
        Public TagSelected As Boolean
    End Class

    Private Class FieldHandle
        Public Data As DataFile
        Public Index As Integer
    End Class

    Private ReadOnly m_Codes As New Dictionary(Of Integer, Integer)
    Private ReadOnly m_Data As New Dictionary(Of Integer, DataFile)
    Private ReadOnly m_Fields As New Dictionary(Of Integer, FieldHandle)
    Private m_iNextHandle As Integer = 1

    Private Function NextHandle() As Integer
        m_iNextHandle += 1
        Return m_iNextHandle
    End Function

    Public Function code4init() As Integer
        Dim iCode As Integer = NextHandle()
        m_Codes(iCode) = 0
        Return iCode
    End Function

    ''' <summary>Closes every file opened under the handle and releases it.</summary>
    Public Function code4initUndo(ByVal c4 As Integer) As Integer
        For Each iData As Integer In New List(Of Integer)(m_Data.Keys)
            If m_Data(iData).Code = c4 Then d4close(iData)
        Next
        m_Codes.Remove(c4)
        Return 0
    End Function

    ''' <summary>Transaction logging is not kept, so there is nothing to switch off.</summary>
    Public Function code4logOpenOff(ByVal c4 As Integer) As Integer
        Return 0
    End Function

    ''' <summary>Returns the current error code and sets it to iNewCode.</summary>
    Public Function code4errorCode(ByVal c4 As Integer, ByVal iNewCode As Integer) As Integer
        Dim iOld As Integer = 0
        m_Codes.TryGetValue(c4, iOld)
        m_Codes(c4) = iNewCode
        Return iOld
    End Function

    ''' <summary>The library's build switches; none are set.</summary>
    Public Function u4switch() As Integer
        Return 0
    End Function

    Private Function ReadUInt16(ByVal ab As Byte(), ByVal i As Integer) As Integer
        Return ab(i) Or (CInt(ab(i + 1)) << 8)
    End Function

    Private Function ReadInt32(ByVal ab As Byte(), ByVal i As Integer) As Integer
        Return BitConverter.ToInt32(ab, i)
    End Function

    Private Function ReadInt32BE(ByVal ab As Byte(), ByVal i As Integer) As Integer
        Return (CInt(ab(i)) << 24) Or (CInt(ab(i + 1)) << 16) Or (CInt(ab(i + 2)) << 8) Or ab(i + 3)
    End Function

    ''' <summary>Opens a .DBF file; returns its handle, or 0 with the error code set.</summary>
    Public Function d4open(ByVal c4 As Integer, ByVal sName As String) As Integer
        Try
            Dim sPath As String = sName.Replace("\"c, Path.DirectorySeparatorChar)
            If Path.GetExtension(sPath) = "" Then sPath &= ".DBF"
            Dim ab As Byte() = File.ReadAllBytes(sPath)
            Dim data As New DataFile With {.Code = c4}
            Dim iCount As Integer = ReadInt32(ab, 4)
            Dim iHeader As Integer = ReadUInt16(ab, 8)
            Dim iRecord As Integer = ReadUInt16(ab, 10)
            Dim iPos As Integer = 32
            Dim iOffset As Integer = 1
            While iPos + 32 <= iHeader AndAlso ab(iPos) <> &HD
                Dim sField As String = Latin1.GetString(ab, iPos, 11)
                Dim iNul As Integer = sField.IndexOf(ChrW(0))
                If iNul >= 0 Then sField = sField.Substring(0, iNul)
                Dim fld As New FieldInfo With {.Name = sField.Trim().ToUpperInvariant(), .Type = Chr(ab(iPos + 11)), .Offset = iOffset, .Length = ab(iPos + 16)}
                If fld.Type = "C"c Then fld.Length += CInt(ab(iPos + 17)) << 8
                data.Fields.Add(fld)
                iOffset += fld.Length
                iPos += 32
            End While
            For iRec As Integer = 0 To iCount - 1
                Dim iStart As Integer = iHeader + iRec * iRecord
                If iStart + iRecord > ab.Length Then Exit For
                Dim abRec(iRecord - 1) As Byte
                Array.Copy(ab, iStart, abRec, 0, iRecord)
                data.Records.Add(abRec)
                data.Order.Add(iRec)
            Next
            Dim sBase As String = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(sPath)), Path.GetFileNameWithoutExtension(sPath))
            For Each sExt As String In New String() {".FPT", ".fpt", ".DBT", ".dbt"}
                If File.Exists(sBase & sExt) Then
                    data.MemoData = File.ReadAllBytes(sBase & sExt)
                    data.MemoIsFoxPro = sExt.ToUpperInvariant() = ".FPT"
                    data.MemoBlockSize = If(data.MemoIsFoxPro, (CInt(data.MemoData(6)) << 8) Or data.MemoData(7), 512)
                    Exit For
                End If
            Next
            Dim iData As Integer = NextHandle()
            m_Data(iData) = data
            Return iData
        Catch ex As Exception
            m_Codes(c4) = e4open
            Return 0
        End Try
    End Function

    Public Function d4close(ByVal d4 As Integer) As Integer
        If Not m_Data.ContainsKey(d4) Then Return -1
        For Each iField As Integer In New List(Of Integer)(m_Fields.Keys)
            If m_Fields(iField).Data Is m_Data(d4) Then m_Fields.Remove(iField)
        Next
        m_Data.Remove(d4)
        Return 0
    End Function

    ''' <summary>Returns the handle of the named field, or 0 when the file has no such field.</summary>
    Public Function d4field(ByVal d4 As Integer, ByVal sName As String) As Integer
        Dim data As DataFile = m_Data(d4)
        Dim iIndex As Integer = data.Fields.FindIndex(Function(f) f.Name = sName.Trim().ToUpperInvariant())
        If iIndex < 0 Then
            m_Codes(data.Code) = e4fieldName
            Return 0
        End If
        Dim iField As Integer = NextHandle()
        m_Fields(iField) = New FieldHandle With {.Data = data, .Index = iIndex}
        Return iField
    End Function

    Public Function d4top(ByVal d4 As Integer) As Integer
        Dim data As DataFile = m_Data(d4)
        If data.Order.Count = 0 Then
            data.Position = -1
            Return r4eof
        End If
        data.Position = 0
        Return r4success
    End Function

    Public Function d4skip(ByVal d4 As Integer, ByVal iNumber As Integer) As Integer
        Dim data As DataFile = m_Data(d4)
        data.Position += iNumber
        If data.Position >= data.Order.Count Then
            data.Position = data.Order.Count
            Return r4eof
        End If
        If data.Position < 0 Then
            data.Position = 0
            Return r4bof
        End If
        Return r4success
    End Function

    ''' <summary>The default tag: the stand-in has one, keyed on the record's leading fields.</summary>
    Public Function d4tagDefault(ByVal d4 As Integer) As Integer
        If Not m_Data.ContainsKey(d4) Then Return 0
        Return 1
    End Function

    ''' <summary>Selects the default tag (key order), or record order for tag 0.</summary>
    Public Function d4tagSelect(ByVal d4 As Integer, ByVal iTag As Integer) As Integer
        Dim data As DataFile = m_Data(d4)
        data.TagSelected = (iTag <> 0)
        data.Order.Clear()
        For iRec As Integer = 0 To data.Records.Count - 1
            data.Order.Add(iRec)
        Next
        If data.TagSelected Then
            ' A stable sort keeps records with equal keys in their physical order.
            Dim lstSorted As List(Of Integer) = data.Order.OrderBy(Function(r) RecordKey(data, r), StringComparer.Ordinal).ToList()
            data.Order = lstSorted
        End If
        data.Position = -1
        Return 0
    End Function

    Private Function RecordKey(ByVal data As DataFile, ByVal iRec As Integer) As String
        Dim abRec As Byte() = data.Records(iRec)
        Return Latin1.GetString(abRec, 1, abRec.Length - 1)
    End Function

    Private Function KeyMatches(ByVal data As DataFile, ByVal iPosition As Integer, ByVal sKey As String) As Boolean
        If iPosition < 0 OrElse iPosition >= data.Order.Count Then Return False
        Return RecordKey(data, data.Order(iPosition)).StartsWith(sKey, StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Positions on the first record, in tag order, whose key starts with sKey (r4success); else on
    ''' the next greater key (r4after) or past the end (r4eof).
    ''' </summary>
    Public Function d4seek(ByVal d4 As Integer, ByVal sKey As String) As Integer
        Dim data As DataFile = m_Data(d4)
        For iPosition As Integer = 0 To data.Order.Count - 1
            Dim sRecordKey As String = RecordKey(data, data.Order(iPosition))
            If sRecordKey.StartsWith(sKey, StringComparison.Ordinal) Then
                data.Position = iPosition
                Return r4success
            End If
            If data.TagSelected AndAlso String.CompareOrdinal(sRecordKey, sKey) > 0 Then
                data.Position = iPosition
                Return r4after
            End If
        Next
        data.Position = data.Order.Count
        Return r4eof
    End Function

    ''' <summary>Moves to the next record in tag order; r4success when its key still starts with sKey.</summary>
    Public Function d4seekNext(ByVal d4 As Integer, ByVal sKey As String) As Integer
        Dim data As DataFile = m_Data(d4)
        If data.TagSelected AndAlso KeyMatches(data, data.Position, sKey) Then
            data.Position += 1
            If data.Position >= data.Order.Count Then Return r4eof
            If KeyMatches(data, data.Position, sKey) Then Return r4success
            Return r4after
        End If
        ' Without a tag, or when not on a matching record, the next match is searched from here on.
        For iPosition As Integer = Math.Max(data.Position + 1, 0) To data.Order.Count - 1
            If KeyMatches(data, iPosition, sKey) Then
                data.Position = iPosition
                Return r4success
            End If
        Next
        data.Position = data.Order.Count
        Return r4eof
    End Function

    Private Function CurrentRecord(ByVal fh As FieldHandle) As Byte()
        Dim data As DataFile = fh.Data
        If data.Position < 0 OrElse data.Position >= data.Order.Count Then Return Nothing
        Return data.Records(data.Order(data.Position))
    End Function

    Private Function FieldBytes(ByVal iField As Integer) As String
        Dim fh As FieldHandle = m_Fields(iField)
        Dim fld As FieldInfo = fh.Data.Fields(fh.Index)
        Dim abRec As Byte() = CurrentRecord(fh)
        If abRec Is Nothing Then Return New String(" "c, fld.Length)
        Return Latin1.GetString(abRec, fld.Offset, fld.Length)
    End Function

    ''' <summary>The memo entry of the current record ("" when it has none).</summary>
    Private Function MemoText(ByVal iField As Integer) As String
        Dim fh As FieldHandle = m_Fields(iField)
        Dim data As DataFile = fh.Data
        Dim fld As FieldInfo = data.Fields(fh.Index)
        Dim abRec As Byte() = CurrentRecord(fh)
        If abRec Is Nothing OrElse data.MemoData Is Nothing Then Return ""
        Dim iBlock As Integer
        If fld.Length = 4 Then
            iBlock = BitConverter.ToInt32(abRec, fld.Offset)
        Else
            Dim sBlock As String = Latin1.GetString(abRec, fld.Offset, fld.Length).Trim()
            If sBlock = "" OrElse Not Integer.TryParse(sBlock, iBlock) Then Return ""
        End If
        If iBlock <= 0 Then Return ""
        Dim iStart As Integer = iBlock * data.MemoBlockSize
        If iStart >= data.MemoData.Length Then Return ""
        If data.MemoIsFoxPro Then
            Dim iLength As Integer = ReadInt32BE(data.MemoData, iStart + 4)
            iLength = Math.Min(iLength, data.MemoData.Length - iStart - 8)
            Return Latin1.GetString(data.MemoData, iStart + 8, iLength)
        End If
        Dim iEnd As Integer = iStart
        While iEnd < data.MemoData.Length AndAlso data.MemoData(iEnd) <> &H1A
            iEnd += 1
        End While
        Return Latin1.GetString(data.MemoData, iStart, iEnd - iStart)
    End Function

    Private Function IsMemo(ByVal iField As Integer) As Boolean
        Dim fh As FieldHandle = m_Fields(iField)
        Dim c As Char = fh.Data.Fields(fh.Index).Type
        Return c = "M"c OrElse c = "G"c OrElse c = "B"c
    End Function

    ''' <summary>The field's text as stored (padded); for a memo field, the memo entry.</summary>
    Public Function f4str(ByVal f4 As Integer) As String
        If IsMemo(f4) Then Return MemoText(f4)
        Return FieldBytes(f4)
    End Function

    Public Function f4memoLen(ByVal f4 As Integer) As Integer
        If IsMemo(f4) Then Return MemoText(f4).Length
        Return FieldBytes(f4).Length
    End Function

    Public Function f4memoStr(ByVal f4 As Integer) As String
        Return f4str(f4)
    End Function

    ''' <summary>Copies up to iLength characters of the memo over the start of sBuffer; returns the number copied.</summary>
    Public Function f4memoNcpy(ByVal f4 As Integer, ByRef sBuffer As String, ByVal iLength As Integer) As Integer
        Dim sMemo As String = f4str(f4)
        Dim iCopy As Integer = Math.Min(Math.Min(iLength, sMemo.Length), If(sBuffer Is Nothing, 0, sBuffer.Length))
        If iCopy <= 0 Then Return 0
        sBuffer = sMemo.Substring(0, iCopy) & sBuffer.Substring(iCopy)
        Return iCopy
    End Function

End Module
