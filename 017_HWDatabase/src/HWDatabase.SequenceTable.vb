Partial Public Class HWDatabase
    ''' <summary>
    ''' Builds the Sequence table in the catalog it is given and reports the outcome as a Boolean
    ''' instead of throwing. It returns True only after every key and column has been appended, and
    ''' False as soon as any ADOX call raises. The catalog must already be bound to an open database
    ''' through its connection, and that database must already hold a Board table with a BoardId
    ''' column, because the foreign key below refers to it. If a Sequence table already exists, the
    ''' first table append fails, so the method returns False and leaves the existing table alone.
    ''' </summary>
    Private Function CreateSequenceTable(ByVal catDatabase As ADOX.Catalog) As Boolean
        ' The three working variables are declared outside the Try block so the Catch can clear
        ' them whichever step failed; each one holds one ADOX object at a time and is released
        ' after it is appended.
        Dim newColumn As ADOX.Column
        Dim newKey As ADOX.Key
        Dim newTable As ADOX.Table
        Try
            'add a sequence table
            newTable = New ADOX.Table
            'add table
            newTable.Name = "Sequence"
            ' The table is appended while it still has no columns, so it exists in the database
            ' before anything else is added; every later column and key is then added to that
            ' existing table one step at a time.
            catDatabase.Tables.Append(newTable)
            ' The local Table object has served its purpose once it is appended; the variable is
            ' cleared before it is pointed at the catalog's own entry.
            newTable = Nothing
            ' The table is fetched again by name from the catalog's Tables collection. Every later
            ' Columns.Append and Keys.Append therefore works on the catalog's Table object, which
            ' is bound to the database, so each addition takes effect as it is made.
            newTable = catDatabase.Tables.Item("Sequence")

            'add id field and define
            newColumn = New ADOX.Column
            ' SeqId is the row identifier for a sequence and is the column the primary key below
            ' is built on, so it must be appended before that key.
            With newColumn
                .Name = "SeqId"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog must be set before the Properties collection is read, because
                ' provider-specific properties such as Autoincrement are only available once the
                ' column is linked to a catalog; reversing these two lines makes the property
                ' lookup raise and the method return False.
                .ParentCatalog = catDatabase
                ' With Autoincrement on, the database assigns SeqId to each inserted row, so code
                ' that inserts sequences should leave SeqId out and read the assigned number back
                ' when it needs it.
                .Properties("Autoincrement").Value = True
            End With
            ' Columns take their ordinal positions from the order in which they are appended here.
            ' Moving a block changes the column order of newly created databases but not of
            ' databases already built, so code that reads fields by position should not rely on a
            ' particular order across databases.
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)

            'add primary key
            newKey = New ADOX.Key
            ' The primary key makes SeqId unique and non-null for every row, so each sequence can
            ' be addressed by its generated number alone.
            With newKey
                .Name = "PrimaryKey"
                .Type = ADOX.KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Sequence"
                .Columns.Append("seqId")
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            ' This key can only be appended after SeqId exists in the table; appending it earlier
            ' raises, and the Catch then returns False with only the empty table created.
            newTable.Keys.Append(newKey, ADOX.KeyTypeEnum.adKeyPrimary)
            ' The key variable is cleared so that the New below creates a separate Key object
            ' instead of touching the primary key now held by the table.
            newKey = Nothing

            'add boardid column
            newTable.Columns.Append("BoardId", ADOX.DataTypeEnum.adInteger)

            'add foreign key
            newKey = New ADOX.Key
            ' ForeignKey ties each sequence row to a Board row: a BoardId written here must match
            ' a BoardId in Board, so inserting a sequence for a board number not present in Board
            ' is refused by the database.
            With newKey
                .Name = "ForeignKey"
                .Type = ADOX.KeyTypeEnum.adKeyForeign
                .RelatedTable = "Board"
                .Columns.Append("BoardId")
                ' RelatedColumn names the column in the Board table that this table's BoardId
                ' points at. If Board or its BoardId column is absent, appending the key raises
                ' and the method returns False. In that case the table keeps only SeqId and
                ' BoardId.
                .Columns("boardId").RelatedColumn = "BoardId"
                ' With both rules set to cascade, changing a board's BoardId from 5 to 9 rewrites
                ' BoardId to 9 in all its sequences. Deleting board 5 deletes every sequence whose
                ' BoardId is 5, so callers need no separate cleanup of sequences.
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            newTable.Keys.Append(newKey, ADOX.KeyTypeEnum.adKeyPrimary)
            newKey = Nothing

            ' Name is nullable text with DefinedSize 255, the largest size Jet allows for a
            ' variable text column. Longer text would need a memo column such as Instructions
            ' further down.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "Name"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            ' Every column needs its own Column object, so after each append the variable is
            ' cleared and a fresh object is created rather than reusing the one now owned by the
            ' table.
            newColumn = Nothing
            newColumn = New ADOX.Column
            ' CompSeq, like the other Boolean flags in this method, is given no Attributes. Jet
            ' Yes/No columns hold only True or False, so every row has a definite value for each
            ' flag.
            With newColumn
                .Name = "CompSeq"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopSide"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Slot is stored as nullable text of up to 255 characters rather than as a number, so
            ' values read from it come back as strings and may be Null.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "Slot"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "ZHomeComp"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' ComparePriority is also nullable text, not numeric, so any ordering by it in a query
            ' compares strings: "10" sorts before "9".
            newColumn = New ADOX.Column
            With newColumn
                .Name = "ComparePriority"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' StopOnFailedComp and the CompSeq and ZHomeComp flags before it are non-null
            ' Booleans, so a new row gets a value for each even when the inserting code does not
            ' set one.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StopOnFailedComp"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' The AutoStore group mixes non-null Booleans (AutoStoreASCII, AutoStorePass) with
                ' nullable 255-character text (AutoStoreLevel, AutoStoreFile). Only the text
                ' members can be left empty.
                .Name = "AutoStoreASCII"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AutoStoreLevel"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' AutoStoreFile is capped at 255 characters like the other text columns, so a file
                ' path longer than that is refused when the row is written.
                .Name = "AutoStoreFile"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AutoStorePass"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Alignment coordinates are stored as adDouble, 8-byte floating point, and are
            ' nullable. A sequence row can therefore exist before any alignment point has a value,
            ' and code reading these columns must expect DBNull.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTop1X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Points come in X/Y pairs, two per board side: AlignTop1X with AlignTop1Y, AlignTop2X
            ' with AlignTop2Y, and the same for Bottom. The schema does not stop one half of a
            ' pair from being Null while the other is set.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTop1Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTop2X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTop2Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' The bottom-side alignment pair mirrors the top-side pair column for column, so code
            ' handling one side can use the same logic with "Top" swapped for "Bottom" in the
            ' column names.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom1X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom1Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom2X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom2Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Four Z heights follow, Up and Down for each side, all nullable doubles with no range
            ' set by the schema. Any limits on their values must be enforced by the code that
            ' writes them.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "UpTopZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "DownTopZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "UpBottomZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "DownBottomZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Alignment images use adLongVarBinary, a long binary column of unbounded length and
            ' nullable. The schema stores raw bytes only, so the image format is settled by
            ' whatever code writes and reads them.
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTop1Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Each image column follows the naming of its coordinate pair (AlignTop2Img
                ' belongs with AlignTop2X/AlignTop2Y), but nothing in the schema links them, so
                ' writers must keep them in step.
                .Name = "AlignTop2Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom1Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottom2Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' ShowInstruction is a non-null Boolean kept separate from the Instructions text.
                ' A row can hold instructions while the flag is False, and the reverse.
                .Name = "ShowInstruction"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Instructions uses adLongVarWChar, a memo column with no DefinedSize, so text
                ' longer than the 255-character limit of the plain text columns fits here.
                .Name = "Instructions"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' OrderNumber is a nullable 32-bit integer. Nothing here makes it unique or ties
                ' it to BoardId, so two sequences of one board can share a number or leave it
                ' empty.
                .Name = "OrderNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' EnableTracker, EnableExternal1 to EnableExternal4 and EnableTHP form six
                ' independent non-null Booleans; each row carries exactly one True or False per
                ' flag.
                .Name = "EnableTracker"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "EnableExternal1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "EnableExternal2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "EnableExternal3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "EnableExternal4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "EnableTHP"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' SequenceType is capped at 64 characters, narrower than the other text columns,
                ' so a value of 65 characters or more is refused on write.
                .Name = "SequenceType"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' TopImage holds the top-side board image as long binary data. The scaling and
                ' edge values for it are separate nullable doubles appended next to it and further
                ' down.
                .Name = "TopImage"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' TopImageBackY, TopImageRightX, TopImagePixelX and TopImagePixelY are independent
                ' nullable doubles. Replacing TopImage does not change them, so code that stores a
                ' new image must also write its matching values.
                .Name = "TopImageBackY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopImageRightX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopImagePixelX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopImagePixelY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' BottomImage and its BackY, RightX, PixelX and PixelY columns repeat the top-side
                ' layout in the same order, so the two sides can be handled by one routine keyed
                ' on the prefix.
                .Name = "BottomImage"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageBackY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageRightX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImagePixelX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImagePixelY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' TopImageLeftX and TopImageFrontY, with the bottom pair that follows, are
                ' appended after the whole bottom-image block. By ordinal the edges of each image
                ' are therefore split into two runs, and code that reads by position must follow
                ' this order.
                .Name = "TopImageLeftX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopImageFrontY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageLeftX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageFrontY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' AlignZ1Head and AlignZ2Head each form an X/Y pair of nullable doubles, two
                ' points in all, stored separately from the top and bottom alignment points above.
                .Name = "AlignZ1HeadX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignZ1HeadY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignZ2HeadX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignZ2HeadY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Eight stimulus slots follow, each as a Name column of 30 characters and a Path
                ' column of 255, all nullable. A slot is identified only by the digit in its
                ' column names, so slot 3 is StimulusName3 and StimulusPath3.
                .Name = "StimulusName1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                ' The 30-character limit applies to every StimulusName column; a 31-character name
                ' is refused when the row is written, and the whole update fails with it.
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                ' StimulusPath columns hold at most 255 characters each, so a path longer than
                ' that cannot be stored and would have to be shortened before writing.
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName6"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath6"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Adding a ninth slot means appending a new Name/Path pair and a matching
                ' StimulusInstructions column. Tables that already exist keep eight slots unless
                ' they are altered separately.
                .Name = "StimulusName7"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath7"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusName8"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 30
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusPath8"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' StimulusInstructions1 to StimulusInstructions8 are memo columns matched to the
                ' stimulus slots by their digit. They are appended after all eight name and path
                ' pairs rather than beside them, which matters only to code that reads by
                ' position.
                .Name = "StimulusInstructions1"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions2"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions3"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions4"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions5"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions6"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions7"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "StimulusInstructions8"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Offsets for both board images are nullable doubles, X and Y per side. Like the
                ' scaling values they sit apart from the image bytes, and a Null offset is left
                ' for the reading code to handle.
                .Name = "TopImageOffsetX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "TopImageOffsetY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageOffsetX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "BottomImageOffsetY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' AlignTopZ1 and AlignTopZ2, then AlignBottomZ1 and AlignBottomZ2, are a second
                ' set of per-side X/Y points. They are separate from AlignTop1 and AlignTop2 and
                ' from the Z heights, so each set must be read and written under its own names.
                .Name = "AlignTopZ1X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTopZ1Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTopZ2X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTopZ2Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ1X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ1Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ2X"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ2Y"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                ' Each of these four points has an image column beside it, long binary and
                ' nullable, following the same naming link as the earlier alignment images:
                ' AlignTopZ1Img goes with AlignTopZ1X/AlignTopZ1Y.
                .Name = "AlignTopZ1Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignTopZ2Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ1Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            newColumn = New ADOX.Column
            With newColumn
                .Name = "AlignBottomZ2Img"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            newTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar)
            newColumn = Nothing
            ' Clearing newTable only drops this method's reference; the Sequence table and
            ' everything appended to it stay in the catalog.
            newTable = Nothing
            ' This line is reached only after every Append above succeeded, so True means the
            ' table has all its columns and both keys.
            CreateSequenceTable = True
        Catch ex As Exception
            ' On any exception the method clears its references and returns False; the exception's
            ' details are not passed on. Nothing here drops the table or columns appended before
            ' the failing call. A failure at the foreign key, for example, leaves Sequence with
            ' SeqId and BoardId only, and a later call then stops at the table append.
            newColumn = Nothing
            newKey = Nothing
            newTable = Nothing
            CreateSequenceTable = False
        End Try
    End Function

End Class
