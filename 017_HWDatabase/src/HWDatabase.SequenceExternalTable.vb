Imports System.Type
Imports System.Exception
Imports System.Security.Permissions
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class HWDatabase

#Region "Private Functions"

#Region "  Create"


    ''' <summary>
    ''' Adds a table named SeqExternal to the catalog passed in and defines its columns and keys one
    ''' by one, returning True only when every step succeeds. The table is appended to the catalog
    ''' first, and everything after that is added to the table already stored in the database. A
    ''' SeqId integer column is the primary key and also a foreign key to the SeqId column of the
    ''' Sequence table, with cascading updates and deletes. Four groups follow, one per external
    ''' device, each with six 64-character setting columns, six 64-character text columns and six
    ''' boolean flags. Any exception makes the method return False.
    ''' </summary>
    Private Function CreateSequenceExternalTable(ByVal catDatabase As ADOX.Catalog) As Boolean
        ' Result flag. It starts as False and becomes True only after the last column has been
        ' appended, so any early exit through the Catch reports failure.
        Dim bReturn As Boolean
        Dim tblNew As ADOX.Table
        Dim colNew As ADOX.Column
        Dim idxNew As ADOX.Key

        ' One Try covers the whole build, so a failure at any column or key ends the method at
        ' that point without adding the rest.
        Try
            tblNew = New ADOX.Table
            tblNew.Name = "SeqExternal"
            ' The empty table is added to the catalog before it has any columns, so it exists in
            ' the database from this point on. If a table named SeqExternal already exists, this
            ' append throws and the method returns False without changing anything.
            catDatabase.Tables.Append(tblNew)
            tblNew = Nothing
            ' The variable is cleared and the table is fetched again by name from the catalog's
            ' Tables collection. Every later Columns.Append and Keys.Append therefore works on the
            ' table the catalog holds, not on the detached object built above.
            tblNew = catDatabase.Tables.Item("SeqExternal")

            ' SeqId must be appended before either key, because both keys name it as their column
            ' and cannot be built on a column the table lacks.
            colNew = New ADOX.Column
            With colNew
                .Name = "SeqId"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog is set before the Properties collection is touched. The
                ' provider-specific "Autoincrement" property can only be reached once the column
                ' is tied to a catalog, so swapping these two lines would make the next line fail.
                .ParentCatalog = catDatabase
                ' Autoincrement is off, so the database never generates SeqId. Every row must be
                ' given the SeqId of an existing Sequence row.
                .Properties("Autoincrement").Value = False
            End With
            ' SeqId is the first column of the table. Its type comes from the properties set in
            ' the With block above.
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)

            ' The primary key allows only one SeqExternal row per sequence. Inserting a second row
            ' with the same SeqId is rejected by the database.
            idxNew = New ADOX.Key
            With idxNew
                .Name = "SeqExtPrimaryKey"
                .Type = ADOX.KeyTypeEnum.adKeyPrimary
                .RelatedTable = "SeqExternal"
                .Columns.Append("seqId", ADOX.DataTypeEnum.adVarWChar, 0)
                ' Cascade rules are also set on the primary key. The link that makes changes in
                ' Sequence flow into this table is the foreign key built below.
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            ' Once appended, the key exists in the stored table. The reference is cleared so the
            ' same variable can hold a new Key object for the foreign key.
            tblNew.Keys.Append(idxNew, ADOX.KeyTypeEnum.adKeyPrimary)
            idxNew = Nothing

            ' The foreign key needs a table named Sequence with a SeqId column to already exist in
            ' the same catalog. If it does not, this append throws, and the method returns False
            ' while SeqExternal remains with only SeqId and its primary key.
            idxNew = New ADOX.Key
            With idxNew
                .Name = "SeqExtForeignKey"
                .Type = ADOX.KeyTypeEnum.adKeyForeign
                .RelatedTable = "Sequence"
                .Columns.Append("SeqId", ADOX.DataTypeEnum.adVarWChar, 0)
                ' Pairs this table's key column with the SeqId column of Sequence. A SeqExternal
                ' row can then only be written for a SeqId that already exists in Sequence.
                .Columns.Item("seqId").RelatedColumn = "SeqId"
                ' With both rules set to cascade, changing a SeqId in Sequence updates the
                ' matching row here. Deleting a Sequence row also deletes its SeqExternal row, so
                ' callers never have to delete this row themselves.
                .UpdateRule = ADOX.RuleEnum.adRICascade
                .DeleteRule = ADOX.RuleEnum.adRICascade
            End With
            ' After this append both keys exist, and the rest of the method only adds plain data
            ' columns.
            tblNew.Keys.Append(idxNew, ADOX.KeyTypeEnum.adKeyPrimary)
            idxNew = Nothing

            ' Start of the first device group. Each device gets Setting0 to Setting5, Text0 to
            ' Text5 and Boolean0 to Boolean5, which is 18 columns. Four devices times 18 gives 72
            ' data columns, plus SeqId, so the finished table has 73 columns. Code that reads
            ' these fields by name depends on the exact pattern External{device}{kind}{index},
            ' with devices numbered 1 to 4 and indexes 0 to 5.
            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                ' Each setting column holds a Unicode text value of at most 64 characters, so a
                ' value longer than that cannot be stored as it is.
                .DefinedSize = 64
                ' Nullable means a row can be inserted with only SeqId filled in. Setting and text
                ' columns that are left unset stay null instead of causing the insert to fail.
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            ' The reference is cleared after each append. The next block then builds a new Column
            ' object rather than changing one that already belongs to the table.
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' The six text columns follow the settings and have the same shape: nullable, up to 64
            ' characters, indexed 0 to 5.
            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' The flag columns only set a name and the boolean type. They get no DefinedSize and,
            ' unlike the text columns, no nullable attribute.
            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            ' Flags are appended one at a time in index order, the same way as the text columns.
            ' Column order in the table follows this append order.
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External1Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' Second device group. It repeats the first group exactly, with the prefix External2.
            ' A field added to one device must be added to all four groups by hand, or the groups
            ' will differ.
            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Texts for device 2 follow its six settings, in the same order as in the first
                ' group.
                .Name = "External2Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Flags for device 2. Like the flags of the first group, they set only a name and
                ' the boolean type.
                .Name = "External2Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External2Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' Third device group, with the prefix External3 and the same 18 columns in the same
            ' order.
            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Texts for device 3, each nullable and up to 64 characters.
                .Name = "External3Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Flags for device 3, Boolean0 to Boolean5.
                .Name = "External3Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External3Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' Fourth and last device group, with the prefix External4. When its last flag is
            ' appended, the table holds all 73 columns.
            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Setting5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Texts for device 4, with the same size and nullable setting as in the other
                ' groups.
                .Name = "External4Text0"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Text1"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Text2"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Text3"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Text4"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Text5"
                .Type = ADOX.DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                ' Flags for device 4. These are the last columns the method adds.
                .Name = "External4Boolean0"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Boolean1"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Boolean2"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Boolean3"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Boolean4"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            colNew = New ADOX.Column
            With colNew
                .Name = "External4Boolean5"
                .Type = ADOX.DataTypeEnum.adBoolean
            End With
            ' Last column append. A failure here still leaves the previous 72 columns and both
            ' keys in the stored table.
            tblNew.Columns.Append(colNew, ADOX.DataTypeEnum.adVarWChar, 0)
            colNew = Nothing

            ' Only the local reference is released here. The table and all its columns are already
            ' stored in the catalog.
            tblNew = Nothing
            ' This line is reached only when the table, SeqId, both keys and all 72 device columns
            ' were appended without an exception.
            bReturn = True

        Catch ex As Exception
            ' References are cleared on failure, but nothing already appended is removed. The
            ' SeqExternal table and any columns or keys added before the exception stay in the
            ' database. A second call would then fail at the first table append, because the name
            ' is already taken.
            colNew = Nothing
            idxNew = Nothing
            tblNew = Nothing
            ' The caller receives only False. The exception itself is not logged or rethrown, so
            ' the cause of the failure is not passed on.
            bReturn = False
        End Try
        ' Single exit point. It returns True after a complete build and False after any exception
        ' inside the Try.
        Return bReturn
    End Function

#End Region 'Create

#End Region 'Private functions

End Class
