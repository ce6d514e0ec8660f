Option Strict Off
Option Explicit On
''' <summary>
''' Writes the CAD exchange file one quoted, comma-separated line at a time, all through the shared
''' writer. The calls must follow the file's layout: CreateFile, then CreateFileHeader,
''' CreateFileRecord, CreateRecordHeader and CreateBoardRecord, then the component, pin, fiducial
''' and other records, and CloseFile last. Public methods return 0 on success and 1 after
''' DisplayException has reported a failure.
''' </summary>
Public Class clsSOLRAZOExport

    ''' <summary>
    ''' Shared writer for every record. It is Nothing until CreateFile succeeds and is released by
    ''' CloseFile, so another CreateFile is needed before anything more can be written.
    ''' </summary>
    Private gfSOLRAZO As System.IO.StreamWriter

    ''' <summary>
    ''' Opens sFilePath with append set to False, which creates the file or overwrites an existing
    ''' one. The ASCII encoding turns any non-ASCII character in the data into "?". Returns 1 when
    ''' the path cannot be opened, and every later record write then fails.
    ''' </summary>
    Public Function CreateFile(ByVal sFilePath As String) As Integer

        Try
            'Open input board file
            gfSOLRAZO = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileWriter(sFilePath, False, System.Text.Encoding.ASCII)

            ' 0 is returned only once the writer is open; the record methods rely on that.
            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function
    ''' <summary>
    ''' Every line of the file goes through here. A failed write is reported by DisplayException and
    ''' returned as 1. The callers in this class discard that value, so a record method still
    ''' returns 0 after a failed write.
    ''' </summary>
    Private Function WriteRecord(ByVal sRecord As String) As Integer
        Try

            gfSOLRAZO.WriteLine(sRecord)
            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1
    End Function
    ''' <summary>
    ''' Must be the last call: it ends the file with a blank line and an EOF line, then flushes and
    ''' releases the writer. If CreateFile never succeeded, the Flush call throws and 1 is returned
    ''' after DisplayException.
    ''' </summary>
    Public Function CloseFile() As Integer

        Try

            'Put the end of file indicator
            WriteRecord("")
            ' The end marker is written as bare text, not wrapped in quotes like the other fields.
            WriteRecord("EOF")

            Try
                gfSOLRAZO.Flush()
            Finally
                If gfSOLRAZO IsNot Nothing Then
                    gfSOLRAZO.Close()
                    gfSOLRAZO.Dispose()
                End If
            End Try

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function
    ''' <summary>
    ''' Writes the ten column titles of the file-information line; CreateFileRecord must come next,
    ''' with its ten values in the same order.
    ''' </summary>
    Public Function CreateFileHeader() As Integer

        Try

            ' Titles are quoted and joined with commas in the same way as data values, so a reader
            ' can parse both alike.
            Dim sRecord As String = CreateString("FILE TYPE")
            sRecord = sRecord & "," & CreateString("PROGRAM")
            sRecord = sRecord & "," & CreateString("VERSION")
            sRecord = sRecord & "," & CreateString("PANEL NAME")
            sRecord = sRecord & "," & CreateString("SOURCE FILENAME")
            sRecord = sRecord & "," & CreateString("PANEL LENGTH")
            sRecord = sRecord & "," & CreateString("PANEL WIDTH")
            sRecord = sRecord & "," & CreateString("DATE")
            sRecord = sRecord & "," & CreateString("TIME")
            sRecord = sRecord & "," & CreateString("UNITS")

            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return 1

    End Function
    ''' <summary>
    ''' Fills the file-information line under the titles from CreateFileHeader: fixed file-type and
    ''' program texts, the assembly's ProductVersion, "Export" under PANEL NAME, sFilePath as the
    ''' source filename, the converted length and width, the local date and time, and the board's
    ''' UnitOfMeasure.
    ''' </summary>
    Public Function CreateFileRecord(ByVal drBoard As DataRow, ByVal sFilePath As String) As Integer
        Try
            Dim sRecord As String = CreateString("SOLRAZO ASCII CAD")
            sRecord = sRecord & "," & CreateString("ZenmeLia")
            sRecord = sRecord & "," & CreateString(Application.ProductVersion)
            sRecord = sRecord & "," & CreateString("Export")
            sRecord = sRecord & "," & CreateString(sFilePath)
            ' The length and width cells both take the result of the same ConvertUOM call, from
            ' the board's UnitOfMeasure to inches, so for a given board they hold equal text.
            sRecord = sRecord & "," & CreateString(g_Dorrovel.ConvertUOM(24, ConvertToString(drBoard("UnitOfMeasure")), "Inches")) 'convert to inches, 24 BOARD LENGTH, FOR NOW USE ARBITRARY NUMBER
            sRecord = sRecord & "," & CreateString(g_Dorrovel.ConvertUOM(24, ConvertToString(drBoard("UnitOfMeasure")), "Inches")) 'convert to inches, 24 BOARD WIDTH, FOR NOW USE ARBITRARY NUMBER
            ' Today and Now give local machine time; the short date and time formats follow the
            ' current culture, so this text differs between machines with different regional
            ' settings.
            sRecord = sRecord & "," & CreateString(Today.ToShortDateString)
            sRecord = sRecord & "," & CreateString(Now.ToShortTimeString)
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("UnitOfMeasure")))

            WriteRecord(sRecord)
            ' Two blank lines separate the file-information block from the record headings.
            WriteRecord("")
            WriteRecord("")
            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function
    ''' <summary>
    ''' Wraps a value in double quotes (code point 34) so that a comma inside it stays in one field.
    ''' A Nothing value becomes an empty quoted pair, because &amp; treats Nothing as an empty
    ''' string.
    ''' </summary>
    Private Function CreateString(ByVal sString As String) As String
        Try
            Return Char.ConvertFromUtf32(34) & sString & Char.ConvertFromUtf32(34)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' If quoting throws, the bare text "Error" takes the field's place, so the record keeps
        ' its column count.
        Return "Error"
    End Function

    ''' <summary>
    ''' Writes the 33 column headings that every later data record follows by position, then one
    ''' blank line. Adding or removing a heading means adding or removing the matching field in
    ''' every Create...Record method.
    ''' </summary>
    Public Function CreateRecordHeader() As Integer
        Try
            Dim sRecord As String = CreateString("RECORD IDENTIFIER")
            sRecord = sRecord & "," & CreateString("BOARD NAME")
            sRecord = sRecord & "," & CreateString("REFDES")
            sRecord = sRecord & "," & CreateString("DEVICE CLASS")
            sRecord = sRecord & "," & CreateString("GEOMETRY NAME")
            sRecord = sRecord & "," & CreateString("PART NUMBER")
            sRecord = sRecord & "," & CreateString("BOUNDARY SCAN")
            sRecord = sRecord & "," & CreateString("PACKAGE")
            sRecord = sRecord & "," & CreateString("VALUE")
            sRecord = sRecord & "," & CreateString("PTOL")
            sRecord = sRecord & "," & CreateString("NTOL")
            sRecord = sRecord & "," & CreateString("NUMBER OF PINS")
            sRecord = sRecord & "," & CreateString("X LOC")
            sRecord = sRecord & "," & CreateString("Y LOC")
            sRecord = sRecord & "," & CreateString("ROTATION")
            sRecord = sRecord & "," & CreateString("SIDE")
            sRecord = sRecord & "," & CreateString("HEIGHT")
            sRecord = sRecord & "," & CreateString("TEST")
            sRecord = sRecord & "," & CreateString("PIN NUM")
            sRecord = sRecord & "," & CreateString("PIN NAME")
            sRecord = sRecord & "," & CreateString("ACCESS SURFACE")
            sRecord = sRecord & "," & CreateString("NET NAME")
            sRecord = sRecord & "," & CreateString("NET POTENTIAL")
            sRecord = sRecord & "," & CreateString("PIN FUNCTION")
            sRecord = sRecord & "," & CreateString("PIN DIRECTION")
            sRecord = sRecord & "," & CreateString("PIN XLOC (ACCESS X)")
            sRecord = sRecord & "," & CreateString("PIN YLOC (ACCESS Y)")
            sRecord = sRecord & "," & CreateString("XSIZE")
            sRecord = sRecord & "," & CreateString("YSIZE")
            sRecord = sRecord & "," & CreateString("PAD SHAPE")
            sRecord = sRecord & "," & CreateString("TECHNOLOGY")
            sRecord = sRecord & "," & CreateString("DRILL SIZE")
            sRecord = sRecord & "," & CreateString("COMMENT")

            WriteRecord(sRecord)
            WriteRecord("")
            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function

    ''' <summary>
    ''' Writes the single BOARD line. Matched by position against CreateRecordHeader, columns three
    ''' to six hold the sequence name, BoardSystem, Unit and Revision, and the three "0.00" cells
    ''' fall under X LOC, Y LOC and ROTATION.
    ''' </summary>
    Public Function CreateBoardRecord(ByVal drBoard As DataRow, ByVal drSeq As DataRow) As Integer
        Try
            Dim sRecord As String = CreateString("BOARD")
            ' The board name comes first after the identifier on the BOARD, COMP, PIN and FIDUCIAL
            ' lines, so every record carries its board.
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Name")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drSeq("Name")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("BoardSystem")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Unit")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Revision")))
            sRecord = sRecord & "," & CreateString("") 'variant
            sRecord = sRecord & "," & CreateString("") 'board name
            sRecord = sRecord & "," & CreateString("") 'reference designator
            sRecord = sRecord & "," & CreateString("") 'geometry name
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'value
            sRecord = sRecord & "," & CreateString("0.00") 'positive tolerance
            sRecord = sRecord & "," & CreateString("0.00") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("0.00") 'number of pins
            ' Only the exact text "Top" gives TOP; any other side value, an empty one included, is
            ' written as BOTTOM. The value lands in the sixteenth column, under SIDE.
            sRecord = sRecord & "," & CreateString(If(ConvertToString(drSeq("Side")) = "Top", "TOP", "BOTTOM"))
            sRecord = sRecord & "," & CreateString("") 'height
            sRecord = sRecord & "," & CreateString("") 'test
            sRecord = sRecord & "," & CreateString("") 'pin number
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("") 'net potential
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin x location
            sRecord = sRecord & "," & CreateString("") 'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            WriteRecord(sRecord)
            ' A blank line ends the board block before the component lines.
            WriteRecord("")

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function

    ''' <summary>
    ''' Writes one COMP line. Part data from drComp fills columns two to twelve, the offset position
    ''' fills X LOC and Y LOC, ROTATION is "0.00" and TEST is "TRUE", while SIDE and HEIGHT stay
    ''' empty. drBoard supplies only the board name, and drSeq is read only for the side test.
    ''' </summary>
    Public Function CreateComponentRecord(ByVal drBoard As DataRow, ByVal drSeq As DataRow, ByVal drComp As DataRow, ByVal dOffsetX As Double, ByVal dOffsetY As Double) As Integer
        Try
            Dim sRecord As String = CreateString("COMP")
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Name")))
            ' The component Name fills REFDES, and the PIN lines repeat it to attach themselves to
            ' this component.
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("Name")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("Type")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("Package")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("PartNumber")))
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("PartPackage")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("PartValue")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("PartPosTol")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("PartNegTol")))
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("NumberOfPins")))
            Dim dValue As Double
            ' Both branches read X, so the side does not change the value: X 12.5 with dOffsetX
            ' 2.0 is written as 10.5.
            If ConvertToString(drSeq("Side")) = "Top" Then
                dValue = ConvertToDouble(drComp("X"))
            Else
                dValue = ConvertToDouble(drComp("X"))
            End If
            ' The offset is always subtracted, so the caller passes the point the positions are to
            ' be measured from.
            Dim sValue As String = ConvertToString(dValue - dOffsetX)
            sRecord = sRecord & "," & CreateString(sValue)
            If ConvertToString(drSeq("Side")) = "Top" Then
                dValue = ConvertToDouble(drComp("Y"))
            Else
                dValue = ConvertToDouble(drComp("Y"))
            End If

            ' Y follows the same rule: Y 8.0 with dOffsetY 3.0 becomes 5.0.
            sValue = ConvertToString(dValue - dOffsetY)
            sRecord = sRecord & "," & CreateString(sValue)
            sRecord = sRecord & "," & CreateString("0.00")
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            ' Fills the TEST column, so every component written here is marked for test.
            sRecord = sRecord & "," & CreateString("TRUE")
            sRecord = sRecord & "," & CreateString("") 'pin num
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("") 'net potential
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin xlocation
            sRecord = sRecord & "," & CreateString("") 'pin ylocation
            sRecord = sRecord & "," & CreateString("") 'xsize
            sRecord = sRecord & "," & CreateString("") 'ysize
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            ' No blank line follows, so this component's pin lines can come straight after it.
            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1
    End Function

    ''' <summary>
    ''' Writes one PIN line, tied to its component by board name and reference designator; the part
    ''' columns stay empty, since the COMP line carries that data. drSeq is not read. There are two
    ''' offset pairs: dOffsetX2 and dOffsetY2 apply to the Z2 coordinates, and dOffsetX and dOffsetY
    ''' apply to Z1.
    ''' </summary>
    Public Function CreatePinRecord(ByVal drBoard As DataRow, ByVal drSeq As DataRow, ByVal drComp As DataRow, ByVal drPin As DataRow, ByVal dOffsetX As Double, ByVal dOffsetY As Double, ByVal dOffsetX2 As Double, ByVal dOffsetY2 As Double) As Integer
        Try
            Dim dValue As Double

            Dim sRecord As String = CreateString("PIN")
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Name")))             'Board
            sRecord = sRecord & "," & CreateString(ConvertToString(drComp("Name")))              'Reference Designator 
            sRecord = sRecord & "," & CreateString("") 'comp type
            sRecord = sRecord & "," & CreateString("") 'geometry name
            sRecord = sRecord & "," & CreateString("") 'part number
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'part value
            sRecord = sRecord & "," & CreateString("") 'positive tolerance
            sRecord = sRecord & "," & CreateString("") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("") 'number of pins
            ' Z2 minus the second offset pair lands in the thirteenth and fourteenth columns, X
            ' LOC and Y LOC: Z2X 7.25 with dOffsetX2 0.25 gives 7.
            dValue = ConvertToDouble(drPin("Z2X"))
            Dim sValue As String = ConvertToString(dValue - dOffsetX2)
            sRecord = sRecord & "," & CreateString(sValue)                                      'x2 location
            dValue = ConvertToDouble(drPin("Z2Y"))
            sValue = ConvertToString(dValue - dOffsetY2)
            sRecord = sRecord & "," & CreateString(sValue)                                      'y2 location
            sRecord = sRecord & "," & CreateString("") 'board rotation
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            sRecord = sRecord & "," & CreateString("") 'board test
            ' PinNumber and Name fill PIN NUM and PIN NAME. NetName fills the twenty-second
            ' column, NET NAME, and the column after it is left empty.
            sRecord = sRecord & "," & CreateString(ConvertToString(drPin("PinNumber")))          'Pin Num
            sRecord = sRecord & "," & CreateString(ConvertToString(drPin("Name")))                         'Pin Name
            sRecord = sRecord & "," & CreateString("")        'Access Surface
            sRecord = sRecord & "," & CreateString(ConvertToString(drPin("NetName")))            'Net Name
            sRecord = sRecord & "," & CreateString("")     'Net Type
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            ' Z1 minus the first offset pair lands under PIN XLOC (ACCESS X) and PIN YLOC (ACCESS
            ' Y): Z1X 5.0 with dOffsetX 1.5 gives 3.5.
            dValue = ConvertToDouble(drPin("Z1X"))
            sValue = ConvertToString(dValue - dOffsetX)
            sRecord = sRecord & "," & CreateString(sValue)                                      'pin x location
            dValue = ConvertToDouble(drPin("Z1Y"))
            sValue = ConvertToString(dValue - dOffsetY)
            sRecord = sRecord & "," & CreateString(sValue)                                      'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            ' Like COMP lines, pin lines are written back to back, with no blank line between
            ' them.
            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function

    ''' <summary>
    ''' Writes a VIA line that holds only the identifier and 32 empty quoted fields, which keeps the
    ''' 33-column layout; no via data is passed in.
    ''' </summary>
    Public Function CreateViaRecord() As Integer
        Try
            Dim sRecord As String = CreateString("VIA")
            sRecord = sRecord & "," & CreateString("") 'board
            sRecord = sRecord & "," & CreateString("") 'reference designator
            sRecord = sRecord & "," & CreateString("") 'device class
            sRecord = sRecord & "," & CreateString("") 'geometry
            sRecord = sRecord & "," & CreateString("") 'part number
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'value
            sRecord = sRecord & "," & CreateString("") 'positive tolerance
            sRecord = sRecord & "," & CreateString("") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("") 'number of pins
            sRecord = sRecord & "," & CreateString("") 'location x
            sRecord = sRecord & "," & CreateString("") 'location y
            sRecord = sRecord & "," & CreateString("") 'rotation
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            sRecord = sRecord & "," & CreateString("") 'board test
            sRecord = sRecord & "," & CreateString("") 'pin num
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("") 'net potential
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin x location
            sRecord = sRecord & "," & CreateString("") 'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function

    ''' <summary>
    ''' Same empty 33-column shape as the VIA line, with TESTPOINT as the identifier.
    ''' </summary>
    Public Function CreateTestpointRecord() As Integer
        Try
            Dim sRecord As String = CreateString("TESTPOINT")
            sRecord = sRecord & "," & CreateString("") 'board
            sRecord = sRecord & "," & CreateString("") 'reference designator
            sRecord = sRecord & "," & CreateString("") 'device class
            sRecord = sRecord & "," & CreateString("") 'geometry
            sRecord = sRecord & "," & CreateString("") 'part number
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'value
            sRecord = sRecord & "," & CreateString("") 'positive tolerance
            sRecord = sRecord & "," & CreateString("") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("") 'number of pins
            sRecord = sRecord & "," & CreateString("") 'location x
            sRecord = sRecord & "," & CreateString("") 'location y
            sRecord = sRecord & "," & CreateString("") 'rotation
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            sRecord = sRecord & "," & CreateString("") 'board test
            sRecord = sRecord & "," & CreateString("") 'pin num
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("") 'net potential
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin x location
            sRecord = sRecord & "," & CreateString("") 'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function
    ''' <summary>
    ''' Same empty 33-column shape, with PROBE as the identifier.
    ''' </summary>
    Public Function CreateProbeRecord() As Integer
        Try
            Dim sRecord As String = CreateString("PROBE")
            sRecord = sRecord & "," & CreateString("") 'board
            sRecord = sRecord & "," & CreateString("") 'reference designator
            sRecord = sRecord & "," & CreateString("") 'device class
            sRecord = sRecord & "," & CreateString("") 'geometry
            sRecord = sRecord & "," & CreateString("") 'part number
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'value
            sRecord = sRecord & "," & CreateString("") 'positive tolerance
            sRecord = sRecord & "," & CreateString("") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("") 'number of pins
            sRecord = sRecord & "," & CreateString("") 'location x
            sRecord = sRecord & "," & CreateString("") 'location y
            sRecord = sRecord & "," & CreateString("") 'rotation
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            sRecord = sRecord & "," & CreateString("") 'board test
            sRecord = sRecord & "," & CreateString("") 'pin num
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("") 'net potential
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin x location
            sRecord = sRecord & "," & CreateString("") 'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            sRecord = sRecord & "," & CreateString("") 'comment

            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function

    ''' <summary>
    ''' Writes one FIDUCIAL line for alignment AlignmentNumber on the sequence's side. The alignment
    ''' rows come from SequenceAlignments for the sequence that g_Sequence.GetId returns, not from
    ''' drSeq.
    ''' </summary>
    Public Function CreateFiducialRecord(ByVal drBoard As DataRow, ByVal drSeq As DataRow, ByVal AlignmentNumber As Integer) As Integer
        Try

            ' A new ClsBase over gDatabaseObject is built on every call.
            Dim ClsAlign As New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")
            If ClsAlign Is Nothing Then Return 1
            Dim dt As New DataTable()
            ''Execute the SQL String and fill the DataTable
            ClsAlign.ExecuteQuery("SELECT * FROM SequenceAlignments WHERE SeqId = " & g_Sequence.GetId(), dt)
            If dt Is Nothing Then Return 1
            ' When the sequence has no alignment rows, 1 is returned and nothing is written.
            If dt.Rows.Count < 1 Then Return 1

            ' The row to use is found by name, as the side text followed by the number: side "Top"
            ' with AlignmentNumber 2 looks for "Top2".
            Dim sFindKey As String = ConvertToString(drSeq("Side"))
            sFindKey = sFindKey & AlignmentNumber.ToString()
            Dim sName, sValue As String, dX, dY As Double, drFound As DataRow = Nothing

            ' The scan stops at the first row whose Name matches exactly, so if two rows share a
            ' name the first one is used.
            For Each dr As DataRow In dt.Rows
                sName = ConvertToString(dr("Name"))
                If sName = sFindKey Then
                    drFound = dr
                    Exit For
                End If
            Next

            ' With no match, dX and dY stay 0 and the line is still written, with zero
            ' coordinates.
            If Not drFound Is Nothing Then
                dX = ConvertToDouble(drFound("X"))
                dY = ConvertToDouble(drFound("Y"))
                ' Stored coordinates are in microns and are converted to
                ' g_Dorrovel.m_UnitOfMeasure; unlike component and pin positions, no offset is
                ' subtracted.
                dX = ConvertToDouble(g_Dorrovel.ConvertUOM(dX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                dY = ConvertToDouble(g_Dorrovel.ConvertUOM(dY, "Microns", g_Dorrovel.m_UnitOfMeasure))
            End If

            Dim sRecord As String = CreateString("FIDUCIAL")
            sRecord = sRecord & "," & CreateString(ConvertToString(drBoard("Name"))) 'Board
            ' The reference designator is "Alignment" followed by the number, for example
            ' Alignment2.
            sRecord = sRecord & "," & CreateString("Alignment" & AlignmentNumber.ToString) 'Reference Designator 
            sRecord = sRecord & "," & CreateString("") 'comp type
            sRecord = sRecord & "," & CreateString("") 'geometry name
            sRecord = sRecord & "," & CreateString("") 'part number
            sRecord = sRecord & "," & CreateString("") 'boundary scan
            sRecord = sRecord & "," & CreateString("") 'package
            sRecord = sRecord & "," & CreateString("") 'part value
            sRecord = sRecord & "," & CreateString("") 'positive tolerance
            sRecord = sRecord & "," & CreateString("") 'negitive tolerance
            sRecord = sRecord & "," & CreateString("") 'number of pins
            ' Double.ToString follows the current culture, so the decimal separator depends on
            ' regional settings; the quotes keep a comma separator inside one field.
            sValue = dX.ToString
            sRecord = sRecord & "," & CreateString(sValue) 'x1 location
            sValue = dY.ToString
            sRecord = sRecord & "," & CreateString(sValue) 'y1 location
            sRecord = sRecord & "," & CreateString("") 'board rotation
            sRecord = sRecord & "," & CreateString("") 'board side
            sRecord = sRecord & "," & CreateString("") 'board height
            sRecord = sRecord & "," & CreateString("") 'board test
            sRecord = sRecord & "," & CreateString("") 'pin num
            sRecord = sRecord & "," & CreateString("") 'pin name
            sRecord = sRecord & "," & CreateString("") 'access surface
            sRecord = sRecord & "," & CreateString("") 'net name
            sRecord = sRecord & "," & CreateString("")
            sRecord = sRecord & "," & CreateString("") 'pin function
            sRecord = sRecord & "," & CreateString("") 'pin direction
            sRecord = sRecord & "," & CreateString("") 'pin x location
            sRecord = sRecord & "," & CreateString("") 'pin y location
            sRecord = sRecord & "," & CreateString("") 'x size
            sRecord = sRecord & "," & CreateString("") 'y size
            sRecord = sRecord & "," & CreateString("") 'pad shape
            sRecord = sRecord & "," & CreateString("") 'technology
            sRecord = sRecord & "," & CreateString("") 'drill size
            ' The comment column names the alignment by side: any side other than "Top" gives
            ' BottomAlign plus the number, for example BottomAlign1.
            If ConvertToString(drSeq("Side")) = "Top" Then
                sValue = "TopAlign" & AlignmentNumber.ToString
            Else
                sValue = "BottomAlign" & AlignmentNumber.ToString
            End If
            sRecord = sRecord & "," & CreateString(sValue) 'comment

            ' Written with no blank line after it, like the component and pin lines.
            WriteRecord(sRecord)

            Return 0

        Catch ex As Exception
            DisplayException(ex)
        End Try

        'Error routine
        Return 1

    End Function


End Class
