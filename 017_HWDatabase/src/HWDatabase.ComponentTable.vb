Partial Public Class HWDatabase
    ''' <summary>
    ''' Builds the Component table inside the catalog passed in and returns True when every column
    ''' and key was appended, or False on the first error. It needs a catalog that already holds a
    ''' Sequence table with a SeqId column, because the foreign key below refers to it. The catalog
    ''' is not rolled back on failure, so a table or columns appended before the error stay in
    ''' place.
    ''' </summary>
    Private Function CreateComponentTable(ByVal catDatabase As ADOX.Catalog) As Boolean
        Dim tblNew As ADOX.Table
        Dim colNew As ADOX.Column
        Dim keyNew As ADOX.Key

        Try
            ' The table is appended with only its name. Every column and key after this is added
            ' to the table held by the catalog rather than to a detached definition.
            tblNew = New ADOX.Table
            tblNew.Name = "Component"
            catDatabase.Tables.Append(tblNew)

            ' Dropping the local object and fetching the table back from the catalog by name means
            ' the later appends act on the table the catalog now owns. If "Component" already
            ' exists, the Append above throws and the method returns False.
            tblNew = Nothing
            tblNew = catDatabase.Tables("Component")

            ' CompNetId is the surrogate key of each component row, and the provider fills it in
            ' on insert.
            colNew = New ADOX.Column
            With colNew
                .Name = "CompNetId"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog has to be set before the provider-specific Properties collection
                ' is read. Without it, the "Autoincrement" lookup on the next line fails because
                ' the column has no provider to supply that property.
                .ParentCatalog = catDatabase
                .Properties("Autoincrement").Value = True
            End With
            tblNew.Columns.Append(colNew)

            ' The primary key covers CompNetId alone, so each component row is identified by its
            ' auto-numbered value. The key is built after the column because ADOX resolves key
            ' columns by name against columns already in the table.
            keyNew = New ADOX.Key
            With keyNew
                .Name = "PrimaryKey"
                .Type = ADOX.KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Component"
                .Columns.Append("CompNetId")
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            tblNew.Keys.Append(keyNew, ADOX.KeyTypeEnum.adKeyPrimary)
            ' Clearing the variable lets the same name hold a fresh key object. The next With
            ' block must not reuse the primary key object already in the table.
            keyNew = Nothing

            ' SeqId is added with the short Append overload, which gives it no explicit size or
            ' attributes. It has to exist before the next key names it as a key column.
            tblNew.Columns.Append("SeqId", ADOX.DataTypeEnum.adInteger)

            ' This key links each component to a row of the Sequence table through SeqId. With
            ' cascading rules, deleting a sequence deletes its components, and changing a
            ' sequence's SeqId carries the change into them.
            keyNew = New ADOX.Key
            With keyNew
                .Name = "CompForeignKey"
                .Type = ADOX.KeyTypeEnum.adKeyForeign
                .RelatedTable = "Sequence"
                .Columns.Append("SeqId")
                .Columns("seqId").RelatedColumn = "SeqId"
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            tblNew.Keys.Append(keyNew, ADOX.KeyTypeEnum.adKeyPrimary)
            keyNew = Nothing

            ' Most descriptive fields are nullable Unicode text of 255 characters, the largest
            ' size a short text column takes in Jet/ACE. Each new column object is set up,
            ' appended, then released before the next one is made.
            colNew = New ADOX.Column
            With colNew
                .Name = "OldCompId"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Name"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Type"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Replacement"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Supplier"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Package"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "PartNumber"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "PartPackage"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' ShortCheck, like the other check and pin settings below, is stored as free text
            ' rather than as a number or flag. Readers must parse it themselves.
            colNew = New ADOX.Column
            With colNew
                .Name = "ShortCheck"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' NumberOfPins is nullable text, and no DefinedSize is set in this block.
            colNew = New ADOX.Column
            With colNew
                .Name = "NumberOfPins"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "ConnectionType"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "OpenCheckType"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' OpenReCheckDepth is stored as text, like OpenCheckType above.
            colNew = New ADOX.Column
            With colNew
                .Name = "OpenReCheckDepth"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' The Boolean columns get no nullable attribute. Pause, RangesThenPin, Component and
            ' Grid therefore always hold True or False rather than Null.
            colNew = New ADOX.Column
            With colNew
                .Name = "Pause"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "RangesThenPin"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "PartValue"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "PartTolerance"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' PinSpacing and the coordinate and pixel-size columns below are nullable doubles, so
            ' a row can leave any of them empty.
            colNew = New ADOX.Column
            With colNew
                .Name = "PinSpacing"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' CorrectionSteps holds at most 2 characters. A value such as "12" fits, but writing
            ' "123" to this column makes the insert or update fail.
            colNew = New ADOX.Column
            With colNew
                .Name = "CorrectionSteps"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 2
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' NumberOfMerges, NumberOfLearns and OrderNumber are nullable 32-bit integers, so no
            ' count or order is needed when a row is first written.
            colNew = New ADOX.Column
            With colNew
                .Name = "NumberOfMerges"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "NumberOfLearns"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' TopX, TopY and TopZ give one position, and BottomX, BottomY and BottomZ below give a
            ' second. All six are independent nullable doubles.
            colNew = New ADOX.Column
            With colNew
                .Name = "TopX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "TopY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "TopZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "BottomX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "BottomY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "BottomZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "OrderNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' CompImage is a long binary column. It holds the image bytes of any length the
            ' database allows, with no 255-byte limit.
            colNew = New ADOX.Column
            With colNew
                .Name = "CompImage"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' Instructions is long Unicode text, so it is not limited to the 255 characters of the
            ' other text columns.
            colNew = New ADOX.Column
            With colNew
                .Name = "Instructions"
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Component"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' TopPin and BottomPin are stored as text, like the other pin settings.
            colNew = New ADOX.Column
            With colNew
                .Name = "TopPin"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "BottomPin"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "Grid"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' PixelSizeX and PixelSizeY are nullable doubles and can be set separately, so pixels
            ' need not be square.
            colNew = New ADOX.Column
            With colNew
                .Name = "PixelSizeX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "PixelSizeY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' BackRightX and BackRightY are the last columns appended. A failure here still leaves
            ' every earlier column in the table.
            colNew = New ADOX.Column
            With colNew
                .Name = "BackRightX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "BackRightY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew)
            colNew = Nothing

            ' True is reached only after every column and both keys were appended without an
            ' exception.
            tblNew = Nothing
            Return True
        Catch e As Exception
            colNew = Nothing
            keyNew = Nothing
            tblNew = Nothing
            Return False
        End Try
    End Function
End Class
