Partial Public Class HWDatabase

#Region " Create New Database "

    ''' <summary>
    ''' Adds a Button table to the catalog passed in and then builds its columns one append at a
    ''' time. It returns True only when every append succeeds. Any exception, such as a table named
    ''' Button already existing, is caught and turned into False. Tables and columns appended before
    ''' the failure are not removed, so a False result can leave a partly built table behind. The
    ''' catalog must already be bound to a database, because each append writes to it at once.
    ''' </summary>
    Private Function CreateButtonTable(ByVal catDatabase As ADOX.Catalog) As Boolean

        ' The table, column and key variables are declared outside the Try so that the Catch block
        ' can clear them on failure.
        Dim tbl As ADOX.Table
        Dim col As ADOX.Column
        Dim key As ADOX.Key

        Try
            tbl = New ADOX.Table()
            tbl.Name = "Button"
            ' Appending the empty table creates it in the database right away; the columns follow
            ' one append at a time.
            catDatabase.Tables.Append(tbl)
            tbl = Nothing

            ' The table is fetched back by name from the catalog's collection. Later column and
            ' key appends then act on the table now stored in the database, not on the detached
            ' object built above.
            tbl = catDatabase.Tables("Button")

            col = New ADOX.Column
            With col

                '---- Button Id ----
                .Name = "ButtonId"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog has to be set before Properties is read, because provider
                ' properties such as Autoincrement become reachable only once the column is tied
                ' to a catalog. Without it, the lookup throws and the method returns False.
                .ParentCatalog = catDatabase
                .Properties("Autoincrement").Value = True
            End With
            ' When a Column object is passed, ADOX takes the type from the object itself, here
            ' adInteger. The second argument counts only when a column name string is passed; the
            ' same holds for every later append of a Column object.
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)

            '---- Primary Key -----
            key = New ADOX.Key
            ' Makes ButtonId the primary key, so each row needs a distinct ButtonId. Because the
            ' column is Autoincrement, the database supplies those values on insert.
            With key
                .Name = "PrimaryKey"
                .Type = ADOX.KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Button"
                .Columns.Append("ButtonId", ADOX.DataTypeEnum.adVarWChar)
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            ' A Key object carries its own Type and column list, so the second argument matters
            ' only for a key given by name.
            tbl.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
            key = Nothing

            '---- Button Level ----
            col = New ADOX.Column
            With col
                .Name = "ButtonLevel"
                .Type = ADOX.DataTypeEnum.adVarWChar
                ' Text columns in this method use a DefinedSize of 255 characters, the longest a
                ' Jet text field allows. Longer values do not fit.
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Parent Button Id ----
            col = New ADOX.Column
            With col
                ' No key links ParentId to ButtonId, so the database does not check that ParentId
                ' names an existing button. Because the column is nullable, a row may leave it
                ' Null.
                .Name = "ParentId"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '----  Column Order Number in a parent ----
            col = New ADOX.Column
            With col
                ' No unique key covers OrderNumber, so the schema allows several rows with the
                ' same ParentId and the same OrderNumber.
                .Name = "OrderNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '----  Button Value Enabled to change it ----
            col = New ADOX.Column
            With col
                ' Enabled gets no Attributes, so unlike the text and integer columns it is not
                ' flagged adColNullable. StoreFile and StoreIcon below are built the same way.
                .Name = "Enabled"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Button Caption ----
            col = New ADOX.Column
            With col
                .Name = "Caption"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Button Tool Tip ----
            col = New ADOX.Column
            With col
                .Name = "Tooltip"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Button Command Line ----
            col = New ADOX.Column
            With col
                .Name = "CommandLine"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Button Execution File Path ----
            col = New ADOX.Column
            With col
                ' FilePath shares the 255-character limit, so a longer path cannot be stored in
                ' this column.
                .Name = "FilePath"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- File Storage Attribute ----
            col = New ADOX.Column
            With col
                .Name = "StoreFile"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Embedded Executable File ----
            col = New ADOX.Column
            With col
                .Name = "EmbeddedFile"
                ' adLongVarBinary is a long binary column with no DefinedSize, so it can hold a
                ' whole file's bytes, which no 255-limited column could. Because it is nullable, a
                ' row can carry no bytes at all.
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Button Icon File Path ----
            col = New ADOX.Column
            With col
                .Name = "IconFilePath"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Icon Storage Attribute ----
            col = New ADOX.Column
            With col
                .Name = "StoreIcon"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Embedded Icon Image ----
            col = New ADOX.Column
            With col
                .Name = "EmbeddedIcon"
                ' EmbeddedIcon uses the same long binary layout as EmbeddedFile, this time for
                ' icon image bytes, and may also be Null.
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            ' Only the reference is released here. Each append has already written its change to
            ' the database, so no separate save step follows.
            tbl = Nothing

            Return True

        Catch ex As Exception

            ' Only the references are cleared. The exception itself is dropped, so the caller
            ' learns nothing beyond the False result.
            col = Nothing
            key = Nothing
            tbl = Nothing
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds the Pin table the same way as the Button table and adds a foreign key to a Component
    ''' table. That key needs a Component table with a CompNetId column to exist in the catalog
    ''' already, so this method must run after that table is created. Otherwise the key append
    ''' throws, the method returns False, and the Pin table with the columns appended so far stays
    ''' in place.
    ''' </summary>
    Private Function CreatePinTable(ByVal catDatabase As ADOX.Catalog) As Boolean

        Dim tbl As ADOX.Table
        Dim col As ADOX.Column
        Dim key As ADOX.Key


        Try
            tbl = New ADOX.Table()
            tbl.Name = "Pin"
            catDatabase.Tables.Append(tbl)
            tbl = Nothing

            ' As for Button, the table is re-fetched from the catalog so that later appends change
            ' the stored table.
            tbl = catDatabase.Tables("Pin")

            col = New ADOX.Column
            With col
                '---- Pin Id ----
                .Name = "PinId"
                .Type = ADOX.DataTypeEnum.adInteger
                ' As with ButtonId, ParentCatalog is set first so that the Autoincrement property
                ' can be reached.
                .ParentCatalog = catDatabase
                .Properties("Autoincrement").Value = True
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)

            '---- Primary Key -----
            key = New ADOX.Key
            With key
                .Name = "PinPrimaryKey"
                .Type = ADOX.KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Pin"
                .Columns.Append("PinId", ADOX.DataTypeEnum.adVarWChar)
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            tbl.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
            key = Nothing

            '---- Foreign Key to Component ----
            tbl.Columns.Append("CompNetId", ADOX.DataTypeEnum.adInteger)
            key = New ADOX.Key

            With key
                .Name = "PinForeignKey"
                .Type = ADOX.KeyTypeEnum.adKeyForeign
                .RelatedTable = "Component"
                .Columns.Append("CompNetId", ADOX.DataTypeEnum.adVarWChar)
                ' RelatedColumn pairs Pin.CompNetId with Component.CompNetId. Together with
                ' RelatedTable, this requires every non-Null Pin.CompNetId to match an existing
                ' component.
                .Columns("CompNetId").RelatedColumn = "CompNetId"
                ' With both rules set to cascade, changing a component's CompNetId updates the
                ' matching pins, and deleting a component deletes its pins too.
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade

            End With

            tbl.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
            key = Nothing

            '---- Pin Net Name ----
            col = New ADOX.Column
            With col
                .Name = "NetName"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Number ----
            col = New ADOX.Column
            With col
                ' No unique key covers PinNumber, so the schema lets two pins of one component
                ' share the same number.
                .Name = "PinNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Name ----
            col = New ADOX.Column
            With col
                .Name = "Name"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Duty Cycle ----
            col = New ADOX.Column
            With col
                ' DutyCycle is stored as text, not as a number, so any conversion to a numeric
                ' value happens outside this schema.
                .Name = "DutyCycle"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Automatic Range Finding for Pin Signals ----
            col = New ADOX.Column
            With col
                ' AutoRange, ScanPin and UniquePin are booleans without Attributes, unlike the
                ' nullable text and numeric columns around them.
                .Name = "AutoRange"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Global reading of the value for Pin in the pulse train ----
            col = New ADOX.Column
            With col
                .Name = "ScanPin"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Local reading of the value ----
            col = New ADOX.Column
            With col
                .Name = "UniquePin"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pulse Type ----
            col = New ADOX.Column
            With col
                ' PulseType, Pulse, PulseLevel and Channel are all nullable text columns of up to
                ' 255 characters.
                .Name = "PulseType"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)

            col = Nothing

            '---- Pulse ----
            col = New ADOX.Column
            With col
                .Name = "Pulse"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pulse Level ----
            col = New ADOX.Column
            With col
                .Name = "PulseLevel"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Channel ----
            col = New ADOX.Column
            With col
                .Name = "Channel"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Order Number in a parent ----
            col = New ADOX.Column
            With col
                ' This OrderNumber belongs to the Pin table and is separate from the Button column
                ' of the same name.
                .Name = "OrderNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Relay Number ----
            col = New ADOX.Column
            With col
                .Name = "RelayNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Test Probe Number ----
            col = New ADOX.Column
            With col
                ' Each probe is described by an integer number plus three adDouble coordinates.
                ' Double keeps fractional positions such as 12.75 exactly as given.
                .Name = "TestProbeNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Test Probe Coord. X ----
            col = New ADOX.Column
            With col
                .Name = "TestProbeX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Test Probe Coord. Y----
            col = New ADOX.Column
            With col
                .Name = "TestProbeY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Test Probe Coord. Z ----
            col = New ADOX.Column
            With col
                .Name = "TestProbeZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Common Probe Number ----
            col = New ADOX.Column
            With col
                ' The common probe columns mirror the test probe ones: an integer number and
                ' nullable X, Y and Z doubles.
                .Name = "CommonProbeNumber"
                .Type = ADOX.DataTypeEnum.adInteger
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Common Probe Coord. X ----
            col = New ADOX.Column
            With col
                .Name = "CommonProbeX"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Common Probe Coord. Y ----
            col = New ADOX.Column
            With col
                .Name = "CommonProbeY"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Common Probe Coord. Z ----
            col = New ADOX.Column
            With col
                .Name = "CommonProbeZ"
                .Type = ADOX.DataTypeEnum.adDouble
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Image ----
            col = New ADOX.Column
            With col
                ' PinImage is a nullable long binary column, so whole image bytes fit without a
                ' size limit.
                .Name = "PinImage"
                .Type = ADOX.DataTypeEnum.adLongVarBinary
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Short List Circuited Pins for ranging ----
            col = New ADOX.Column
            With col
                .Name = "Shorts"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 255
                ' As for the Autoincrement columns, ParentCatalog is set before Properties is
                ' touched, because the Jet provider properties are reachable only once the column
                ' is bound to the catalog.
                .ParentCatalog = catDatabase
                ' Turns off Jet's Unicode compression for Shorts, so its text is stored
                ' uncompressed.
                .Properties("Jet OLEDB:Compressed UNICODE Strings").Value = False
                ' Here nullability is set through the provider's Nullable property rather than
                ' through Attributes as in the other columns; either way the column may hold Null.
                .Properties("Nullable").Value = True
            End With

            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Correction Steps ----
            col = New ADOX.Column
            With col
                .Name = "CorrectionSteps"
                ' adSmallInt is a 16-bit integer, so CorrectionSteps must lie between -32768 and
                ' 32767.
                .Type = ADOX.DataTypeEnum.adSmallInt
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pin Range Setting Instructions ----
            col = New ADOX.Column
            With col
                .Name = "Instructions"
                ' adLongVarWChar is a long text column without the 255-character limit, so
                ' Instructions can hold text of any length.
                .Type = ADOX.DataTypeEnum.adLongVarWChar
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Populate Zone1 with Signal ----
            col = New ADOX.Column
            With col
                ' Z1Signal, GetImage, Z1Image and Pause are booleans without the nullable
                ' attribute, like the other flag columns.
                .Name = "Z1Signal"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Get Image After Ranging ----
            col = New ADOX.Column
            With col
                .Name = "GetImage"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Store Image Picture in Zone1 ----
            col = New ADOX.Column
            With col
                .Name = "Z1Image"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Pause Before Ranging ----
            col = New ADOX.Column
            With col
                .Name = "Pause"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tbl.Columns.Append(col, ADOX.DataTypeEnum.adVarWChar)
            col = Nothing

            '---- Close Table ----
            tbl = Nothing

            ' The method returns True only after every column and both keys have been appended
            ' without an exception.
            Return True

        Catch ex As Exception

            ' As in CreateButtonTable, the exception is dropped, and whatever was appended before
            ' it stays in the database.
            col = Nothing
            key = Nothing
            tbl = Nothing
            Return False

        End Try

    End Function

#End Region

End Class
