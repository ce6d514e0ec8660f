Option Strict Off

Imports System.Data.OleDb
Imports ADOX
Imports JRO
Imports System.Data.SqlClient
Imports System.Net.Mail

Partial Public Class HWDatabase

#Region " Create Database functions "
    ''' <summary>
    ''' Builds the Range table inside the catalog passed in, one step at a time: create the table,
    ''' add the autonumber key column, the primary key, PinId with its foreign key to Pin, then the
    ''' setting columns in a fixed order. Any exception in any step is caught, and the caller sees
    ''' only False, without the exception's message. Column order in the stored table follows the
    ''' order of the Append calls below, so adding a column anywhere but the end changes the ordinal
    ''' position of every later field.
    ''' </summary>
    Private Function CreateRangeTable(ByVal catDatabase As Catalog) As Boolean
        ' Holds the Range table. It is re-bound to the catalog's own copy once appended, so the
        ' later Append calls act on the stored table.
        Dim tblTable As Table
        ' Reused for every column. It is set back to Nothing after each append, and the next block
        ' assigns a fresh Column before setting its properties.
        Dim colColumn As Column
        ' Reused for both the primary key and the foreign key, and cleared after each append.
        Dim keyKey As Key

        ' Every schema step sits inside this Try, so a failure at any column or key ends the
        ' method with False. Table and columns appended before the failure stay in the catalog,
        ' because ADOX writes each append to the database as it happens.
        Try
            ' Create Range table. 
            tblTable = New Table
            ' The name "Range" is used again below, both to look the table up and in the primary
            ' key's RelatedTable.
            tblTable.Name = "Range"
            ' Appending the empty table first means every later column and key is added to a table
            ' that already exists in the database. A table named "Range" already in the catalog
            ' makes this call throw, so the method returns False before any column is made.
            catDatabase.Tables.Append(tblTable)

            ' Refresh the column collections. 
            tblTable = Nothing
            ' The table is fetched back from the catalog so that its Columns and Keys collections
            ' belong to the stored table, not to the detached object built above.
            tblTable = catDatabase.Tables("Range")

            'Create RangeId column. AutoIncrement is True.
            colColumn = New Column
            With colColumn
                .Name = "RangeId"
                .Type = DataTypeEnum.adInteger
                ' ParentCatalog must be set before the provider-specific Properties collection can
                ' be used. Without it, the "Autoincrement" lookup on the next line fails.
                .ParentCatalog = catDatabase
                ' With Autoincrement set, the database assigns RangeId itself on insert, so
                ' inserts should leave this column out. Values only grow, and deleted numbers are
                ' not reused.
                .Properties("Autoincrement").Value = True
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)

            ' Create index for PrimaryKey.
            keyKey = New Key
            With keyKey
                .Name = "PrimaryKey"
                .Type = KeyTypeEnum.adKeyPrimary
                .RelatedTable = "Range"
                ' The key refers to the column by name, so the string must match the column
                ' created above exactly.
                .Columns.Append("RangeId")
                ' Cascade rules are set on the primary key as well as the foreign key below.
                .UpdateRule = RuleEnum.adRICascade
                .DeleteRule = RuleEnum.adRICascade
            End With

            ' Append Key to the Keys collection of the new table.
            tblTable.Keys.Append(keyKey)
            ' The key variable is cleared so the foreign key block below starts from a new Key
            ' object.
            keyKey = Nothing

            ' Create PinId column. No AutoIncrement.
            tblTable.Columns.Append("PinId", DataTypeEnum.adInteger)

            ' Create index for PinId.
            keyKey = New Key
            With keyKey
                .Name = "RangeForeignKey"
                .Type = KeyTypeEnum.adKeyForeign
                ' RelatedTable names the referenced table, Pin. The table that holds the key is
                ' the one this key is appended to.
                .RelatedTable = "Pin"
                .Columns.Append("PinId")
                ' Maps the local PinId column to the PinId column of Pin. The foreign key is valid
                ' only while both columns have compatible integer types.
                .Columns("pinId").RelatedColumn = "PinId"
                ' With cascading updates, a change to a pin's PinId is copied into every Range row
                ' that points at it.
                .UpdateRule = RuleEnum.adRICascade
                ' With cascading deletes, deleting a pin row also deletes all of its Range rows.
                ' Deleting a pin therefore needs no separate clean-up of its ranges.
                .DeleteRule = RuleEnum.adRICascade
            End With

            ' Append foreign key to the Keys collection of the new table
            ' and relate it to the Pin table.
            tblTable.Keys.Append(keyKey)
            keyKey = Nothing

            ' Create RangeNumber column.
            ' No AutoIncrement.
            colColumn = New Column
            With colColumn
                .Name = "RangeNumber"
                ' adSmallInt is a 16-bit integer, so RangeNumber holds -32768 to 32767. A value of
                ' 40000, for example, does not fit.
                .Type = DataTypeEnum.adSmallInt
                ' adColNullable lets a row be saved without a RangeNumber, so code reading this
                ' field has to handle a null value.
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Enabled column.
            colColumn = New Column
            With colColumn
                .Name = "Enabled"
                ' The Boolean columns, such as Enabled, get no nullable attribute. They store True
                ' or False.
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Voltage column.
            colColumn = New Column
            With colColumn
                .Name = "Voltage"
                ' Voltage is stored as Unicode text, not as a number, so any numeric use of the
                ' value needs a conversion by the reader.
                .Type = DataTypeEnum.adVarWChar
                ' 255 characters is the limit for a Jet text field. A longer string is rejected on
                ' insert or update, not cut short.
                .DefinedSize = 255
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Resistance column.
            colColumn = New Column
            With colColumn
                .Name = "Resistance"
                ' Resistance uses the same text form as Voltage: up to 255 characters, and null
                ' allowed.
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Frequency column.
            colColumn = New Column
            With colColumn
                .Name = "Frequency"
                ' Frequency is also text up to 255 characters, so sorting or comparing it in SQL
                ' works on text, not on numeric value.
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 255
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Filter column.
            colColumn = New Column
            With colColumn
                .Name = "Filter"
                ' Filter is a Yes/No field, with no nullable attribute.
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create CommonPin1 column.
            colColumn = New Column
            With colColumn
                .Name = "CommonPin1"
                ' CommonPin1 is a 32-bit integer that may be null. No foreign key is created for
                ' it, so the database does not check it against Pin.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create CommonPin2 column.
            colColumn = New Column
            With colColumn
                .Name = "CommonPin2"
                ' CommonPin2 works like CommonPin1: a nullable integer with no relationship to
                ' Pin.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ProberCommon1 column.
            colColumn = New Column
            With colColumn
                .Name = "ProberCommon1"
                ' ProberCommon1 is a nullable 32-bit integer with no key or index defined on it.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ProberCommon2 column.
            colColumn = New Column
            With colColumn
                .Name = "ProberCommon2"
                ' ProberCommon2 matches ProberCommon1: a nullable integer with no constraint.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Common1RelayNumber column.
            colColumn = New Column
            With colColumn
                .Name = "Common1RelayNumber"
                ' Common1RelayNumber is a nullable 32-bit integer. No range check is set on it
                ' here.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Common2RelayNumber column.
            colColumn = New Column
            With colColumn
                .Name = "Common2RelayNumber"
                ' Common2RelayNumber has the same form as Common1RelayNumber.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create MaxSamples column.
            colColumn = New Column
            With colColumn
                .Name = "MaxSamples"
                ' MaxSamples is a 16-bit integer, so its largest storable value is 32767.
                .Type = DataTypeEnum.adSmallInt
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Tolerance column.
            colColumn = New Column
            With colColumn
                .Name = "Tolerance"
                ' Tolerance is a 16-bit integer, so it holds whole numbers only. A tolerance of 5
                ' fits, but 2.5 cannot be stored with its fraction.
                .Type = DataTypeEnum.adSmallInt
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Delay column.
            colColumn = New Column
            With colColumn
                .Name = "Delay"
                ' Delay is a double-precision number, so fractional values such as 0.25 are kept,
                ' unlike the integer columns above.
                .Type = DataTypeEnum.adDouble
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalPositiveTolerance column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalPositiveTolerance"
                ' The external tolerance and setting columns are text fields of at most 64
                ' characters, a quarter of the 255 used for Voltage.
                .Type = DataTypeEnum.adVarWChar
                ' A 64-character limit means a string of 65 characters is rejected when saved.
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalNegativeTolerance column.
            colColumn = New Column
            With colColumn
                ' ExternalNegativeTolerance matches ExternalPositiveTolerance: text up to 64
                ' characters, null allowed.
                .Name = "ExternalNegativeTolerance"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting0 column.
            colColumn = New Column
            With colColumn
                ' ExternalSetting0 through ExternalSetting5 give six fixed text slots, numbered
                ' from 0. Adding a seventh means another column block here.
                .Name = "ExternalSetting0"
                .Type = DataTypeEnum.adVarWChar
                ' Each setting slot has the same 64-character limit as the external tolerances.
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting1 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalSetting1"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting2 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalSetting2"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting3 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalSetting3"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting4 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalSetting4"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalSetting5 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalSetting5"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText0 column.
            colColumn = New Column
            With colColumn
                ' ExternalText0 through ExternalText5 repeat the six-slot pattern of the settings:
                ' nullable text of up to 64 characters.
                .Name = "ExternalText0"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText1 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalText1"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText2 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalText2"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText3 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalText3"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText4 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalText4"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalText5 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalText5"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean0 column.
            colColumn = New Column
            With colColumn
                ' ExternalBoolean0 through ExternalBoolean5 are six Yes/No slots numbered from 0,
                ' with no nullable attribute.
                .Name = "ExternalBoolean0"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean1 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalBoolean1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean2 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalBoolean2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean3 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalBoolean3"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean4 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalBoolean4"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ExternalBoolean5 column.
            colColumn = New Column
            With colColumn
                .Name = "ExternalBoolean5"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Air1 column.
            colColumn = New Column
            With colColumn
                ' Air1 and Air2 are Yes/No fields, one flag for each air output.
                .Name = "Air1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Air2 column.
            colColumn = New Column
            With colColumn
                .Name = "Air2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z15VDrive1 column.
            colColumn = New Column
            With colColumn
                ' The Z15VDrive, Z25VDrive, Z124VDrive and Z224VDrive groups are all Yes/No
                ' fields. The first two groups have four columns each and the last two have three,
                ' which makes fourteen drive flags in all.
                .Name = "Z15VDrive1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z15VDrive2 column.
            colColumn = New Column
            With colColumn
                .Name = "Z15VDrive2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z15VDrive3 column.
            colColumn = New Column
            With colColumn
                .Name = "Z15VDrive3"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z15VDrive4 column.
            colColumn = New Column
            With colColumn
                .Name = "Z15VDrive4"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z25VDrive1 column.
            colColumn = New Column
            With colColumn
                .Name = "Z25VDrive1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z25VDrive2 column.
            colColumn = New Column
            With colColumn
                .Name = "Z25VDrive2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z25VDrive3 column.
            colColumn = New Column
            With colColumn
                .Name = "Z25VDrive3"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z25VDrive4 column.
            colColumn = New Column
            With colColumn
                .Name = "Z25VDrive4"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z124VDrive1 column.
            colColumn = New Column
            With colColumn
                ' The Z124VDrive group stops at 3, so there is no Z124VDrive4 column to read or
                ' write.
                .Name = "Z124VDrive1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z124VDrive2 column.
            colColumn = New Column
            With colColumn
                .Name = "Z124VDrive2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z124VDrive3 column.
            colColumn = New Column
            With colColumn
                .Name = "Z124VDrive3"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z224VDrive1 column.
            colColumn = New Column
            With colColumn
                ' The Z224VDrive group also stops at 3, matching Z124VDrive, not the four-column
                ' groups above.
                .Name = "Z224VDrive1"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z224VDrive2 column.
            colColumn = New Column
            With colColumn
                .Name = "Z224VDrive2"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Z224VDrive3 column.
            colColumn = New Column
            With colColumn
                .Name = "Z224VDrive3"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create TrackerConnection1 column.
            colColumn = New Column
            With colColumn
                .Name = "TrackerConnection1"
                ' The TrackerConnection columns are nullable text of up to 64 characters, not
                ' integer pin numbers like the common pins.
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create TrackerConnection2 column.
            colColumn = New Column
            With colColumn
                .Name = "TrackerConnection2"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Tester column.
            colColumn = New Column
            With colColumn
                ' Tester is nullable text of up to 64 characters.
                .Name = "Tester"
                .Type = DataTypeEnum.adVarWChar
                .DefinedSize = 64
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Drain column.
            colColumn = New Column
            With colColumn
                ' Drain is a Yes/No field, with no nullable attribute.
                .Name = "Drain"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create CropX column.
            colColumn = New Column
            With colColumn
                .Name = "CropX"
                ' CropX and CropY are nullable 32-bit integers, so a range can be saved with no
                ' crop values at all.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create CropY column.
            colColumn = New Column
            With colColumn
                .Name = "CropY"
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ROIX column.
            colColumn = New Column
            With colColumn
                ' ROIX and ROIY follow the same nullable integer form as the crop columns.
                .Name = "ROIX"
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create ROIY column.
            colColumn = New Column
            With colColumn
                .Name = "ROIY"
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create Score column.
            colColumn = New Column
            With colColumn
                .Name = "Score"
                ' Score is a nullable 32-bit integer, so it has no fractional part.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create MinimumContrast column.
            colColumn = New Column
            With colColumn
                .Name = "MinimumContrast"
                ' MinimumContrast is a nullable 32-bit integer, like Score.
                .Type = DataTypeEnum.adInteger
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create SubPixel column.
            colColumn = New Column
            With colColumn
                ' SubPixel is a Yes/No field, with no nullable attribute.
                .Name = "SubPixel"
                .Type = DataTypeEnum.adBoolean
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' Create DelayText column.
            colColumn = New Column
            With colColumn
                ' DelayText keeps a text form next to the numeric Delay column. The two are
                ' separate fields, and nothing here keeps them in step.
                .Name = "DelayText"
                .Type = DataTypeEnum.adVarWChar
                ' DelayText has the same 255-character limit as Voltage, Resistance and Frequency.
                .DefinedSize = 255
                .Attributes = ColumnAttributesEnum.adColNullable
            End With

            ' Append Column to the Columns collection of new table.
            tblTable.Columns.Append(colColumn)
            colColumn = Nothing

            ' The last column has been appended, so the table reference is released before
            ' reporting success.
            tblTable = Nothing
            Return True
        Catch ex As Exception
            ' The references are released on failure too. Whatever was appended before the
            ' exception stays in the catalog, and the method does not try to remove it.
            colColumn = Nothing
            keyKey = Nothing
            tblTable = Nothing
            ' False is the only failure signal, so a caller that needs the cause gets no exception
            ' detail from this method.
            Return False
        End Try
    End Function
#End Region

End Class
