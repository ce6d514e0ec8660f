Option Compare Text

Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Provider

Partial Public Class HWDatabase

    'Public Parts Data:

    'Private Parts Data:

#Region "InternalMethods"

#Region "Support methods used in database validation"
    ' [ComponentPictures]
    '
    '*     Field            Data Type       Attributes           Remarks
    '*     PictureId        INTEGER         Primary, Identity    PK
    '*     CompNetId        INTEGER         Foreign Key          FK -> [Components], CASCADE update and delete
    '*     Picture          Image
    '*     BackRightX       FLOAT
    '*     BackRightY       FLOAT
    '*     PixelSizeX       FLOAT
    '*     PixelSizeY       FLOAT
    '*     LeftFrontX       FLOAT
    '*     LeftFrontY       FLOAT
    '*     OffsetX          FLOAT
    '*     OffsetY          FLOAT
    '*     CropX            INTEGER
    '*     CropY            INTEGER
    '*     ROIX             INTEGER
    '*     ROIY             INTEGER
    '*     Score            INTEGER
    '*     MinimumContrast  INTEGER
    '*     SubPixel         BIT
    '*     MatchMode        NVARCHAR(255)       
    '*     ColorSensitivity NVARCHAR(255)
    '*     SearchStrategy   NVARCHAR(255)
    '*     MatchFeatureMode NVARCHAR(255)
    '*     ColorScoreWeight FLOAT
    Private Function CreateComponentPictureTable() As enumErrorCode
        ' Every failure ends in a return value rather than a thrown exception. That covers a
        ' missing connection, a statement that returns a nonzero count, and anything thrown inside
        ' the block. Callers must test the returned code, and on ecException they can read
        ' exLastException for the cause.
        Dim cmdCreate As VistaDBCommand = Nothing
        Try
            ' Only a missing connection object is tested here, and the connection is never opened
            ' in this method, so it must already be open on the target database. The Components
            ' table must also exist already, or the foreign key step cannot succeed.
            If vdbConnection IsNot Nothing Then
                ' iRetVal holds the count that each ExecuteNonQuery returns, and it is overwritten
                ' by every statement in turn.
                Dim iRetVal As Integer
                ' One command object serves every statement below. Only CommandText changes
                ' between runs, so the connection assigned once stays in force for all of them.
                cmdCreate = New VistaDBCommand
                If cmdCreate Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                'Create a command for creating all required tables and constraints:
                cmdCreate.Connection = vdbConnection

                'Create a the main table (this creates an automatic primary key constraint):
                cmdCreate.CommandText = "CREATE TABLE ComponentPictures(PictureId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' Each statement runs on its own with no transaction around the sequence. If a
                ' later step fails, the table and any columns already added stay in the database.
                ' Running the method again on that database begins with CREATE TABLE on a table
                ' that already exists.
                iRetVal = cmdCreate.ExecuteNonQuery
                ' Any count other than 0 counts as a failure, and the method stops at the first
                ' one, so no column after a failing step is added.
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a column/constraint for a CompNetId reference (has to be added to support outside FK constraints):
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD CompNetId INTEGER;"
                ' The column is added without NOT NULL, so a picture row may hold NULL here. Under
                ' standard SQL rules a NULL foreign key is not checked against Components, so such
                ' a row belongs to no component and is not removed by the cascade.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a foreign key constraint:
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD CONSTRAINT PicCompFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) ON DELETE CASCADE ON UPDATE CASCADE;"
                ' This must run after CompNetId exists, because the constraint names that column,
                ' and Components(CompNetId) must already be in place. With the cascade, deleting
                ' the component with CompNetId 7 deletes every picture row with CompNetId 7, and
                ' changing that key to 9 rewrites those rows to 9.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add the rest of the columns:
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD Picture IMAGE;"
                ' The picture is stored as IMAGE bytes inside the row, so it is deleted together
                ' with the row when the cascade fires. Every column from here on allows NULL and
                ' has no default.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The eight FLOAT columns from here through OffsetY keep fractional values, unlike
                ' the INTEGER columns that follow them.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD BackRightX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD BackRightY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' PixelSizeX and PixelSizeY are FLOAT too, so a value such as 0.025 keeps its
                ' fraction.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD PixelSizeX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD PixelSizeY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' LeftFrontX and LeftFrontY are added as two separate checked statements, so a
                ' failure between them leaves X in the table without Y.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD LeftFrontX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD LeftFrontY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' OffsetX and OffsetY close the run of FLOAT columns, which are added in the same
                ' X-then-Y order as the header block lists them.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD OffsetX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD OffsetY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The six columns from CropX through MinimumContrast are INTEGER and keep only
                ' whole numbers. A stored 12 reads back as 12, while the FLOAT columns above can
                ' hold 12.5.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD CropX INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD CropY INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ROIX and ROIY use the same INTEGER type as the crop columns.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ROIX INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ROIY INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Score is a bare INTEGER with no CHECK constraint or default, so nothing in the
                ' schema limits the values callers store.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD Score INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' MinimumContrast has no constraint either, so any range rule for it is left to
                ' the code that writes the rows.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD MinimumContrast INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' SubPixel is a BIT column with no default. A row inserted without it holds NULL
                ' rather than 0, so readers must handle NULL as well as true and false.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD SubPixel BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The four text columns from here through MatchFeatureMode are NVARCHAR(255), so
                ' each holds Unicode text of up to 255 characters. These settings are kept as
                ' text, not as numeric codes.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD MatchMode NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ColorSensitivity NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD SearchStrategy NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD MatchFeatureMode NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ColorScoreWeight is the last column the header block lists. It is FLOAT, so a
                ' weight such as 0.5 keeps its fraction.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ColorScoreWeight FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The code also creates four Extra columns that the header block above does not
                ' list: a BIT, a FLOAT, an INTEGER and an NVARCHAR(255).
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ExtraBit Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ExtraFloat FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ExtraInteger INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Once this last statement returns 0, ComponentPictures has 27 columns: the
                ' identity key, CompNetId, Picture, and 24 setting and Extra columns.
                cmdCreate.CommandText = "ALTER TABLE ComponentPictures ADD ExtraString NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'We are done with the command:
                cmdCreate.Dispose()
                cmdCreate = Nothing

                ' This point is reached only after every statement above returned 0 and none of
                ' them threw.
                Return enumErrorCode.ecSuccess
            Else
                ' With no connection object, nothing is sent to the database, so this code means
                ' the schema is untouched. exVDB4Command, by contrast, can leave a partly built
                ' table behind.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch exc As Exception
            ' The exception is kept in a class field that all four table methods write to, so it
            ' holds the cause of the latest failure. A later failing call overwrites it, and a
            ' successful call leaves the old value in place.
            exLastException = exc
            ' Any exception thrown anywhere in the block ends up here, so the caller sees only
            ' ecException and must look at exLastException for details.
            Return enumErrorCode.ecException
        Finally
            If cmdCreate IsNot Nothing Then
                cmdCreate.Dispose()
            End If
        End Try
    End Function

    ' [PinPictures]
    '
    '*     Field            Data Type       Attributes           Remarks
    '*     PictureId        INTEGER         Primary, Identity    PK
    '*     PinId            INTEGER         Foreign Key          FK -> [Pins], CASCADE update and delete
    '*     Picture          Image
    '*     BackRightX       FLOAT
    '*     BackRightY       FLOAT
    '*     PixelSizeX       FLOAT
    '*     PixelSizeY       FLOAT
    '*     LeftFrontX       FLOAT
    '*     LeftFrontY       FLOAT
    '*     OffsetX          FLOAT
    '*     OffsetY          FLOAT
    '*     CropX            INTEGER
    '*     CropY            INTEGER
    '*     ROIX             INTEGER
    '*     ROIY             INTEGER
    '*     Score            INTEGER
    '*     MinimumContrast  INTEGER
    '*     SubPixel         BIT
    '*     MatchMode        NVARCHAR(255)       
    '*     ColorSensitivity NVARCHAR(255)
    '*     SearchStrategy   NVARCHAR(255)
    '*     MatchFeatureMode NVARCHAR(255)
    '*     ColorScoreWeight FLOAT
    Private Function CreatePinPictureTable() As enumErrorCode
        ' Builds a table that matches the component picture table column for column, but each row
        ' is owned by a Pins row. Pins must therefore exist before this runs, and deleting a pin
        ' deletes its pictures.
        Dim cmdCreate As VistaDBCommand = Nothing
        Try
            ' The precondition is the same as in the other table methods: the connection must
            ' exist and already be open, since only Nothing is tested.
            If vdbConnection IsNot Nothing Then
                Dim iRetVal As Integer
                cmdCreate = New VistaDBCommand
                If cmdCreate Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                'Create a command for creating all required tables and constraints:
                cmdCreate.Connection = vdbConnection

                'Create a the main table (this creates an automatic primary key constraint):
                cmdCreate.CommandText = "CREATE TABLE PinPictures(PictureId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' PinPictures numbers its own rows from 1 in steps of 1, so the first three
                ' pictures stored get PictureId 1, 2 and 3, whatever ids ComponentPictures already
                ' uses.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a column/constraint for a PinId reference (has to be added to support outside FK constraints):
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD PinId INTEGER;"
                ' PinId allows NULL and has the same name as the key in Pins, which is the column
                ' the foreign key below joins on.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a foreign key constraint:
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD CONSTRAINT PicPinFK FOREIGN KEY (PinId) REFERENCES Pins(PinId) ON DELETE CASCADE ON UPDATE CASCADE;"
                ' This needs the PinId column added just above and an existing Pins(PinId) key.
                ' Deleting pin 4 deletes every PinPictures row with PinId 4, and changing that key
                ' carries the new value into those rows.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add the rest of the columns:
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD Picture IMAGE;"
                ' As with components, the image bytes live inside the row, so they are removed
                ' along with it when the owning pin is deleted.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' From here on the column names and types match ComponentPictures one for one, so
                ' code that reads either table can use the same field names and types.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD BackRightX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD BackRightY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD PixelSizeX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD PixelSizeY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' LeftFrontX and LeftFrontY are FLOAT, like the pairs before them.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD LeftFrontX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD LeftFrontY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD OffsetX FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD OffsetY FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' CropX opens the INTEGER block that runs through MinimumContrast, the same six
                ' whole-number columns as in the component table.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD CropX INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD CropY INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ROIX INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ROIY INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Score has no default, so a row inserted with only PinId and Picture leaves it
                ' NULL.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD Score INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD MinimumContrast INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' SubPixel is a nullable BIT, so it can hold NULL as well as true or false.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD SubPixel BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' MatchMode through MatchFeatureMode store their settings as text of up to 255
                ' characters each.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD MatchMode NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ColorSensitivity NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD SearchStrategy NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD MatchFeatureMode NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ColorScoreWeight is FLOAT and is the last column the header block names for this
                ' table.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ColorScoreWeight FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Four Extra columns follow the listed ones, as in ComponentPictures, so both
                ' picture tables end with the same 27 columns.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ExtraBit Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ExtraFloat FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ExtraInteger INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the final column. An early return before this point leaves PinPictures
                ' with only the columns added so far.
                cmdCreate.CommandText = "ALTER TABLE PinPictures ADD ExtraString NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'We are done with the command:
                cmdCreate.Dispose()
                cmdCreate = Nothing

                ' Success means PinPictures exists with its key, its cascading link to Pins and
                ' all 27 columns.
                Return enumErrorCode.ecSuccess
            Else
                ' No statement reached the database on this path.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch exc As Exception
            ' This overwrites any exception saved by an earlier failing call to this method or to
            ' the other table methods.
            exLastException = exc
            Return enumErrorCode.ecException
        Finally
            If cmdCreate IsNot Nothing Then
                cmdCreate.Dispose()
            End If
        End Try
    End Function

    ' [BoardButtons]
    '
    '*     Field            Data Type       Attributes           Remarks
    '*     ButtonId         INTEGER         Primary, Identity    PK
    '*     BoardId          INTEGER         Foreign Key          FK -> [Boards], CASCADE update and delete
    '*     ButtonNumber     INTEGER
    '*     Enabled          BIT
    '*     Caption          NVARCHAR(255)
    '*     Tooltip          NVARCHAR(255)
    '*     CommandLine      NVARCHAR(255)
    '*     IconPath         NVARCHAR(255)
    '*     IconData         IMAGE
    '*     IconStored       BIT
    '*     FilePath         NVARCHAR(255)
    '*     FileData         VARBINARY(MAX)
    '*     FileStored       BIT
    '*     ExtraBit         BIT
    '*     ExtraFloat       FLOAT
    '*     ExtraInteger     INT
    '*     ExtraString      NVARCHAR(255)    
    Private Function CreateBoardButtonTable() As enumErrorCode
        ' Creates the board button table, in which each row is one button owned by a Boards row.
        ' Boards must exist before this runs, because the foreign key step references
        ' Boards(BoardId).
        Dim cmdCreate As VistaDBCommand = Nothing
        Try
            ' Only the presence of a connection object is tested here, and the connection must
            ' already be open.
            If vdbConnection IsNot Nothing Then
                Dim iRetVal As Integer
                cmdCreate = New VistaDBCommand
                If cmdCreate Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                'Create a command for creating all required tables and constraints:
                cmdCreate.Connection = vdbConnection

                'Create a the main table (this creates an automatic primary key constraint):
                cmdCreate.CommandText = "CREATE TABLE BoardButtons(ButtonId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' ButtonId numbers rows from 1 across all boards and is separate from the
                ' ButtonNumber column added below. Two boards that each have a button 1 still get
                ' distinct ButtonId values, such as 1 and 2.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a column/constraint for a BoardId reference (has to be added to support outside FK constraints):
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD BoardId INTEGER;"
                ' BoardId allows NULL. A button with a NULL BoardId is tied to no board and is not
                ' removed by the cascade.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a foreign key constraint:
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD CONSTRAINT BtnBrdFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) ON DELETE CASCADE ON UPDATE CASCADE;"
                ' This needs the BoardId column added above and an existing Boards(BoardId) key.
                ' Deleting board 3 deletes every button row with BoardId 3, and changing that
                ' board's key carries the change into those rows.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add the rest of the columns:
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD ButtonNumber INTEGER;"
                ' ButtonNumber has no unique constraint, so nothing in the schema stops two
                ' buttons on one board from sharing a number. Any such rule must be kept by the
                ' code that writes rows.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Enabled is a BIT with no default, so a button inserted without it stores NULL,
                ' not false.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD Enabled BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Caption, Tooltip and CommandLine are text columns that hold up to 255 characters
                ' each.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD Caption NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD Tooltip NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD CommandLine NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' An icon can be kept as a path in IconPath, as bytes in IconData, or both, with
                ' IconStored as the flag beside them. The schema itself does not tie these three
                ' columns together.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD IconPath NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This table declares IconData as IMAGE, whereas SequenceButtons declares the same
                ' column as VARBINARY(MAX). Code that handles both tables should not assume the
                ' two column types are identical.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD IconData IMAGE;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' IconStored is a nullable BIT, and no constraint links its value to whether
                ' IconData holds any bytes.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD IconStored BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The same pattern of path, bytes and flag repeats for a file: FilePath holds
                ' text, FileData holds bytes and FileStored is a BIT.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD FilePath NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' FileData is VARBINARY(MAX), so the file contents are kept inside the row and are
                ' deleted with it when the board is deleted.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD FileData VARBINARY(MAX);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' FileStored is added the same way as IconStored and likewise allows NULL.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD FileStored Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The four Extra columns at the end of every table built here share the same names
                ' and types: a BIT, a FLOAT, an INTEGER and an NVARCHAR(255).
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD ExtraBit Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD ExtraFloat FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD ExtraInteger INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the last of the 17 columns. Reaching the success return below means
                ' every one of them was added.
                cmdCreate.CommandText = "ALTER TABLE BoardButtons ADD ExtraString NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'We are done with the command:
                cmdCreate.Dispose()
                cmdCreate = Nothing

                ' BoardButtons now exists with 17 columns and its cascading link to Boards.
                Return enumErrorCode.ecSuccess
            Else
                ' No statement was sent, so no BoardButtons table was created.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch exc As Exception
            ' The exception is saved for the caller, who otherwise sees only ecException in the
            ' return value.
            exLastException = exc
            Return enumErrorCode.ecException
        Finally
            If cmdCreate IsNot Nothing Then
                cmdCreate.Dispose()
            End If
        End Try
    End Function

    ' [SequenceButtons]
    '
    '*     Field            Data Type       Attributes           Remarks
    '*     ButtonId         INTEGER         Primary, Identity    PK
    '*     SeqId            INTEGER         Foreign Key          FK -> [Sequences], CASCADE update and delete
    '*     ButtonNumber     INTEGER
    '*     Enabled          BIT
    '*     Caption          NVARCHAR(255)
    '*     Tooltip          NVARCHAR(255)
    '*     CommandLine      NVARCHAR(255)
    '*     IconPath         NVARCHAR(255)
    '*     IconData         VARBINARY(MAX)
    '*     IconStored       BIT
    '*     FilePath         NVARCHAR(255)
    '*     FileData         VARBINARY(MAX)
    '*     FileStored       BIT
    '*     ExtraBit         BIT
    '*     ExtraFloat       FLOAT
    '*     ExtraInteger     INT
    '*     ExtraString      NVARCHAR(255)    
    Private Function CreateSequenceButtonTable() As enumErrorCode
        ' Builds SequenceButtons with the same 17-column layout as BoardButtons, with two
        ' differences: the owner is a Sequences row reached through SeqId, and IconData is
        ' VARBINARY(MAX). Sequences must exist first.
        Dim cmdCreate As VistaDBCommand = Nothing
        Try
            ' The precondition is the same here: the connection must be open, and it is tested
            ' only for Nothing.
            If vdbConnection IsNot Nothing Then
                Dim iRetVal As Integer
                cmdCreate = New VistaDBCommand
                If cmdCreate Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                'Create a command for creating all required tables and constraints:
                cmdCreate.Connection = vdbConnection

                'Create a the main table (this creates an automatic primary key constraint):
                cmdCreate.CommandText = "CREATE TABLE SequenceButtons(ButtonId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' This identity key counts separately from the one in BoardButtons, so a board
                ' button and a sequence button can both have ButtonId 1.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a column/constraint for a SeqId reference (has to be added to support outside FK constraints):
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD SeqId INTEGER;"
                ' SeqId links each button to Sequences and, like the other owner columns, allows
                ' NULL.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add a foreign key constraint:
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD CONSTRAINT BtnSeqFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                ' BtnSeqFK needs the SeqId column added above and an existing Sequences(SeqId)
                ' key. Deleting a sequence deletes its buttons, and a changed SeqId is copied into
                ' them.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'Add the rest of the columns:
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD ButtonNumber INTEGER;"
                ' ButtonNumber is not unique here either, whether within one sequence or across
                ' all of them.
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Enabled has no default, so it stays NULL until a value is written.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD Enabled BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD Caption NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD Tooltip NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD CommandLine NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD IconPath NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' VARBINARY(MAX) is used here where BoardButtons uses IMAGE. Both hold raw bytes,
                ' but the declared types differ.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD IconData VARBINARY(MAX);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' IconStored is a nullable BIT, and no constraint ties its value to the contents
                ' of IconData.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD IconStored BIT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD FilePath NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The file bytes are stored in the row and are removed by the cascade together
                ' with their sequence.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD FileData VARBINARY(MAX);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' FileStored is a nullable BIT, like the other flags.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD FileStored Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The Extra columns here match those in the other three tables.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD ExtraBit Bit;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD ExtraFloat FLOAT;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD ExtraInteger INTEGER;"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' This is the last statement. An earlier failure leaves a partly built
                ' SequenceButtons table behind, since no transaction wraps these statements.
                cmdCreate.CommandText = "ALTER TABLE SequenceButtons ADD ExtraString NVARCHAR(255);"
                iRetVal = cmdCreate.ExecuteNonQuery
                If iRetVal <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                'We are done with the command:
                cmdCreate.Dispose()
                cmdCreate = Nothing

                ' SequenceButtons now exists with all 17 columns and its cascading link to
                ' Sequences.
                Return enumErrorCode.ecSuccess
            Else
                ' Nothing was created on this path.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch exc As Exception
            ' The exception goes into the same shared field that the other three table methods
            ' write to.
            exLastException = exc
            Return enumErrorCode.ecException
        Finally
            If cmdCreate IsNot Nothing Then
                cmdCreate.Dispose()
            End If
        End Try
    End Function
#End Region 'Support methods used in database validation

#End Region 'InternalMethods

End Class
