''' <summary>
''' Writes a small legacy system of FoxPro dBase files (.DBF with .FPT memos and an empty .CDX
''' beside each): SYSTEM.DBF naming one system, HBOARD.DBF with board PSU rev A (ID 1) and
''' CPU/X rev B (ID 2), and for each board one section (board 1 "Top Side", board 2 "Bottom
''' Side") with components U1 and R1, two pins each, one learn and one signature block each, and
''' one ROOT button.
''' </summary>
Public Module LegacySystem

    ''' <summary>
    ''' Every name, text value and memo string in the tables is encoded with this single-byte code
    ''' page, so one character is one byte and field widths count bytes.
    ''' </summary>
    Private ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)

    ''' <summary>
    ''' One column: its name (at most 11 bytes, the size of the descriptor's name slot), its
    ''' one-letter type and its width in bytes. WriteDbf formats M, N and L types in their own ways
    ''' and writes any other type as left-aligned text.
    ''' </summary>
    Public Class DbfField
        Public Name As String
        Public Type As Char
        Public Length As Integer
        Public Sub New(ByVal sName As String, ByVal cFieldType As Char, ByVal iLength As Integer)
            Name = sName : Type = cFieldType : Length = iLength
        End Sub
    End Class

    ''' <summary>
    ''' Shorthand that keeps each field list in Create on one line.
    ''' </summary>
    Private Function F(ByVal sName As String, ByVal cFieldType As Char, ByVal iLength As Integer) As DbfField
        Return New DbfField(sName, cFieldType, iLength)
    End Function

    ''' <summary>
    ''' Builds the whole table in memory and writes it at the end: a 32-byte header, one 32-byte
    ''' descriptor per field, a 0x0D terminator, fixed-width records and a 0x1A end byte. Memo
    ''' values go to a separate FPT buffer in 64-byte blocks, and the record holds only the starting
    ''' block number. Every call also writes an empty CDX; the FPT is written only when a memo field
    ''' exists.
    ''' </summary>
    Public Sub WriteDbf(ByVal sPath As String, ByVal aFields As DbfField(), ByVal lstRecords As IList(Of Dictionary(Of String, Object)))
        Const iBlockSize As Integer = 64
        ' The memo buffer starts with 512 zero bytes for its header, so the first memo lands in
        ' block 512 / 64 = 8. The first header bytes are filled in once all memos are known.
        Dim fpt As New List(Of Byte)(New Byte(511) {})
        Dim bMemo As Boolean = aFields.Any(Function(x) x.Type = "M"c)
        ' One extra byte per record holds the deletion flag written before the fields. For
        ' SYSTEM.DBF this is 1 + 30 + 100 + 10 = 141.
        Dim iRecordLength As Integer = 1 + aFields.Sum(Function(x) x.Length)
        ' The fixed header, one descriptor per field and the 0x0D terminator: three fields give 32
        ' + 96 + 1 = 129.
        Dim iHeaderLength As Integer = 32 + 32 * aFields.Length + 1
        Dim dbf As New List(Of Byte)
        ' The type byte depends only on whether any memo field exists.
        dbf.Add(If(bMemo, CByte(&HF5), CByte(3)))
        dbf.AddRange(New Byte() {126, 12, 18})
        ' The record count and the two lengths are written as 4, 2 and 2 bytes by BitConverter, in
        ' the machine's byte order.
        dbf.AddRange(BitConverter.GetBytes(lstRecords.Count))
        dbf.AddRange(BitConverter.GetBytes(CShort(iHeaderLength)))
        dbf.AddRange(BitConverter.GetBytes(CShort(iRecordLength)))
        ' Pads the header to 32 bytes: 1 + 3 + 4 + 2 + 2 + 20.
        dbf.AddRange(New Byte(19) {})
        ' Field offsets begin at 1 because byte 0 of each record is the deletion flag.
        Dim iOffset As Integer = 1
        For Each fld As DbfField In aFields
            ' 11 zero-filled bytes; a longer name makes CopyTo throw.
            Dim abName(10) As Byte
            Ansi.GetBytes(fld.Name).CopyTo(abName, 0)
            dbf.AddRange(abName)
            dbf.Add(CByte(AscW(fld.Type)))
            dbf.AddRange(BitConverter.GetBytes(iOffset))
            dbf.Add(CByte(fld.Length))
            ' Each descriptor is 11 + 1 + 4 + 1 + 15 = 32 bytes.
            dbf.AddRange(New Byte(14) {})
            iOffset += fld.Length
        Next
        dbf.Add(&HD)
        For Each rec As Dictionary(Of String, Object) In lstRecords
            ' A space in the flag byte marks the record as not deleted.
            dbf.Add(AscW(" "c))
            For Each fld As DbfField In aFields
                Dim oValue As Object = Nothing
                ' A field missing from the dictionary leaves oValue as Nothing. It is then written
                ' blank, or as F for a logical.
                rec.TryGetValue(fld.Name, oValue)
                Dim sText As String
                Select Case fld.Type
                    Case "M"c
                        ' Byte arrays go into the memo unchanged. Anything else is taken as a
                        ' string, and Nothing gives no bytes.
                        Dim abMemo As Byte() = If(TypeOf oValue Is Byte(), CType(oValue, Byte()), Ansi.GetBytes(If(CStr(oValue), "")))
                        ' An empty memo allocates no block and leaves the field blank.
                        If abMemo.Length = 0 Then
                            sText = ""
                        Else
                            Dim iBlock As Integer = fpt.Count \ iBlockSize
                            ' Each memo block starts with a 4-byte type of 1 and then the data
                            ' length, both big-endian. Reverse flips BitConverter's bytes, which
                            ' gives big-endian only on a little-endian machine.
                            fpt.AddRange(New Byte() {0, 0, 0, 1})
                            fpt.AddRange(BitConverter.GetBytes(abMemo.Length).Reverse())
                            fpt.AddRange(abMemo)
                            ' Pads to the next block boundary. A 10-byte memo at block 8 takes 8 +
                            ' 10 bytes, padded to 64, so the next memo starts at block 9.
                            While fpt.Count Mod iBlockSize <> 0
                                fpt.Add(0)
                            End While
                            ' The record stores the starting block number as decimal text,
                            ' right-aligned in the field.
                            sText = iBlock.ToString()
                        End If
                        sText = sText.PadLeft(fld.Length)
                    Case "N"c
                        ' Numbers are right-aligned, so ORDER 1 in a 2-byte field becomes ' 1'.
                        sText = If(oValue Is Nothing, "", oValue.ToString()).PadLeft(fld.Length)
                    Case "L"c
                        ' Logicals are T or F, and a missing value counts as F.
                        sText = If(oValue IsNot Nothing AndAlso CBool(oValue), "T", "F")
                    Case Else
                        sText = If(oValue Is Nothing, "", oValue.ToString()).PadRight(fld.Length)
                End Select
                ' Cuts every value to exactly its field width, so over-long text is truncated
                ' instead of shifting the later fields.
                dbf.AddRange(Ansi.GetBytes(sText.Substring(0, fld.Length)))
            Next
        Next
        dbf.Add(&H1A)
        File.WriteAllBytes(sPath, dbf.ToArray())
        File.WriteAllBytes(Path.ChangeExtension(sPath, ".CDX"), New Byte() {})
        If bMemo Then
            Dim abFpt As Byte() = fpt.ToArray()
            ' The first four header bytes hold the next free block, big-endian. For SYSTEM.DBF's
            ' single memo this is 576 bytes / 64 = 9.
            Dim abNext As Byte() = BitConverter.GetBytes(abFpt.Length \ iBlockSize).Reverse().ToArray()
            Array.Copy(abNext, 0, abFpt, 0, 4)
            ' Bytes 6 and 7 hold the block size big-endian: 0, then 64.
            abFpt(6) = 0 : abFpt(7) = iBlockSize
            File.WriteAllBytes(Path.ChangeExtension(sPath, ".FPT"), abFpt)
        End If
    End Sub

    ''' <summary>
    ''' Turns alternating name and value arguments into a record. The count must be even, or
    ''' aPairs(i + 1) runs past the end. A repeated name keeps its last value.
    ''' </summary>
    Private Function Rec(ParamArray aPairs As Object()) As Dictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)
        For i As Integer = 0 To aPairs.Length - 1 Step 2
            d(CStr(aPairs(i))) = aPairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>A pin state record: names, coordinates 100/200, range 0 at 10 V, 100 ohm, 60 Hz, scan pin.</summary>
    Public Function PinState(ByVal sName As String, ByVal sLabel As String) As Byte()
        ' 140 zero-filled bytes. The name and label are space-padded into the first 30 bytes, and
        ' the other values are written little-endian at fixed offsets.
        Dim ab(139) As Byte
        Ansi.GetBytes(sName.PadRight(10)).CopyTo(ab, 0)
        Ansi.GetBytes(sLabel.PadRight(20)).CopyTo(ab, 10)
        ab(39) = 50 : ab(41) = 4 : ab(42) = 25
        BitConverter.GetBytes(CShort(10)).CopyTo(ab, 55)
        BitConverter.GetBytes(100).CopyTo(ab, 57)
        BitConverter.GetBytes(CShort(60)).CopyTo(ab, 61)
        BitConverter.GetBytes(CShort(100)).CopyTo(ab, 123)
        BitConverter.GetBytes(CShort(200)).CopyTo(ab, 125)
        ab(133) = 1 Or 16
        Return ab
    End Function

    ''' <summary>A signature block with data for pin 1, range 1.</summary>
    Public Function SignatureBlock(ByVal iSeed As Integer) As Byte()
        ' Eight blocks of 808 bytes, 6464 in all. All bytes stay zero except the first two and two
        ' runs of 100 values.
        Dim ab(8 * 808 - 1) As Byte
        ab(0) = 5 : ab(1) = 1
        For i As Integer = 0 To 99
            ' Every value lies between 10 and 109. With iSeed 5 the first run goes 15, 16, ... and
            ' wraps to 10 at i = 95. The second run does not depend on the seed and starts at 60.
            ab(2 + i) = CByte((i + iSeed) Mod 100 + 10)
            ab(102 + i) = CByte((50 + i) Mod 100 + 10)
        Next
        Return ab
    End Function

    ''' <summary>Writes the system under sRoot and returns the path of its SYSTEM.DBF.</summary>
    Public Function Create(ByVal sRoot As String) As String
        ' SYSTEM.DBF and HBOARD.DBF sit in sRoot, each board gets BRD1 or BRD2 with HSECT.DBF and
        ' HBUTTON.DBF, and each board's SECT1 holds the component, pin, learn and signature
        ' tables.
        Directory.CreateDirectory(sRoot)
        ' The system record's PATH is sRoot itself.
        WriteDbf(Path.Combine(sRoot, "SYSTEM.DBF"), {F("NAME", "C"c, 30), F("PATH", "C"c, 100), F("INSTR", "M"c, 10)},
                 {Rec("NAME", "SYS1", "PATH", sRoot, "INSTR", "System one")})
        ' Board 2 sets only ID, NAME and REV. Its other fields are blank, and its INSTR memo takes
        ' no block.
        WriteDbf(Path.Combine(sRoot, "HBOARD.DBF"), {F("ID", "C"c, 3), F("NAME", "C"c, 30), F("REV", "C"c, 30), F("UNIT", "C"c, 30), F("TOPNAME", "C"c, 30), F("BOTNAME", "C"c, 30), F("INSTR", "M"c, 10)},
                 {Rec("ID", "1", "NAME", "PSU", "REV", "A", "UNIT", "Power", "TOPNAME", "Top", "BOTNAME", "Bottom", "INSTR", "Board notes"),
                  Rec("ID", "2", "NAME", "CPU/X", "REV", "B")})
        For Each iBoard As Integer In {1, 2}
            Dim sBoard As String = Path.Combine(sRoot, "BRD" & iBoard)
            Dim sSection As String = Path.Combine(sBoard, "SECT1")
            Directory.CreateDirectory(sSection)
            ' SLOT 0 is written as '0' and COMPSEQ True as 'T'.
            WriteDbf(Path.Combine(sBoard, "HSECT.DBF"), {F("ID", "C"c, 2), F("NAME", "C"c, 30), F("SLOT", "N"c, 1), F("SIDE", "C"c, 1), F("COMPSEQ", "L"c, 1), F("INSTR", "M"c, 10)},
                     {Rec("ID", "1", "NAME", If(iBoard = 1, "Top Side", "Bottom Side"), "SLOT", 0, "SIDE", "T", "COMPSEQ", True, "INSTR", "Section notes")})
            WriteDbf(Path.Combine(sBoard, "HBUTTON.DBF"), {F("LEVEL", "C"c, 10), F("ORDER", "N"c, 2), F("ENABLED", "L"c, 1), F("CAPTION", "C"c, 30), F("TOOLTIP", "C"c, 60), F("CMDLINE", "C"c, 100), F("FILEPATH", "C"c, 100), F("ICONPATH", "C"c, 100)},
                     {Rec("LEVEL", "ROOT", "ORDER", 1, "ENABLED", True, "CAPTION", "Manual", "TOOLTIP", "Open the manual", "CMDLINE", "notepad manual.txt")})
            ' U1's SHORTS memo is written as raw bytes. R1 has no SHORTS or INSTR, so both of its
            ' memo fields stay blank.
            WriteDbf(Path.Combine(sSection, "HCOMP.DBF"), {F("COMPID", "C"c, 10), F("NAME", "C"c, 20), F("TYPE", "C"c, 10), F("PACKAGE", "N"c, 1), F("PINS", "N"c, 3), F("SHORTS", "M"c, 10), F("INSTR", "M"c, 10)},
                     {Rec("COMPID", "C1", "NAME", "U1", "TYPE", "IC", "PACKAGE", 1, "PINS", 2, "SHORTS", New Byte() {2, 0, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0}, "INSTR", "Check U1"),
                      Rec("COMPID", "C2", "NAME", "R1", "TYPE", "RES", "PACKAGE", 1, "PINS", 2)})
            WriteDbf(Path.Combine(sSection, "HPIN.DBF"), {F("COMPID", "C"c, 10), F("PIN", "N"c, 3), F("PINST", "M"c, 10)},
                     {Rec("COMPID", "C1", "PIN", 1, "PINST", PinState("1", "VCC")), Rec("COMPID", "C1", "PIN", 2, "PINST", PinState("2", "GND")),
                      Rec("COMPID", "C2", "PIN", 1, "PINST", PinState("1", "N1")), Rec("COMPID", "C2", "PIN", 2, "PINST", PinState("2", "N2"))})
            WriteDbf(Path.Combine(sSection, "HLEARN.DBF"), {F("ID", "C"c, 10), F("SERIAL", "C"c, 10), F("NUMBER", "C"c, 2), F("TECH", "C"c, 10), F("SIGFILE", "C"c, 12), F("MERGED", "C"c, 1), F("TIME", "C"c, 8), F("CTEMP", "C"c, 5), F("ITEMP", "C"c, 5)},
                     {Rec("ID", "C1", "SERIAL", "SN1", "NUMBER", "1", "TECH", "Bob", "MERGED", "F"), Rec("ID", "C2", "SERIAL", "SN1", "NUMBER", "1", "TECH", "Bob", "MERGED", "F")})
            ' Each component gets one signature record for block ' 0' with a different seed, so
            ' the data for U1 and R1 differ.
            WriteDbf(Path.Combine(sSection, "HSIG.DBF"), {F("COMPID", "C"c, 10), F("LEARN", "C"c, 1), F("BLOCK", "C"c, 2), F("SIGST", "M"c, 10)},
                     {Rec("COMPID", "C1", "LEARN", "1", "BLOCK", " 0", "SIGST", SignatureBlock(0)), Rec("COMPID", "C2", "LEARN", "1", "BLOCK", " 0", "SIGST", SignatureBlock(5))})
        Next
        Return Path.Combine(sRoot, "SYSTEM.DBF")
    End Function

End Module
