Imports VB = Microsoft.VisualBasic

Imports ADOX

Partial Public Class HWDatabase


  ''' <summary>
  ''' Builds the whole schema in one call: the Catalog creates the Jet file, and each Create*Table
  ''' helper appends its table through that same open catalog in the order below. SetColumnDefaults
  ''' then works from the file name alone. Returns False when the catalog has no active connection
  ''' or when anything in the sequence throws. In both cases any file that Catalog.Create already
  ''' wrote stays on disk.
  ''' </summary>
  Public Function CreateDatabase(ByVal sFilename As String) As Boolean
    Dim catDatabase As ADOX.Catalog
    Dim catID As System.Guid

    Try
      catID = New System.Guid("00000602-0000-0010-8000-00AA006D2EA4")
      'Create an ADOX Catalog object.
      catDatabase = New ADOX.Catalog
      'BE carful of spaces in the string
      catDatabase.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
      sFilename & ";Jet OLEDB:Engine Type=5;")
      ' A missing connection means nothing usable was opened, so no table is attempted.
      If catDatabase.ActiveConnection Is Nothing Then
        catDatabase = Nothing
        Return False
      Else
        ' Each helper returns its own Boolean, and those results are combined here. A helper
        ' that catches its own error and returns False does not stop the later tables, but the
        ' method then returns False below.
        Dim bOK As Boolean = CreateBoardTable(catDatabase)
        bOK = CreateSequenceTable(catDatabase) And bOK
        bOK = CreateSequenceExternalTable(catDatabase) And bOK
        bOK = CreateComponentTable(catDatabase) And bOK
        bOK = CreateComponentExternalTable(catDatabase) And bOK
        bOK = CreateButtonTable(catDatabase) And bOK
        bOK = CreatePinTable(catDatabase) And bOK
        bOK = CreatePinExternalTable(catDatabase) And bOK
        bOK = CreateRangeTable(catDatabase) And bOK
        bOK = CreateScanTable(catDatabase) And bOK
        bOK = CreateSignatureTable(catDatabase) And bOK
        catDatabase.ActiveConnection.Close()
        catDatabase = Nothing


        ' Receives the path rather than the catalog. An exception thrown from it is caught below
        ' and turns the result into False even though every table already exists.
        SetColumnDefaults(sFilename)
        Return bOK
      End If
    Catch Ex As Exception
      ' The exception is discarded, so the caller only ever sees False, whether Create, the cast
      ' or SetColumnDefaults failed.
      catDatabase = Nothing
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Builds the Board table. An empty table is appended to the catalog first, then each column is
  ''' created, configured and appended one at a time, with the primary key added right after
  ''' BoardId. Returns False on the first exception. Nothing is removed on failure, so whatever was
  ''' appended before that point stays in the file.
  ''' </summary>
  Private Function CreateBoardTable(ByVal catDatabase As Catalog) As Boolean
    Dim tblTemp As ADOX.Table
    Dim catID As System.Guid
    Dim column As ADOX.Column
    Dim key As ADOX.Key

    Try
      ' Class ID of ADOX.Table; the table itself is made with New, as the Catalog is.
      catID = New System.Guid("00000609-0000-0010-8000-00AA006D2EA4")

      tblTemp = New ADOX.Table
      tblTemp.Name = "Board"
      ' If the catalog already has a table named Board, this append throws, and the method returns
      ' False before any column is touched.
      catDatabase.Tables.Append(tblTemp)

      tblTemp = Nothing
      ' Re-fetching by name gives the table object held by the catalog. Every later Columns.Append
      ' and Keys.Append is therefore applied to the table already stored in the file.
      tblTemp = catDatabase.Tables("Board")

      ' The Column class ID is reassigned before every column, but its value never changes between
      ' these blocks.
      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BoardId"
        .Type = ADOX.DataTypeEnum.adInteger
        ' ParentCatalog has to be set before the provider-specific Properties collection is read.
        ' Without it, the Autoincrement property is not available for this column.
        .ParentCatalog = catDatabase
        'sets the AutoIncrement option
        .Properties("Autoincrement").Value = True
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)

      ' Class ID of ADOX.Key; the key itself is made with New.
      catID = New System.Guid("00000621-0000-0010-8000-00AA006D2EA4")
      key = New ADOX.Key

      With key
        .Name = "PrimaryKey"
        .Type = ADOX.KeyTypeEnum.adKeyPrimary
        .RelatedTable = "Board"
        ' The key names its column by string, so this must match the BoardId column appended just
        ' above. The key is appended only after that column exists in the table.
        .Columns.Append("BoardId", ADOX.DataTypeEnum.adVarWChar, 0)
        .UpdateRule = ADOX.RuleEnum.adRICascade
        .DeleteRule = ADOX.RuleEnum.adRICascade
      End With
      ' BoardId becomes the primary key, so together with Autoincrement each new Board row gets a
      ' unique integer without the caller supplying one.
      tblTemp.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
      key = Nothing

      ' Every remaining column follows one pattern: create a Column, set Name, Type and, for text,
      ' DefinedSize, mark it nullable, append it, then drop the reference.
      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "Name"
        .Type = ADOX.DataTypeEnum.adVarWChar
        ' Jet text columns hold at most 255 characters, so longer text needs a long column like
        ' Instructions.
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "Revision"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "Unit"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopName"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomName"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "GoldDisk"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "UnitofMeasure"
        .Type = ADOX.DataTypeEnum.adVarWChar
        ' UnitofMeasure is the one text column limited to 32 characters instead of 255.
        .DefinedSize = 32
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "Manufacturer"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "DataSource"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BoardSystem"
        .Type = ADOX.DataTypeEnum.adVarWChar
        .DefinedSize = 255
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopImage"
        ' adLongVarBinary takes no DefinedSize and stores a byte block of any length, used here
        ' for the top image.
        .Type = ADOX.DataTypeEnum.adLongVarBinary
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopImageRightX"
        ' The four adDouble columns stored beside each image (RightX, BackY, PixelSizeX,
        ' PixelSizeY) are plain nullable doubles. Nothing in the schema ties them to the image
        ' column, so callers must keep them consistent.
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopImageBackY"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopImagePixelSizeX"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "TopImagePixelSizeY"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing


      ' The bottom side repeats the top image column and its four doubles with the same types. The
      ' two sets differ only in the Top/Bottom prefix.
      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomImage"
        .Type = ADOX.DataTypeEnum.adLongVarBinary
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomImageRightX"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomImageBackY"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomImagePixelSizeX"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "BottomImagePixelSizeY"
        .Type = ADOX.DataTypeEnum.adDouble
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        ' CCFile is another unbounded binary column, so a whole file's bytes can be kept in the
        ' row.
        .Name = "CCFile"
        .Type = ADOX.DataTypeEnum.adLongVarBinary
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "Instructions"
        ' adLongVarWChar makes Instructions a long Unicode text column, free of the 255 character
        ' cap on the other text columns.
        .Type = ADOX.DataTypeEnum.adLongVarWChar
        .Attributes = ADOX.ColumnAttributesEnum.adColNullable
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      catID = New System.Guid("0000061B-0000-0010-8000-00AA006D2EA4")
      column = New ADOX.Column
      With column
        .Name = "ShowInstructions"
        ' ShowInstructions is the only column without adColNullable, so it is not defined as
        ' optional like the rest.
        .Type = ADOX.DataTypeEnum.adBoolean
      End With
      tblTemp.Columns.Append(column, ADOX.DataTypeEnum.adVarWChar, 0)
      column = Nothing

      tblTemp = Nothing
      ' Reaching this point means every column and the key were appended without an exception.
      Return True

    Catch Ex As Exception
      ' Clearing the locals undoes nothing. The Board table and any columns appended before the
      ' failing step remain in the database.
      column = Nothing
      key = Nothing
      tblTemp = Nothing
      Return False
    End Try
  End Function
End Class
