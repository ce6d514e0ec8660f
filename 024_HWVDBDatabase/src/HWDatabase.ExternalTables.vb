Option Compare Text

Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports VistaDB
Imports VistaDB.Provider
Imports VistaDB.DDA

Partial Public Class HWDatabase


#Region "Private Prcocedures."

    ''' <summary>
    ''' Creates SequenceExternals in twenty-six checked steps: the table with only its key, then one
    ''' ALTER per column or constraint. Returns ecSuccess when every step returns zero,
    ''' exVDB4Command at the first nonzero result, exVDB4Connection when vdbConnection is Nothing,
    ''' and ecException for anything thrown. Nothing checks whether the table already exists before
    ''' the CREATE runs.
    ''' </summary>
    Private Function CreateSequenceExternalTable() As enumErrorCode
        Dim vdbCommand As VistaDBCommand = Nothing
        Try

            ' A missing connection skips all work and falls through to the exVDB4Connection return
            ' below. Only the reference is tested, not whether the connection is open.
            If (vdbConnection Is Nothing = False) Then
                Dim hwReturnCode As Integer
                vdbCommand = New VistaDBCommand

                If (vdbCommand Is Nothing = True) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' One command object is reused for every statement, and only CommandText changes
                ' between steps, so all the DDL runs on the same shared connection.
                vdbCommand.Connection = vdbConnection

                ' The table starts with just the ExtId key, so each later column can be added and
                ' checked on its own. IDENTITY(1,1) numbers rows from 1 upward by 1: the first
                ' inserted row gets ExtId 1 and the second gets 2.
                vdbCommand.CommandText = "CREATE TABLE SequenceExternals(ExtId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                ' Any nonzero count is taken as failure and ends the function, and only zero lets
                ' the sequence continue. If this returned 1, the function would return
                ' exVDB4Command with none of the later columns added, and nothing here drops the
                ' table just created.
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' SeqId is added as a plain nullable INTEGER before the constraint, because the
                ' FOREIGN KEY clause below can only name a column that already exists.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD SeqId INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Requires a Sequences table with a SeqId key already in place. ON DELETE CASCADE
                ' removes a sequence's SequenceExternals rows when the sequence row is deleted,
                ' and ON UPDATE CASCADE rewrites their SeqId when the sequence key changes. Each
                ' of the three tables uses a different constraint name.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD CONSTRAINT ExtSeqFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ExternalNumber is an ordinary nullable INTEGER with no uniqueness or range rule,
                ' so nothing at the database level stops two rows for one sequence from sharing a
                ' number.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD ExternalNumber INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Setting0 to Setting5 are six NVARCHAR(255) columns added in index order. Each
                ' holds up to 255 characters and accepts NULL, since no NOT NULL is given.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Setting5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Text0 to Text5 follow the same pattern with the same 255-character limit; the
                ' statements differ only in the column name.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Text5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Boolean0 to Boolean5 are BIT columns, so each stores 0, 1 or NULL.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean0 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean1 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean2 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean3 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean4 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD Boolean5 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The four Extra columns come after the indexed groups and add one spare value of
                ' each kind used in the table: bit, float, integer and string.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD ExtraBit Bit;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' FLOAT is the only non-integer numeric column in the table.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD ExtraFloat FLOAT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD ExtraInteger INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the last column. After it, SequenceExternals has twenty-five columns:
                ' ExtId, SeqId, ExternalNumber, eighteen indexed columns and four Extra columns.
                vdbCommand.CommandText = "ALTER TABLE SequenceExternals ADD ExtraString NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Disposing the command does not close vdbConnection, which stays usable for the
                ' next create function.
                vdbCommand.Dispose()
                vdbCommand = Nothing

                ' Success means all twenty-six statements returned zero, so the full layout
                ' exists.
                Return enumErrorCode.ecSuccess
            End If

            ' Reached only when vdbConnection is Nothing, because every path inside the If block
            ' returns.
            Return enumErrorCode.exVDB4Connection

        Catch ex As Exception

            ' Any exception, such as one thrown for a rejected statement, is stored for later
            ' inspection and turned into ecException instead of propagating to the caller.
            exLastException = ex
            Return enumErrorCode.ecException

        Finally
            If (vdbCommand Is Nothing = False) Then
                vdbCommand.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds ComponentExternals with the same twenty-six checked steps and return codes as
    ''' CreateSequenceExternalTable. Only the table name, the owner key CompNetId and the constraint
    ''' name ExtCompFK differ, and a change to the layout in one function does not reach the other
    ''' two.
    ''' </summary>
    Private Function CreateComponentExternalTable() As enumErrorCode
        Dim vdbCommand As VistaDBCommand = Nothing
        Try

            ' Without a connection nothing is attempted, and exVDB4Connection is returned after
            ' the If block.
            If (vdbConnection Is Nothing = False) Then
                Dim hwReturnCode As Integer
                vdbCommand = New VistaDBCommand

                If (vdbCommand Is Nothing = True) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The single command is bound to the shared connection before any statement runs,
                ' and every later step only swaps CommandText.
                vdbCommand.Connection = vdbConnection

                ' Starting with only the identity key lets the column steps below run and fail one
                ' at a time. A database that already has ComponentExternals stops at this step,
                ' before any column is touched.
                vdbCommand.CommandText = "CREATE TABLE ComponentExternals(ExtId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                ' A nonzero count stops the function at this step with exVDB4Command.
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The owner key column must be present before the constraint below refers to it.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD CompNetId INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Links each row to a Components row by CompNetId, which must already exist in
                ' Components as a key. Deleting a component deletes its ComponentExternals rows,
                ' and changing its CompNetId carries the new value into them.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD CONSTRAINT ExtCompFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) ON DELETE CASCADE ON UPDATE CASCADE;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the same unconstrained INTEGER as in SequenceExternals, so the two
                ' tables match column for column apart from the owner key.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD ExternalNumber INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The settings columns come first, in index order 0 to 5, with the same names and
                ' sizes as in SequenceExternals.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Setting5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' These are the text columns; a value longer than 255 characters does not fit
                ' these NVARCHAR(255) columns.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Text5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Six nullable BIT columns hold switch values.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean0 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean1 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean2 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean3 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean4 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD Boolean5 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The spare single values follow the indexed groups in the order bit, float,
                ' integer, string.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD ExtraBit Bit;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD ExtraFloat FLOAT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD ExtraInteger INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' After this step, ComponentExternals also has twenty-five columns.
                vdbCommand.CommandText = "ALTER TABLE ComponentExternals ADD ExtraString NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.Dispose()
                vdbCommand = Nothing

                ' Success is reported only after all twenty-six statements returned zero.
                Return enumErrorCode.ecSuccess
            End If

            ' This is the fall-through return for a Nothing connection.
            Return enumErrorCode.exVDB4Connection

        Catch ex As Exception

            ' The exception replaces whatever exLastException held before, so only the latest
            ' failure among the create functions is kept.
            exLastException = ex
            Return enumErrorCode.ecException

        Finally
            If (vdbCommand Is Nothing = False) Then
                vdbCommand.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds PinExternals, the third copy of the same layout, attached to Pins through PinId with
    ''' the constraint ExtPinFK. Its steps, checks and return codes match the other two functions.
    ''' </summary>
    Private Function CreatePinExternalTable() As enumErrorCode
        Dim vdbCommand As VistaDBCommand = Nothing
        Try

            ' A Nothing connection leads straight to exVDB4Connection.
            If (vdbConnection Is Nothing = False) Then
                Dim hwReturnCode As Integer
                vdbCommand = New VistaDBCommand

                If (vdbCommand Is Nothing = True) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.Connection = vdbConnection

                ' The table starts with only its identity key, and the first inserted row gets
                ' ExtId 1.
                vdbCommand.CommandText = "CREATE TABLE PinExternals(ExtId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                ' From here on each step follows the same rule: zero continues, anything else
                ' returns exVDB4Command, and nothing here drops the steps already run.
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' PinId is added first so the constraint below can name it.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD PinId INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Needs a Pins table with a PinId key already created. Deleting or renumbering a
                ' pin cascades to its PinExternals rows, so a pin's extra rows do not have to be
                ' cleared before the pin is removed.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD CONSTRAINT ExtPinFK FOREIGN KEY (PinId) REFERENCES Pins(PinId) ON DELETE CASCADE ON UPDATE CASCADE;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ExternalNumber again has no constraint, so two rows for one pin may carry the
                ' same number.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD ExternalNumber INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Setting0 to Setting5 are nullable strings of up to 255 characters.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Setting5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Text0 to Text5 use the same type and limit as the settings.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text0 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text1 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text2 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text3 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text4 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Text5 NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Boolean0 to Boolean5 are BIT columns holding 0, 1 or NULL.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean0 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean1 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean2 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean3 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean4 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD Boolean5 BIT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The spare values are added in the order bit, float, integer, string.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD ExtraBit Bit;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD ExtraFloat FLOAT;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD ExtraInteger INTEGER;"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the twenty-fifth and final column of PinExternals.
                vdbCommand.CommandText = "ALTER TABLE PinExternals ADD ExtraString NVARCHAR(255);"
                hwReturnCode = vdbCommand.ExecuteNonQuery()
                If (hwReturnCode <> 0) Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.Dispose()
                vdbCommand = Nothing

                ' Returned only when every statement in this function returned zero.
                Return enumErrorCode.ecSuccess
            End If

            Return enumErrorCode.exVDB4Connection

        Catch ex As Exception

            ' Stores the exception and reports ecException, so an exception raised inside the Try
            ' block never escapes this function.
            exLastException = ex
            Return enumErrorCode.ecException

        Finally
            If (vdbCommand Is Nothing = False) Then
                vdbCommand.Dispose()
            End If
        End Try
    End Function

#End Region


End Class
