#Region " Imports "

Imports ADOX

#End Region

Partial Public Class HWDatabase

#Region " Private Methods "

    ''' <summary>
    ''' Builds two tables of the results schema inside an ADOX Catalog the caller has already
    ''' opened: Scan here, and Signature in the function below. Each function creates a Table object
    ''' with New, appends it to the catalog, then fetches it back by name. It then adds an
    ''' autoincrement integer primary key, integer link columns tied by cascading foreign keys to
    ''' their parent tables, and finally the data columns. The parents must already exist, so
    ''' Component must be built before Scan, and Scan and Range before Signature. Each function
    ''' returns True only if every step succeeds; any exception makes it return False without
    ''' rethrowing.
    ''' </summary>
    Private Function CreateScanTable(ByVal catDatabase As Catalog) As Boolean
        Dim objColumn As Column
        Dim objKey As Key
        Dim objTable As Table
        ' Shared attribute for the text, date and measurement columns below, letting them hold
        ' Null; the Boolean columns are appended without it.
        Const enumOperation As ColumnAttributesEnum = ColumnAttributesEnum.adColNullable
        ' The same CLSID is reused for every table this file creates; the variable is reassigned
        ' below when columns and keys are needed.
        Dim objGuid As Guid = New Guid("00000609-0000-0010-8000-00AA006D2EA4")

        Try
            objTable = New ADOX.Table
            objTable.Name = "Scan"

            ' Appending adds the table to the catalog; if a table called Scan already exists, this
            ' call throws and the function returns False before any column is added.
            catDatabase.Tables.Append(objTable)
            objTable = Nothing

            ' Drops the detached reference and reads the table back from the catalog, so every
            ' later column and key append goes to the table object the catalog holds.
            objTable = catDatabase.Tables("Scan")

            'Created column
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            ' Every column in this function is created with New ADOX.Column; only the properties
            ' set in each With block differ.
            objColumn = New ADOX.Column

            With objColumn
                .Name = "ScanId"
                .Type = DataTypeEnum.adInteger
                ' The column must be bound to the catalog before its provider property
                ' Autoincrement can be reached; setting ParentCatalog after the Properties call
                ' would fail.
                .ParentCatalog = catDatabase
                .Properties("Autoincrement").Value = True
            End With
            ' ScanId is the first column appended, so the primary key defined next can refer to
            ' it, and the database numbers each new Scan row itself.
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)

            objGuid = New Guid("00000621-0000-0010-8000-00AA006D2EA4")
            ' Keys are created with New ADOX.Key, as columns are with New ADOX.Column.
            objKey = New ADOX.Key
            With objKey
                .Name = "PrimaryKey"
                .Type = KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Scan"
                ' The key column is named for the ScanId column just appended; the key only names
                ' an existing column and adds no new one.
                .Columns.Append("scanId", DataTypeEnum.adVarWChar, 0)
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            ' After this append ScanId is unique and non-null, which SigScanForeignKey in the
            ' Signature table relies on when it points back here.
            objTable.Keys.Append(objKey, KeyTypeEnum.adKeyPrimary)
            objKey = Nothing

            'CREATE COLUMN CompNetId
            objTable.Columns.Append("CompNetId", DataTypeEnum.adInteger, 0)

            'Create foreign key
            objGuid = New Guid("00000621-0000-0010-8000-00AA006D2EA4")
            ' A fresh Key object is needed because the primary key object was released above and
            ' cannot be appended a second time.
            objKey = New ADOX.Key
            With objKey
                .Name = "ScanCompNetForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                ' Component must already exist with a CompNetId column, or appending this key
                ' throws and the function returns False with the Scan table left partly built.
                .RelatedTable = "Component"
                .Columns.Append("CompNetId", DataTypeEnum.adVarWChar, 0)
                ' Maps the local CompNetId column to Component.CompNetId; the cascade rules mean
                ' that deleting a Component row deletes its Scan rows, and changing its CompNetId
                ' rewrites theirs.
                .Columns("CompNetId").RelatedColumn = "CompNetId"
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            ' Appending the key is the step that creates the relation in the database; nothing
            ' earlier checks that the Component table exists.
            objTable.Keys.Append(objKey, KeyTypeEnum.adKeyPrimary)
            objKey = Nothing

            're: CCC19
            'Old LearnNumber column
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "OldLearnNumber"
                .Type = DataTypeEnum.adVarWChar
                ' Text columns sized 255 accept at most 255 characters; a longer value is rejected
                ' by the database when the row is written, not here.
                .DefinedSize = 255
                .Attributes = enumOperation
            End With
            ' The Type and size arguments are left out because the Column object already carries
            ' them.
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC51
            'Merged column
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' A Boolean column without the nullable attribute, so its rows carry an explicit
                ' yes or no rather than Null.
                .Name = "Merged"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            'Create column serial number
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "SerialNumber"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = enumOperation
            End With
            ' The nullable text columns SerialNumber and Operator follow the same pattern as
            ' OldLearnNumber: 255 characters and Null allowed.
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            'Create column Operator
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Operator"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            'Created column Date
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' A date column that may be Null, so a Scan row can be saved before a timestamp is
                ' known.
                .Name = "ScanDateTime"
                .Type = DataTypeEnum.adDate
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC40
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Compare, Passed and Removed are plain Boolean flags on each Scan row, all
                ' appended without the nullable attribute.
                .Name = "Compare"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC33
            'Created column Passed
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Passed"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC 40
            're: CCC29
            'Create column Removed
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Removed"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing


            'CREATE COLUMN Area
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Area"
                .Type = DataTypeEnum.adDouble
                ' Area and Deviation are nullable doubles; the Signature table below carries
                ' columns with the same two names.
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC11
            'CREATE COLUMN Deviation
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Deviation"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            'CREATE COLUMN MinMax
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "MinMax"
                ' MinMax is the only Boolean column in this table appended with the Type and size
                ' arguments, but it is still created from the Column object's own Boolean type.
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            'CREATE COLUMN shorts
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Shorts"
                ' A long Unicode text column; unlike the 255-character columns it can store longer
                ' lists, with 1000 set as its defined size.
                .Type = DataTypeEnum.adLongVarWChar
                .DefinedSize = 1000
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC42
            'CREATE COLUMN stimulus
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Stimulus is stored as free text of up to 255 characters rather than as a number.
                .Name = "Stimulus"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing


            're: CCC40
            'Create Status column
            'Pass/Fail or Compare result
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Status is text, not a code number, while the Signature table below uses a small
                ' integer for its own Status column.
                .Name = "Status"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            ' Releases the local reference only; the table and its columns remain in the catalog.
            objTable = Nothing

            ' True is returned only after every column and both keys were appended without an
            ' exception.
            Return True

        Catch ex As Exception
            ' Clears the locals; nothing already appended to the catalog is removed here, so a
            ' False result can leave a Scan table in place.
            objColumn = Nothing
            objKey = Nothing
            objTable = Nothing

            ' The exception object is discarded, so callers learn only that creation failed, not
            ' which step or why.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Follows the same sequence as CreateScanTable: create, append and re-read the table, add the
    ''' autoincrement key column, then the link columns with their foreign keys, then the data
    ''' columns.
    ''' </summary>
    Private Function CreateSignatureTable(ByVal catDatabase As ADOX.Catalog) As Boolean
        Dim objColumn As Column
        Dim objKey As Key
        Dim objTable As Table
        ' Marks the nullable columns below; the Boolean columns again omit it.
        Const enumOperation As ColumnAttributesEnum = ColumnAttributesEnum.adColNullable

        Dim objGuid As Guid = New Guid("00000609-0000-0010-8000-00AA006D2EA4")

        Try
            ' Appending fails if Signature already exists, so running this function twice on one
            ' catalog returns False the second time.
            objTable = New ADOX.Table
            objTable.Name = "Signature"

            catDatabase.Tables.Append(objTable)
            objTable = Nothing

            ' Later appends work on the catalog's copy of the table, fetched by the name just
            ' given.
            objTable = catDatabase.Tables("Signature")

            'Create column SigId (Autoincrement)
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column
            With objColumn
                .Name = "SigId"
                .Type = DataTypeEnum.adInteger
                ' As with ScanId, binding the column to the catalog first is what makes the
                ' Autoincrement property available on the next line.
                .ParentCatalog = catDatabase
                .Properties("Autoincrement").Value = True
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)

            'COLUMN SIGID
            objGuid = New Guid("00000621-0000-0010-8000-00AA006D2EA4")
            objKey = New ADOX.Key
            With objKey
                .Name = "PrimaryKey"
                .Type = KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Signature"
                ' The primary key covers SigId alone, so two signatures for the same scan and
                ' range are separate rows told apart by SigId.
                .Columns.Append("SigId", DataTypeEnum.adVarWChar, 0)
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            ' The key object is released right after this append; a new Key instance is created
            ' for each foreign key below.
            objTable.Keys.Append(objKey, KeyTypeEnum.adKeyPrimary)

            objKey = Nothing

            '2nd Column is scanId
            objTable.Columns.Append("ScanId", DataTypeEnum.adInteger, 0)

            'Create foreign key
            objGuid = New Guid("00000621-0000-0010-8000-00AA006D2EA4")
            ' A second key on the same table, linking each signature to its scan.
            objKey = New ADOX.Key
            With objKey
                .Name = "SigScanForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                ' Scan must already hold the ScanId primary key made by CreateScanTable, otherwise
                ' this relation cannot be created.
                .RelatedTable = "Scan"
                .Columns.Append("ScanId", DataTypeEnum.adVarWChar, 0)
                ' With cascading rules, deleting a Scan row deletes all its Signature rows; with
                ' the cascade from Component, one Component delete removes the matching scans and
                ' then their signatures.
                .Columns("scanId").RelatedColumn = "scanId"
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            objTable.Keys.Append(objKey, KeyTypeEnum.adKeyPrimary)

            objKey = Nothing

            'Create column rangeId
            objTable.Columns.Append("RangeId", DataTypeEnum.adInteger, 0)

            'Create foreign key
            objGuid = New Guid("00000621-0000-0010-8000-00AA006D2EA4")
            objKey = New ADOX.Key
            With objKey
                .Name = "SigRangeForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                ' Range must exist with a RangeId column before this function runs; nothing in
                ' this file creates it.
                .RelatedTable = "Range"
                .Columns.Append("RangeId", DataTypeEnum.adVarWChar, 0)
                ' Deleting a Range row also deletes the Signature rows that refer to it, even when
                ' their Scan row remains.
                .Columns("rangeId").RelatedColumn = "RangeId"
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            objTable.Keys.Append(objKey, KeyTypeEnum.adKeyPrimary)
            objKey = Nothing

            're: CCC19
            'Create column Status
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Status"
                ' A nullable 16-bit integer, so stored values must lie between -32768 and 32767.
                .Type = DataTypeEnum.adSmallInt
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC25
            'Create column HWUsed
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "HWUsed"
                ' HWUsed is also a nullable small integer with the same -32768 to 32767 range.
                .Type = DataTypeEnum.adSmallInt
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC20
            'Create column horizontal
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Horizontal"
                ' Horizontal and Vertical are nullable long binary columns, so each row can carry
                ' a byte block of any length, or Null.
                .Type = DataTypeEnum.adLongVarBinary
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC20
            'Create column vertical
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Vertical"
                .Type = DataTypeEnum.adLongVarBinary
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC33
            'Create column Compare
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Compare, SigMin, SigMax, Passed and WaveformOverTime are the Boolean columns of
                ' this table, all appended without the nullable attribute.
                .Name = "Compare"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC40
            'CREATE COLUMN SigMin
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' SigMin and SigMax are two separate yes or no flags rather than numeric limits.
                .Name = "SigMin"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC40
            'CREATE COLUMN SigMax
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "SigMax"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC21
            'Create column Capacitance
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Capacitance, Resistance, Power and both breakdown values are nullable doubles,
                ' so a signature can leave any of them empty when that quantity was not measured.
                .Name = "Capacitance"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC21
            'CREATE COLUMN Resistance
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Resistance"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC21
            'Create column Power
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Power"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC21
            'Create column ForwardBreakdown
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "ForwardBreakdown"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC21
            'Create column ReverseBreakdown
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "ReverseBreakdown"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC20
            'Create column Hpeak
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "HPeak"
                ' HPeak and VPeak are small integers, so peak values must fit between -32768 and
                ' 32767.
                .Type = DataTypeEnum.adSmallInt
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC20
            'Create column Vpeak
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "VPeak"
                .Type = DataTypeEnum.adSmallInt
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC30
            're: CCC33
            're: CCC40
            'Create column Passed
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Passed has the same name and type as the Passed column in Scan, so each
                ' signature carries its own result alongside the scan's.
                .Name = "Passed"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            're: CCC11
            're: CCC40
            'CREATE COLUMN Area
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Area and Deviation repeat the Scan columns of the same names, as nullable
                ' doubles stored per signature.
                .Name = "Area"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC11
            're: CCC40
            'CREATE COLUMN Deviation
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Deviation"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC40
            'Create column CompareSigId 
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "CompareSigId"
                .Type = DataTypeEnum.adVarWChar
                ' Stored as ten characters of text rather than an integer; ten digits hold any
                ' non-negative Integer SigId, whose largest value 2147483647 is exactly ten digits
                ' long.
                .DefinedSize = 10
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC38
            'CREATE COLUMN PinArea
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "PinArea"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC51
            'Create column Reading
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' Reading, Reading2 and Reading3 are three independent nullable doubles on each
                ' signature row.
                .Name = "Reading"
                .Type = DataTypeEnum.adDouble
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC51
            'Create column Reading2
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Reading2"
                .Type = DataTypeEnum.adDouble
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC51
            'Create column Reading3
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Reading3"
                .Type = DataTypeEnum.adDouble
                .Attributes = enumOperation
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'CREATE COLUMN Waveform
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Waveform"
                ' Waveform and Picture are nullable long binary columns that hold byte blocks of
                ' any size.
                .Type = DataTypeEnum.adLongVarBinary
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC50
            'Create column Picture
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "Picture"
                ' Picture sits next to Waveform, so one row can store both byte blocks or either
                ' one alone.
                .Type = DataTypeEnum.adLongVarBinary
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformXSize
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' The six Waveform size and limit columns are nullable doubles stored beside the
                ' Waveform bytes, so a row without a waveform can leave them all Null.
                .Name = "WaveformXSize"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformYsize
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "WaveformYSize"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformXMin
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "WaveformXMin"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformXMax
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "WaveformXMax"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformYMin
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "WaveformYMin"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformYMax
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                .Name = "WaveformYMax"
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With
            objTable.Columns.Append(objColumn, DataTypeEnum.adVarWChar, 0)
            objColumn = Nothing

            're: CCC49
            'Create column WaveformOverTime
            objGuid = New Guid("0000061B-0000-0010-8000-00AA006D2EA4")
            objColumn = New ADOX.Column

            With objColumn
                ' The last column appended; only after it succeeds does the function report
                ' success.
                .Name = "WaveformOverTime"
                .Type = DataTypeEnum.adBoolean
            End With
            objTable.Columns.Append(objColumn, , )
            objColumn = Nothing

            ' Releases the local reference; the finished table stays in the catalog passed in.
            objTable = Nothing

            ' True means every column and all three keys were appended.
            Return True
        Catch ex As Exception

            ' Clears the locals only; the Signature table and any columns already appended stay in
            ' the catalog.
            objColumn = Nothing
            objKey = Nothing
            objTable = Nothing

            ' As in CreateScanTable, the exception is swallowed and only False reaches the caller.
            Return False

        End Try

    End Function

#End Region

End Class
