Option Strict Off
Option Explicit On

Imports ADOX
Imports ADOX.DataTypeEnum
Imports ADOX.ColumnAttributesEnum
Partial Public Class HWDatabase

#Region "Methods"
#Region "Create"

#Region "Tables"
#Region "PinExternal Table"

    ''' <summary>
    ''' Adds a a new PinExterno Table to the catalog catDatabase.
    ''' </summary>
    ''' <param name="catDatabase">A Catalog containing the Database.</param>
    ''' <returns>True on Success; False on Failure.</returns>
    Private Function CreatePinExternalTable(ByVal catDatabase As Catalog) As Boolean
        ' keyTmp holds one key at a time while its properties are set. It is used first for the
        ' primary key and then for the foreign key, and it is cleared after each append so the
        ' second key starts from a fresh object.
        Dim keyTmp As Key
        ' colTmp is reused for every column in the table. Each block creates a new Column, names
        ' and types it, appends it, then drops the reference so no setting carries over from the
        ' previous column.
        Dim colTmp As Column
        ' Before the append below, tblTmp holds the new detached Table. After the append it holds
        ' the table fetched back from the catalog by name.
        Dim tblTmp As Table

        ' Any error raised by the catalog in the steps below, such as a table name already in use
        ' or a referenced table that does not exist, goes to the Catch block. The function then
        ' returns False instead of throwing to its caller.
        Try

            'The PinExternal Table contains additional info about the Pin table.
            tblTmp = New Table
            ' This name is used again to fetch the table back from the catalog and as the
            ' RelatedTable of the primary key, so all three strings must match exactly.
            tblTmp.Name = "PinExternal"
            ' The empty table is appended before any column or key, so it exists in the catalog
            ' from this point on. If the catalog already has a table named PinExternal, this
            ' append raises an error and the function returns False without adding anything.
            catDatabase.Tables.Append(tblTmp)
            tblTmp = Nothing
            ' From here on, tblTmp is the table object held by the catalog. Each later
            ' Columns.Append and Keys.Append therefore changes the table that already exists in
            ' the database, one step at a time, instead of a detached object appended at the end.
            tblTmp = catDatabase.Tables("PinExternal")

            ' PinId is created before either key because both keys name it. A key that refers to a
            ' column the table does not yet have would fail when appended.
            colTmp = New Column
            With colTmp
                .Name = "PinId"
                .Type = DataTypeEnum.adInteger
                ' ParentCatalog ties this column to the catalog's provider. It is set only on
                ' PinId; the later columns are appended without it.
                .ParentCatalog = catDatabase
            End With
            ' The Column object already carries its name and its integer type from the With block
            ' above. The same append pattern is repeated for every column that follows.
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)

            ' A primary key on PinId allows at most one PinExternal row per pin. A second row with
            ' the same PinId is rejected by the database, so each pin has a single set of external
            ' data.
            keyTmp = New Key
            With keyTmp
                .Name = "PinExtPrimaryKey"
                .Type = KeyTypeEnum.adKeyPrimary
                .RelatedTable = "PinExternal"
                ' The key column is named as a string here. It must match the name of the PinId
                ' column appended above, or the key cannot be built.
                .Columns.Append("PinId", DataTypeEnum.adVarWChar)
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            ' Once this append succeeds the primary key exists on the table. If a later step
            ' fails, the table, its PinId column and this key stay in the catalog, because the
            ' Catch block removes nothing.
            tblTmp.Keys.Append(keyTmp)
            keyTmp = Nothing

            ' The foreign key ties each PinExternal row to an existing row of the Pin table. The
            ' Pin table, with a PinId column, must already be in the catalog when this runs;
            ' otherwise the append below fails and the function returns False.
            keyTmp = New Key
            With keyTmp
                .Name = "PinExtForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                .RelatedTable = "Pin"
                .Columns.Append("PinId", DataTypeEnum.adVarWChar)
                ' RelatedColumn pairs this table's PinId with the PinId column of Pin. Without it
                ' the key would not state which column of Pin it points to.
                .Columns("pinId").RelatedColumn = "PinId" 'To Replicate in Access.
                ' With both rules set to cascade, changing a pin's PinId in Pin also changes it in
                ' the matching PinExternal row. Deleting a pin deletes its PinExternal row too, so
                ' no external data is left behind for a pin that is gone.
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With
            ' The foreign key is appended after the primary key, and before any data column, so
            ' both constraints are in place once the column blocks start.
            tblTmp.Keys.Append(keyTmp)
            keyTmp = Nothing

            'External1
            colTmp = New Column
            ' Each external device gets eighteen columns in a fixed order: Setting0 to Setting5,
            ' Text0 to Text5, then Boolean0 to Boolean5. With four devices that is 4 × 18 = 72
            ' data columns, and with PinId the finished table has 73 columns.
            With colTmp
                .Name = "External1Setting0"
                .Type = adVarWChar
                ' DefinedSize limits each value in this column to 64 characters. A longer string
                ' does not fit the column as created.
                .DefinedSize = 64
                ' adColNullable lets this column stay empty. A PinExternal row can therefore be
                ' inserted with only PinId filled in, and the settings added later.
                .Attributes = adColNullable
            End With
            ' The column object already has its name, type and size set in the With block. This
            ' append adds it straight to the PinExternal table already in the catalog.
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            ' Clearing colTmp only drops the local reference; the table keeps the column that was
            ' just appended.
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Setting1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Setting2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Setting3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Setting4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Setting5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' The Text columns use the same 64-character size and nullable attribute as the
                ' Setting columns. Only the names differ, so code that reads them can treat both
                ' groups the same way.
                .Name = "External1Text0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Text1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Text2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Text3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Text4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Text5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean0"
                ' Boolean columns get no DefinedSize and, unlike the text columns, are not given
                ' adColNullable, so each flag column is created without the nullable attribute.
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean1"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean2"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean3"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean4"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External1Boolean5"
                .Type = adBoolean
            End With
            ' Boolean5 is the last of External1's eighteen columns. The next block starts
            ' External2 with the same Setting, Text and Boolean order.
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            'External2
            colTmp = New Column
            With colTmp
                ' External2 repeats External1's layout exactly. Column names are built from the
                ' device number and an index from 0 to 5, so a new column or a changed size has to
                ' be applied to all four devices to keep them alike.
                .Name = "External2Setting0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Setting1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Setting2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Setting3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Setting4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Setting5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' As with External1, the six Text columns come after the six Setting columns and
                ' share their 64-character nullable definition.
                .Name = "External2Text0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Text1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Text2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Text3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Text4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Text5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' External2's flags follow the same rule as External1's: boolean type, no size and
                ' no nullable attribute.
                .Name = "External2Boolean0"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Boolean1"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Boolean2"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Boolean3"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Boolean4"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External2Boolean5"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            'External3
            colTmp = New Column
            With colTmp
                ' External3 follows the same eighteen-column pattern, so by the end of this group
                ' the table holds PinId plus 54 data columns.
                .Name = "External3Setting0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Setting1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Setting2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Setting3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Setting4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Setting5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' External3's Text columns keep the same size and nullability as its Setting
                ' columns.
                .Name = "External3Text0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Text1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Text2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Text3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Text4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Text5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' External3's flags are defined the same way as the other devices' flags, with a
                ' boolean type only.
                .Name = "External3Boolean0"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Boolean1"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Boolean2"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Boolean3"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Boolean4"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External3Boolean5"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            'External4
            colTmp = New Column
            With colTmp
                ' External4 is the last device group. Once its eighteen columns are appended the
                ' table reaches its full 73 columns.
                .Name = "External4Setting0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Setting1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Setting2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Setting3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Setting4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Setting5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' External4's Text columns use the same 64-character nullable definition as every
                ' other text column in the table.
                .Name = "External4Text0"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Text1"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Text2"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Text3"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Text4"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Text5"
                .Type = adVarWChar
                .DefinedSize = 64
                .Attributes = adColNullable
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                ' External4's flags end the table. Boolean5 of External4 is the last column
                ' appended.
                .Name = "External4Boolean0"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Boolean1"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Boolean2"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Boolean3"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Boolean4"
                .Type = adBoolean
            End With
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            colTmp = New Column
            With colTmp
                .Name = "External4Boolean5"
                .Type = adBoolean
            End With
            ' An error on this final append still reaches the Catch block, and every column
            ' appended before it stays in the table.
            tblTmp.Columns.Append(colTmp, DataTypeEnum.adVarWChar)
            colTmp = Nothing

            ' Releasing tblTmp only drops the local reference; the table, its 73 columns and both
            ' keys remain in the catalog.
            tblTmp = Nothing
            ' This line is reached only if every append above succeeded. Assigning to the function
            ' name sets the value returned to the caller.
            CreatePinExternalTable = True

        Catch ex As Exception
            ' Clearing the references does not undo any earlier append. A table built partway
            ' before the error stays in the catalog, so a later call with the same catalog fails
            ' at the first append on the duplicate name.
            colTmp = Nothing
            keyTmp = Nothing
            tblTmp = Nothing
            ' False is the only signal of failure; the exception itself is not passed on or
            ' recorded, so the caller learns only that creation did not complete.
            CreatePinExternalTable = False
        End Try

    End Function

#End Region
#End Region
#End Region
#End Region

End Class
