Partial Public Class HWDatabase

#Region "Member Variables"

#End Region

#Region "Private Functions"

    ''' <summary>
    '''     Creates the Signatures table
    ''' </summary>
    ''' <returns> Returns an enumErrorCode: ecSuccess or an exception code.</returns>
    ''' <remarks>
    '''     Requires an open database on a server or by direct access
    ''' </remarks>
    Private Function CreateSignatureTable() As enumErrorCode
        ' Every statement below runs inside this Try. Anything VistaDB raises at any step ends in
        ' the Catch and is returned as ecException, which callers can tell apart from a nonzero
        ' result count (exVDB4Command) and a missing connection (exVDB4Connection).
        Dim vdbCommand As VistaDB.Provider.VistaDBCommand = Nothing
        Try
            'Make sure we have an open database
            If vdbConnection Is Nothing = False Then
                ' *******************************************************************************
                ' Create a command object to be executed to create a table from a structure
                ' *******************************************************************************
                vdbCommand = New VistaDB.Provider.VistaDBCommand
                ' Holds the count returned by each ExecuteNonQuery. Every statement is held to the
                ' same rule: only 0 counts as success, so a single nonzero value ends the build at
                ' once with exVDB4Command.
                Dim lReturn As Integer

                ' Does the command object exist? (just checking)
                If vdbCommand Is Nothing = True Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' *******************************************************************************
                ' Initialize the command object, and set the command property
                ' *******************************************************************************
                vdbCommand.Connection = vdbConnection

                ' *******************************************************************************
                ' Create the direct access table for Signatures
                ' *******************************************************************************
                vdbCommand.CommandText = "CREATE TABLE Signatures(SigId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' The table starts with only its identity key. SigId begins at 1 and grows by 1
                ' per insert, so the first signature gets 1 and the second gets 2. Every other
                ' column is added by its own ALTER and checked on its own.
                lReturn = vdbCommand.ExecuteNonQuery
                ' No transaction is opened in this method. A return at any later check leaves the
                ' table with only the columns added so far, and calling the method again would
                ' start with CREATE TABLE on a table that already exists.
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ScanId must exist as a column before the next statement can name it in a foreign
                ' key, so these two steps cannot swap places.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ScanId INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Links each signature to ComponentScans.CompScanId, so that table must already
                ' exist. With ON DELETE CASCADE, deleting a scan also deletes its signatures. With
                ' ON UPDATE CASCADE, changing a CompScanId from 7 to 9 changes the matching ScanId
                ' values to 9.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD CONSTRAINT STSTExtFK FOREIGN KEY (ScanId) REFERENCES ComponentScans(CompScanId) ON DELETE CASCADE ON UPDATE CASCADE;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD RangeId INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Same pattern for ranges: Ranges.RangeId must already exist, removing a range
                ' removes every signature that points to it, and a changed RangeId is carried into
                ' Signatures.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD CONSTRAINT STRTExtFK FOREIGN KEY (RangeId) REFERENCES Ranges(RangeId) ON DELETE CASCADE ON UPDATE CASCADE;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Status and HWUsed are NVARCHAR(255), so each holds at most 255 characters of
                ' text.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Status NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD HWUsed NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Horizontal, Vertical and Waveform are VARBINARY(MAX), so they hold byte arrays
                ' of any length. The code that writes them decides the layout of those bytes, and
                ' the schema does not check it.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Horizontal VARBINARY(MAX);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Vertical VARBINARY(MAX);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Compare, SigMin and SigMax are BIT flags. SigMin and SigMax also appear in the
                ' unique indexes built at the end, which limit how many rows for one scan and
                ' range can hold each flag value.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Compare BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD SigMin BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD SigMax BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The measured quantities from here on are FLOAT columns with no default and no
                ' NOT NULL. A row that does not set one of them stores NULL there.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Capacitance FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Resistance FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Power FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ForwardBreakdown FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ReverseBreakdown FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD HPeak FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD VPeak FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Passed BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Area FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Deviation FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' CompareMinSigId and CompareMaxSigId are plain integers with no foreign key, so
                ' nothing in the schema checks that they name an existing SigId or clears them
                ' when that signature is deleted.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD CompareMinSigId INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Indexes the column right after adding it, so looking up the rows that point to a
                ' given signature through CompareMinSigId does not need a full table scan.
                vdbCommand.CommandText = "CREATE INDEX CMSIIndex ON Signatures (CompareMinSigId);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD CompareMaxSigId INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "CREATE INDEX CXSIIndex ON Signatures (CompareMaxSigId);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD PinArea FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Waveform VARBINARY(MAX);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Picture is the only column of type IMAGE. It holds binary data, like the
                ' VARBINARY(MAX) columns above.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Picture IMAGE;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Reading, Reading2 and Reading3 pair with Reading1Units, Reading2Units and
                ' Reading3Units further down. The first value has no digit in its name, but its
                ' unit column does.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading2 FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading3 FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The waveform size and the X and Y bounds are separate FLOAT columns. The schema
                ' does not check them against the bytes stored in Waveform.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformSizeX FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformSizeY FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformXMin FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformXMax FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformYMin FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformYMax FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD WaveformOverTime BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading1Units NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading2Units NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD Reading3Units NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' The four Extra columns (one BIT, one FLOAT, one INTEGER and one NVARCHAR(255))
                ' are added under the same names to RangeExternals as well.
                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ExtraBit Bit;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ExtraFloat FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ExtraInteger INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE Signatures ADD ExtraString NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Built only after all columns exist, because an index can only name columns that
                ' are already present. The composite key lets queries find all signatures for one
                ' scan and then narrow them to one range.
                vdbCommand.CommandText = "CREATE INDEX STSSTRIndex ON Signatures (ScanId ASC, RangeId ASC);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' SigId is already the primary key and unique on its own, so every (SigId,
                ' CompareMinSigId) pair is distinct and this index never rejects a row. It keeps
                ' its entries ordered by SigId and then CompareMinSigId.
                vdbCommand.CommandText = "CREATE UNIQUE INDEX CMSISIIndex ON Signatures (SigId ASC, CompareMinSigId ASC);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Same reasoning as the index above, applied to CompareMaxSigId.
                vdbCommand.CommandText = "CREATE UNIQUE INDEX CXSISIIndex ON Signatures (SigId ASC, CompareMaxSigId ASC);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Because SigMin is a BIT, one ScanId and RangeId pair can have at most one row
                ' with SigMin = 1 and one with SigMin = 0. For example, with ScanId 5 and RangeId
                ' 2 already holding a row with SigMin = 1, a second such row is refused when
                ' inserted.
                vdbCommand.CommandText = "CREATE UNIQUE INDEX STSSTRMinIndex ON Signatures (ScanId ASC, RangeId ASC, SigMin ASC);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Puts the same limit on SigMax. Together with the index above, a third row for
                ' one scan and range with a non-null SigMin must repeat 0 or 1, so it is refused.
                vdbCommand.CommandText = "CREATE UNIQUE INDEX STSSTRMaxIndex ON Signatures (ScanId ASC, RangeId ASC, SigMax ASC);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' *******************************************************************************
                ' Command is done, so release it
                ' *******************************************************************************
                vdbCommand.Dispose()
                vdbCommand = Nothing

                ' Reached only when every statement returned 0, so the table has all its columns,
                ' foreign keys and indexes.
                Return enumErrorCode.ecSuccess
            Else
                ' Returned when vdbConnection is Nothing, before any statement is sent. The check
                ' only tests for Nothing: a connection object that exists but is not open passes
                ' it, and whatever executing on it raises is caught below.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch Ex As Exception
            ' Only this path writes exLastException. After an exVDB4Command or exVDB4Connection
            ' result, it still holds an earlier failure, or Nothing if none has been caught yet.
            exLastException = Ex
            Return enumErrorCode.ecException
        Finally
            If vdbCommand IsNot Nothing Then vdbCommand.Dispose()
        End Try
    End Function

    ''' <summary>
    '''     Creates the RangeExternals table
    ''' </summary>
    ''' <returns> Returns an enumErrorCode: ecSuccess or an exception code.</returns>
    ''' <remarks>
    '''     Requires an open database on a server or by direct access
    ''' </remarks>
    Private Function CreateRangeExternalTable() As enumErrorCode
        ' Follows the same steps as CreateSignatureTable: one command reused for every statement,
        ' a zero result required from each, the first failure returned at once, and exceptions
        ' stored in exLastException.
        Dim vdbCommand As VistaDB.Provider.VistaDBCommand = Nothing
        Try
            Dim lReturn As Integer

            'Make sure we have an open database
            If vdbConnection Is Nothing = False Then
                ' *******************************************************************************
                ' Create a command object to be executed to create a table from a structure
                ' *******************************************************************************
                vdbCommand = New VistaDB.Provider.VistaDBCommand

                ' Does the command object exist? (just checking)
                If vdbCommand Is Nothing = True Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' *******************************************************************************
                ' Initialize the command object, and set the command property
                ' *******************************************************************************
                vdbCommand.Connection = vdbConnection

                ' *******************************************************************************
                ' Create the direct access table for RangeExternals
                ' *******************************************************************************
                vdbCommand.CommandText = "CREATE TABLE RangeExternals(ExtId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' ExtId starts at 1 and grows by 1 for each inserted row. The remaining columns
                ' are added one ALTER at a time, each checked before the next.
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD RangeId INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Needs the Ranges table to exist already. Deleting a range deletes its external
                ' rows, and a changed Ranges.RangeId is copied into them.
                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD CONSTRAINT ExtRangeFK FOREIGN KEY (RangeId) REFERENCES Ranges(RangeId) ON DELETE CASCADE ON UPDATE CASCADE;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' No unique index covers RangeId with ExternalNumber, so the schema allows several
                ' rows with the same ExternalNumber for one range.
                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD ExternalNumber INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Both tolerances are stored as NVARCHAR(255) text, not FLOAT, so any numeric use
                ' must parse the stored string, and the schema accepts text that is not a number.
                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD PositiveTolerance NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD NegativeTolerance NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Setting, Text and Boolean slots come in sets of six, numbered 0 through 5. Each
                ' slot is nullable and has no constraint, so an unused slot stays NULL.
                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting0 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting1 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting2 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting3 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting4 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Setting5 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text0 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text1 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text2 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text3 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text4 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Text5 NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean0 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean1 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean2 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean3 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean4 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD Boolean5 BIT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The same four Extra columns as in Signatures, so each table has one spare value
                ' of each basic type.
                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD ExtraBit Bit;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD ExtraFloat FLOAT;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD ExtraInteger INTEGER;"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbCommand.CommandText = "ALTER TABLE RangeExternals ADD ExtraString NVARCHAR(255);"
                lReturn = vdbCommand.ExecuteNonQuery
                If lReturn <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' *******************************************************************************
                ' Command is done, so release it
                ' *******************************************************************************
                vdbCommand.Dispose()
                vdbCommand = Nothing

                ' Success means every CREATE and ALTER returned 0. Unlike Signatures, this table
                ' gets no CREATE INDEX, only the primary key on ExtId and the foreign key to
                ' Ranges.
                Return enumErrorCode.ecSuccess
            Else
                ' Returned without sending any statement when vdbConnection is Nothing.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch Ex As Exception
            ' Stores the exception so callers can read the cause after getting ecException. Early
            ' returns with exVDB4Command leave this field unchanged.
            exLastException = Ex
            Return enumErrorCode.ecException
        Finally
            If vdbCommand IsNot Nothing Then vdbCommand.Dispose()
        End Try
    End Function

#End Region

End Class
