' Stand-in for the CAD program behind CAMCAD.Application: the board document it keeps in memory, read from and written to its own plain .CC file.

Namespace CAMCAD

    ''' <summary>One placed item of a block: a component, via, fiducial, tooling hole, test point,
    ''' a board placed in a panel, or a pin inside a component's geometry.</summary>
    Friend Class Entity
        Public Name As String = ""
        Public InsertType As Integer
        Public X As Single
        Public Y As Single
        Public Rotation As Single
        Public Surface As Integer
        Public Net As String = ""
        Public Owner As String = ""
        Public Block As Integer
        Public Attribs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Friend Class Block
        Public Number As Integer
        Public Name As String = ""
        Public Data As New List(Of Entity)
    End Class

    Friend Class CamFile
        Public Number As Integer
        Public Name As String = ""
        Public BlockType As Integer
        Public SourceFormat As Integer
        Public Block As Integer
        Public Layers As New List(Of String)
    End Class

    ''' <summary>The files, blocks and keywords of the open document.</summary>
    Friend Class Document
        Public Const BT_PCB_DESIGN As Integer = 1
        Public Const BT_PCB_PANEL As Integer = 8
        Public Const GC_PIN As Integer = 2
        Public Const GC_PCB_COMP As Integer = 3
        Public Const GC_PCB As Integer = 6

        Public Path As String = ""
        Public Files As New List(Of CamFile)
        Public Blocks As New Dictionary(Of Integer, Block)
        Public Keywords As New List(Of String)
        Private m_NextBlock As Integer = 1

        Public Function NewBlock(ByVal sName As String) As Block
            Dim b As New Block With {.Number = m_NextBlock, .Name = sName}
            m_NextBlock += 1
            Blocks.Add(b.Number, b)
            Return b
        End Function

        Public Function FindFile(ByVal iFile As Integer) As CamFile
            Return Files.FirstOrDefault(Function(f) f.Number = iFile)
        End Function

        Public Function BoardFile() As CamFile
            Return Files.FirstOrDefault(Function(f) f.BlockType = BT_PCB_DESIGN)
        End Function

        ''' <summary>The nets of a file, each the list of its component pins, in file order.</summary>
        Public Function Nets(ByVal file As CamFile) As List(Of KeyValuePair(Of String, List(Of Entity)))
            Dim result As New List(Of KeyValuePair(Of String, List(Of Entity)))
            For Each comp In Blocks(file.Block).Data.Where(Function(e) e.Block <> 0 AndAlso e.InsertType = GC_PCB_COMP)
                For Each pin In Blocks(comp.Block).Data.Where(Function(p) p.Net <> "")
                    Dim net = result.FirstOrDefault(Function(n) n.Key = pin.Net)
                    If net.Value Is Nothing Then
                        net = New KeyValuePair(Of String, List(Of Entity))(pin.Net, New List(Of Entity))
                        result.Add(net)
                    End If
                    net.Value.Add(pin)
                Next
            Next
            Return result
        End Function

        ''' <summary>Moves every item of the file so that its lowest X and Y become zero.</summary>
        Public Sub MoveToOrigin(ByVal file As CamFile)
            Dim items = Blocks(file.Block).Data
            Dim all As New List(Of Entity)(items)
            For Each e In items.Where(Function(i) i.Block <> 0 AndAlso i.InsertType = GC_PCB_COMP)
                all.AddRange(Blocks(e.Block).Data)
            Next
            If all.Count = 0 Then Return
            Dim dx = all.Min(Function(e) e.X)
            Dim dy = all.Min(Function(e) e.Y)
            For Each e In all
                e.X -= dx
                e.Y -= dy
            Next
        End Sub

        ''' <summary>Adds a panel file holding the board once, as a PCB insert.</summary>
        Public Function Panelize(ByVal board As CamFile) As CamFile
            Dim panelBlock = NewBlock(board.Name & " Panel")
            panelBlock.Data.Add(New Entity With {.Name = board.Name, .InsertType = GC_PCB, .Block = board.Block})
            Dim panel As New CamFile With {.Number = NextFileNumber(), .Name = panelBlock.Name, .BlockType = BT_PCB_PANEL, .Block = panelBlock.Number}
            Files.Add(panel)
            Return panel
        End Function

        Private Function NextFileNumber() As Integer
            Return If(Files.Count = 0, 1, Files.Max(Function(f) f.Number) + 1)
        End Function

        ''' <summary>Adds the files of a .CC document to this one.</summary>
        Public Sub Load(ByVal sPath As String)
            Dim xDoc = XDocument.Load(sPath)
            For Each xFile In xDoc.Root.Elements("File")
                Dim b = NewBlock(xFile.@name)
                Dim file As New CamFile With {.Number = NextFileNumber(), .Name = b.Name, .Block = b.Number,
                    .BlockType = Integer.Parse(If(xFile.@type, "1"), CultureInfo.InvariantCulture),
                    .SourceFormat = Integer.Parse(If(xFile.@source, "0"), CultureInfo.InvariantCulture)}
                file.Layers.AddRange(xFile.Elements("Layer").Select(Function(l) l.@name))
                For Each xItem In xFile.Elements("Insert")
                    Dim e = ReadEntity(xItem)
                    If xItem.Elements("Pin").Any() Then
                        Dim geometry = NewBlock(e.Name)
                        e.Block = geometry.Number
                        For Each xPin In xItem.Elements("Pin")
                            Dim p = ReadEntity(xPin)
                            p.InsertType = GC_PIN
                            p.Owner = e.Name
                            p.Surface = e.Surface
                            geometry.Data.Add(p)
                        Next
                    End If
                    b.Data.Add(e)
                Next
                Files.Add(file)
            Next
            ' A panel's board inserts name the board file they place.
            For Each file In Files.Where(Function(f) f.BlockType = BT_PCB_PANEL)
                For Each e In Blocks(file.Block).Data.Where(Function(i) i.InsertType = GC_PCB AndAlso i.Block = 0)
                    Dim board = Files.FirstOrDefault(Function(f) f.Name = e.Name AndAlso f.BlockType = BT_PCB_DESIGN)
                    If board IsNot Nothing Then e.Block = board.Block
                Next
            Next
            Path = sPath
        End Sub

        Private Shared Function ReadEntity(ByVal x As XElement) As Entity
            Dim e As New Entity With {.Name = If(x.@name, ""),
                .InsertType = Integer.Parse(If(x.@type, "0"), CultureInfo.InvariantCulture),
                .X = Single.Parse(If(x.@x, "0"), CultureInfo.InvariantCulture),
                .Y = Single.Parse(If(x.@y, "0"), CultureInfo.InvariantCulture),
                .Rotation = Single.Parse(If(x.@rotation, "0"), CultureInfo.InvariantCulture),
                .Surface = Integer.Parse(If(x.@surface, "0"), CultureInfo.InvariantCulture),
                .Net = If(x.@net, "")}
            For Each a In x.Elements("Attrib")
                e.Attribs(a.@name) = a.@value
            Next
            Return e
        End Function

        ''' <summary>Writes the whole document as a .CC file.</summary>
        Public Sub Save(ByVal sPath As String)
            Dim root As New XElement("CAMCAD")
            For Each file In Files
                Dim xFile = New XElement("File", New XAttribute("name", file.Name), New XAttribute("type", file.BlockType), New XAttribute("source", file.SourceFormat),
                    file.Layers.Select(Function(l) New XElement("Layer", New XAttribute("name", l))))
                For Each e In Blocks(file.Block).Data
                    Dim xItem = WriteEntity("Insert", e)
                    If e.Block <> 0 AndAlso e.InsertType <> GC_PCB Then
                        xItem.Add(Blocks(e.Block).Data.Select(Function(p) WriteEntity("Pin", p)))
                    End If
                    xFile.Add(xItem)
                Next
                root.Add(xFile)
            Next
            root.Save(sPath)
            Path = sPath
        End Sub

        Private Shared Function WriteEntity(ByVal sTag As String, ByVal e As Entity) As XElement
            Dim x As New XElement(sTag, New XAttribute("name", e.Name))
            If sTag = "Insert" Then x.Add(New XAttribute("type", e.InsertType))
            x.Add(New XAttribute("x", e.X.ToString(CultureInfo.InvariantCulture)), New XAttribute("y", e.Y.ToString(CultureInfo.InvariantCulture)))
            If sTag = "Insert" Then x.Add(New XAttribute("rotation", e.Rotation.ToString(CultureInfo.InvariantCulture)), New XAttribute("surface", e.Surface))
            If e.Net <> "" Then x.Add(New XAttribute("net", e.Net))
            x.Add(e.Attribs.Select(Function(a) New XElement("Attrib", New XAttribute("name", a.Key), New XAttribute("value", a.Value))))
            Return x
        End Function

        ''' <summary>Writes the SOLRAZO ASCII CAD file of the board: a header, then one record per
        ''' component, pin, via, test point, fiducial and tooling hole, with the TEST and
        ''' SOLRAZO_COMMENT attributes.</summary>
        Public Sub WriteSOLRAZO(ByVal sPath As String)
            Dim board = BoardFile()
            Dim columns = {"RECORD IDENTIFIER", "BOARD NAME", "REFDES", "DEVICE CLASS", "GEOMETRY NAME", "PART NUMBER", "BOUNDARY SCAN", "PACKAGE", "VALUE", "PTOL", "NTOL", "NUMBER OF PINS", "X LOC", "Y LOC", "ROTATION", "SIDE", "HEIGHT", "TEST", "PIN NUM", "PIN NAME", "ACCESS SURFACE", "NET NAME", "NET POTENTIAL", "PIN FUNCTION", "PIN DIRECTION", "PIN XLOC (ACCESS X)", "PIN YLOC (ACCESS Y)", "XSIZE", "YSIZE", "PAD SHAPE", "TECHNOLOGY", "DRILL SIZE", "COMMENT"}
            Using w As New IO.StreamWriter(sPath)
                w.WriteLine(Csv({"FILE TYPE", "PROGRAM", "VERSION", "PANEL NAME", "SOURCE FILENAME", "PANEL LENGTH", "PANEL WIDTH", "DATE", "TIME", "UNITS"}))
                w.WriteLine(Csv({"SOLRAZO ASCII CAD", "CAMCAD", "1.0", board.Name, Path, "", "", Date.Today.ToString("yyyy-MM-dd"), Date.Now.ToString("HH:mm"), "INCHES"}))
                w.WriteLine()
                w.WriteLine()
                w.WriteLine(Csv(columns))
                w.WriteLine()
                Dim record = Function(sKind As String, e As Entity, comp As Entity) As String
                                 Dim v(columns.Length - 1) As String
                                 v(0) = sKind : v(1) = board.Name
                                 v(2) = If(comp Is Nothing, e.Name, comp.Name)
                                 v(8) = If(comp Is Nothing, Attrib(e, "VALUE"), Attrib(comp, "VALUE"))
                                 v(12) = Num(If(comp Is Nothing, e, comp).X) : v(13) = Num(If(comp Is Nothing, e, comp).Y)
                                 v(14) = Num(If(comp Is Nothing, e, comp).Rotation)
                                 v(15) = If(e.Surface = 0, "TOP", "BOTTOM")
                                 v(17) = If(e.Attribs.ContainsKey("TEST"), "TEST", "")
                                 If comp IsNot Nothing Then
                                     v(18) = e.Name : v(19) = e.Name : v(21) = e.Net
                                     v(25) = Num(e.X) : v(26) = Num(e.Y)
                                 Else
                                     v(11) = If(e.Block <> 0, Blocks(e.Block).Data.Count.ToString(), "")
                                 End If
                                 v(32) = Attrib(e, "SOLRAZO_COMMENT")
                                 Return Csv(v)
                             End Function
                For Each e In Blocks(board.Block).Data
                    Select Case e.InsertType
                        Case GC_PCB_COMP
                            w.WriteLine(record("COMP", e, Nothing))
                            If e.Block <> 0 Then
                                For Each p In Blocks(e.Block).Data
                                    w.WriteLine(record("PIN", p, e))
                                Next
                            End If
                        Case 1 : w.WriteLine(record("VIA", e, Nothing))
                        Case 7 : w.WriteLine(record("FIDUCIAL", e, Nothing))
                        Case 8 : w.WriteLine(record("TOOLING", e, Nothing))
                        Case 9 : w.WriteLine(record("TESTPOINT", e, Nothing))
                    End Select
                Next
            End Using
        End Sub

        Private Shared Function Attrib(ByVal e As Entity, ByVal sKey As String) As String
            Dim s As String = Nothing
            Return If(e.Attribs.TryGetValue(sKey, s), s, "")
        End Function

        Private Shared Function Num(ByVal f As Single) As String
            Return f.ToString("0.0000", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Csv(ByVal values As IEnumerable(Of String)) As String
            Return String.Join(",", values.Select(Function(s) Chr(34) & s & Chr(34)))
        End Function
    End Class

End Namespace
