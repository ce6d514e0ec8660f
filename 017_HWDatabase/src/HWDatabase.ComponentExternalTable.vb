Imports ADOX


Partial Public Class HWDatabase
    ''' <summary>
    ''' Builds the CompExternal table inside the catalog passed in, in a fixed order. It appends an
    ''' empty table, fetches it back, adds the integer CompNetId column, a primary key on it and a
    ''' foreign key from it to Component, then 72 extra columns. The extra columns come in four
    ''' groups, External1 to External4, each holding six Setting, six Text and six Boolean columns,
    ''' so the finished table has 1 + 4 × 18 = 73 columns. Returns True only when every step runs
    ''' without an exception; any exception anywhere returns False.
    ''' </summary>
    Private Function CreateComponentExternalTable(ByVal catDatabase As ADOX.Catalog) As Boolean
        ' The three working references are declared outside the Try so the Catch block can clear
        ' them whichever step failed. Each starts as Nothing and is reused many times below: t for
        ' the table, clmId for every column, idxPrimaryKey for both keys.
        Dim t As ADOX.Table = Nothing
        Dim clmId As ADOX.Column = Nothing
        Dim idxPrimaryKey As ADOX.Key = Nothing

        ' A False result does not mean the catalog is unchanged. The Catch only clears local
        ' references, so a table, key or column appended before the failing step stays in the
        ' catalog.
        Try

            'Create the table objects
            ' Every ADOX object here is made the same way, with New of its ADOX class. A failed
            ' creation throws and ends in the Catch with False.
            t = New ADOX.Table
            ' This name appears again as a literal in the Tables.Item lookup and in the primary
            ' key's RelatedTable, so all three must change together.
            t.Name = "CompExternal"
            ' The table is appended while still empty. This gives it a place in the catalog before
            ' Tables.Item looks it up by name two lines below, and every column and key after this
            ' is added to that appended table.
            catDatabase.Tables.Append(t)

            ' The local reference is dropped and the table fetched back from the catalog by name,
            ' so the later Columns and Keys appends act on the catalog's own table object. If no
            ' table of that name is found, Item throws and the method returns False.
            t = Nothing 'Releases the object
            t = catDatabase.Tables.Item("CompExternal")

            'Create the column objects
            ' A fresh column object is created for each column rather than reconfiguring one that
            ' has already been appended; the same create, set, append, clear pattern holds for
            ' every column below.
            clmId = New ADOX.Column

            With clmId
                ' CompNetId is the only column the keys use, and both keys name it again as a
                ' literal, so renaming it means changing every occurrence together.
                .Name = "CompNetId"
                ' CompNetId is a plain integer with no attributes set, so its values must come
                ' from whoever inserts the row. Because of the foreign key below, each value must
                ' also exist in Component.
                .Type = DataTypeEnum.adInteger
                ' Only this column is given ParentCatalog; the 72 extra columns below are appended
                ' without it.
                .ParentCatalog = catDatabase
            End With

            'Create the ID column
            t.Columns.Append(clmId, , 0)

            'Primary Key
            ' A key object is created the same way, with New. This variable first holds the
            ' primary key and later, after being cleared, the foreign key.
            idxPrimaryKey = New ADOX.Key

            'Write the primary key of the table
            With idxPrimaryKey
                .Name = "CompExtPrimaryKey"
                ' Being primary, this key makes CompNetId unique within CompExternal. So there is
                ' at most one row of extra data per component id, and a second row with an id
                ' already present is refused.
                .Type = KeyTypeEnum.adKeyPrimary
                .RelatedTable = "CompExternal"
                ' The column named here must match a column already appended to the table, which
                ' is why the CompNetId column is added before either key is built.
                .Columns.Append("CompNetId")
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With

            ' The primary key is appended only after CompNetId exists, so this step depends on the
            ' column append above coming first.
            t.Keys.Append(idxPrimaryKey)

            ' Clearing the variable drops only this reference to the appended key, so the same
            ' variable can take the new foreign key object.
            idxPrimaryKey = Nothing

            'Create the foreign key to link to the component table
            idxPrimaryKey = New ADOX.Key

            'Write the foreign key of the table
            With idxPrimaryKey
                ' The foreign key ties CompExternal.CompNetId to the CompNetId column of the
                ' Component table. Component must already exist in this catalog with that column
                ' when the key is appended; otherwise the append throws and the method returns
                ' False.
                .Name = "CompExtForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                .RelatedTable = "Component"
                ' The local column is listed first and then paired with its related column in
                ' Component. Both sides use the same name, CompNetId, in the two tables.
                .Columns.Append("CompNetId")
                .Columns("compNetId").RelatedColumn = "CompNetId"
                ' With cascade on both rules, changing a CompNetId in Component changes it in the
                ' matching CompExternal row. Deleting a Component row deletes its CompExternal row
                ' too, so the extra data follows its component.
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade

            End With

            ' Both keys are in place before any extra column is added. The keys involve only
            ' CompNetId, so none of the 72 columns below depend on them.
            t.Keys.Append(idxPrimaryKey)
            idxPrimaryKey = Nothing 'Releases the object

            ' We can now add the extra fields
            ' From here on the extra fields are added one at a time in four steps: create a column
            ' object with New, set its name and type, append it to the table, clear the reference.
            ' External1Setting0 becomes column 2 of 73.
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                ' DefinedSize caps each value at 64 characters; this applies to every Setting and
                ' Text column in all four groups.
                .DefinedSize = 64
                ' Nullable lets a row be inserted holding only CompNetId, with every setting and
                ' text left empty until it is written.
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            ' Clearing clmId before the next New means each Append receives a new
            ' column object, never one that is already in the table.
            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' Setting columns are numbered 0 to 5 within each group; External1Setting2 is
                ' column 4 of 73.
                .Name = "External1Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External1Setting5 is the sixth and last setting column of the first group,
                ' column 7 of 73.
                .Name = "External1Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' Text columns are declared exactly like Setting columns, as 64-character nullable
                ' wide strings; only their names tell them apart. External1Text0 is column 8.
                .Name = "External1Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External1Text5 closes the first group's text columns at column 13.
                .Name = "External1Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' Boolean columns set only Name and Type. Unlike the text columns, they get no
                ' DefinedSize and no nullable attribute here. External1Boolean0 is column 14.
                .Name = "External1Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External1Boolean3, column 17; two more flags follow before the first group ends.
                .Name = "External1Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External1Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External1Boolean5 is column 19 of 73, ending the first group: 1 key column plus
                ' 18 extra columns.
                .Name = "External1Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' The second group repeats the first group's 18 columns in the same order,
                ' Setting0 to 5, Text0 to 5, Boolean0 to 5, with External2 in the names. It
                ' occupies columns 20 to 37.
                .Name = "External2Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External2Setting5, column 25, ends the second group's settings.
                .Name = "External2Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External2Text0 is column 26; this group's six text columns run to column 31.
                .Name = "External2Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External2Boolean0 is column 32. Like the other flags, it is built with a type
                ' only, and the second group's flags end at column 37.
                .Name = "External2Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External2Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' The third group, External3, fills columns 38 to 55 in the same order and with
                ' the same types as the first two groups.
                .Name = "External3Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External3Text0 is column 44; its text columns end at 49.
                .Name = "External3Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External3Boolean0 is column 50, and External3Boolean5 will be column 55, closing
                ' the third group.
                .Name = "External3Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External3Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' The fourth and last group, External4, takes columns 56 to 73. A fifth group
                ' would need another 18 blocks in this same pattern, added after the last one and
                ' before the success return.
                .Name = "External4Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External4Text0, column 62; the last text column, External4Text5, is 67.
                .Name = "External4Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                ' External4Boolean0 is column 68, the first of the final six flags.
                .Name = "External4Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            clmId = Nothing 'Releases the object
            clmId = New ADOX.Column

            With clmId
                .Name = "External4Boolean5"
                ' External4Boolean5 is column 73, the last column this method creates.
                .Type = ADOX.DataTypeEnum.adBoolean
            End With

            t.Columns.Append(clmId, DataTypeEnum.adVarWChar, 0)

            ' Reaching this point means every Append succeeded, so the table with both keys and
            ' all 73 columns is in the catalog.
            clmId = Nothing 'Releases the object
            ' Dropping t releases only the local reference after the last column is appended; the
            ' table itself stays in the catalog.
            t = Nothing 'Releases the object
            Return True

        Catch ex As Exception
            ' Any exception from any step ends here: object creation, the
            ' Tables.Item lookup, or an Append the catalog refuses. The references are cleared and
            ' False is returned. The exception is neither logged nor rethrown, so the caller sees
            ' only False.
            clmId = Nothing
            idxPrimaryKey = Nothing
            t = Nothing
            Return False
        End Try
    End Function

End Class
