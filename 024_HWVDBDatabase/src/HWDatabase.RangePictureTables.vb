Option Compare Text
Option Strict Off
Option Explicit On

Imports VistaDB.DDA
Imports VistaDB
Imports VistaDB.Provider

Partial Public Class HWDatabase

    ''' <summary>
    ''' Builds the Ranges table in steps. A CREATE TABLE makes the table with only its identity key,
    ''' then each further column is added by its own ALTER TABLE in a fixed order, and each result
    ''' is checked before the next statement is sent. Returns ecSuccess after the last column,
    ''' exVDB4Connection when vdbConnection is Nothing, exVDB4Command at the first statement whose
    ''' result is nonzero, and ecException if anything throws. Nothing here undoes earlier steps, so
    ''' an early exit leaves Ranges with the columns added up to that point.
    ''' </summary>
    Private Function CreateRangeTable() As enumErrorCode

        Dim oCommand As VistaDBCommand = Nothing
        ' Receives each ExecuteNonQuery result. With Option Strict Off, the If tests below convert
        ' this Integer to Boolean, so only zero reads as False.
        Dim m_retVal As Integer

        ' The Try wraps command creation and every execute, so a throw at any step becomes
        ' ecException rather than reaching the caller.
        Try
            If Not (vdbConnection Is Nothing) Then

                ' One command object serves every statement in the method; only CommandText
                ' changes between steps.
                oCommand = New VistaDBCommand

                If (oCommand Is Nothing) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set once here; every later statement runs on this same connection.
                oCommand.Connection = vdbConnection

                'CREATE TABLE Ranges(RangeId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);

                oCommand.CommandText = "CREATE TABLE Ranges(RangeId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"

                ' IDENTITY(1,1) makes the engine number rows itself: the first row inserted gets
                ' RangeId 1, the next 2, and so on. Inserts should therefore not supply RangeId.
                m_retVal = oCommand.ExecuteNonQuery

                ' Worked example of the check used after every statement in both methods. A result
                ' of 0 converts to False and the method goes on. A result of 1, or of -1, converts
                ' to True and the method stops with exVDB4Command. Zero is the only result
                ' accepted as success.
                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' PinId has to exist before the constraint at the next step, because that
                ' constraint names this column.
                oCommand.CommandText = "ALTER TABLE Ranges ADD PinId INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' This step can only succeed once a Pins table with a PinId column exists, so Pins
                ' must be built before this method runs. With the cascade rules, deleting a pin
                ' removes all of its Ranges rows, and changing a pin's PinId rewrites the matching
                ' PinId values here.
                oCommand.CommandText = "ALTER TABLE Ranges ADD CONSTRAINT RangeExtFK FOREIGN KEY (PinId) " & _
                                       "REFERENCES Pins(PinId) ON DELETE CASCADE ON UPDATE CASCADE;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' RangeNumber is a plain INTEGER with no unique constraint alongside PinId. The
                ' schema therefore does not stop two rows for the same pin from carrying the same
                ' number.
                oCommand.CommandText = "ALTER TABLE Ranges ADD RangeNumber INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' The type is written Bit here and BIT elsewhere. SQL type names are not
                ' case-sensitive, so all of these make the same column type.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Enable Bit;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Voltage, and the Resistance and Frequency columns after it, are stored as
                ' NVARCHAR(255) text rather than numbers. Any parsing or unit handling is left to
                ' the code that reads them, and a value longer than 255 characters does not fit.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Voltage NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Resistance NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Frequency NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Filter is a single BIT flag, so it holds 0, 1 or NULL for rows that never set
                ' it.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Filter BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' CommonPin1, CommonPin2, ProberCommon1, ProberCommon2, Common1Relay and
                ' Common2Relay are plain INTEGER columns. Unlike PinId, they carry no foreign key,
                ' so the schema does not check their values against Pins.
                oCommand.CommandText = "ALTER TABLE Ranges ADD CommonPin1 INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD CommonPin2 INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ProberCommon1 INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ProberCommon2 INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Common1Relay INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Common2Relay INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' MaxSamples and Tolerance are whole numbers only. A fractional tolerance cannot
                ' be stored in this column.
                oCommand.CommandText = "ALTER TABLE Ranges ADD MaxSamples INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Tolerance INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Delay is kept as text like the other measurement values, so its unit and format
                ' are whatever the writer puts in the string.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Delay NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Starts a block of sixteen BIT columns: Z15VDrive, Z25VDrive, Z124VDrive and
                ' Z224VDrive, each numbered 1 to 4. The order of these ALTER statements is also
                ' the order the columns appear in the table.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Z15VDrive1 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z15VDrive2 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z15VDrive3 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z15VDrive4 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z25VDrive1 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z25VDrive2 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z25VDrive3 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z25VDrive4 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z124VDrive1 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z124VDrive2 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z124VDrive3 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z124VDrive4 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z224VDrive1 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z224VDrive2 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z224VDrive3 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Z224VDrive4 BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' TrackerConnZ1, TrackerConnZ2 and Tester are free text of up to 255 characters
                ' each.
                oCommand.CommandText = "ALTER TABLE Ranges ADD TrackerConnZ1 NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD TrackerConnZ2 NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Tester NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Drain is one more BIT flag, added between the text settings and the image
                ' settings that follow.
                oCommand.CommandText = "ALTER TABLE Ranges ADD Drain BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' CropX, CropY, ROIX, ROIY, Score and MinimumContrast as INTEGER, plus SubPixel as
                ' BIT, are added with the same names and types as in SequencePictures. Code that
                ' handles these settings can therefore read either table the same way.
                oCommand.CommandText = "ALTER TABLE Ranges ADD CropX INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD CropY INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ROIX INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ROIY INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD Score INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD MinimumContrast INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD SubPixel BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' OpenCheckType and OpenReCheckDepth are stored as text, even though the second is
                ' named as a depth. Readers must convert it if they need a number.
                oCommand.CommandText = "ALTER TABLE Ranges ADD OpenCheckType NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD OpenReCheckDepth NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Four spare columns, one of each type BIT, FLOAT, INTEGER and NVARCHAR(255).
                ' SequencePictures ends with the same four columns.
                oCommand.CommandText = "ALTER TABLE Ranges ADD ExtraBit Bit;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ExtraFloat FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ExtraInteger INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE Ranges ADD ExtraString NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateRangeTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Reached only after every statement returned zero. The command is released here
                ' before success is reported.
                oCommand.Dispose()
                oCommand = Nothing

                ' ecSuccess means the table was created and every column and the foreign key were
                ' added, in the order above.
                CreateRangeTable = enumErrorCode.ecSuccess

            Else
                ' No connection means no statement was attempted, so the database is untouched by
                ' this call.
                CreateRangeTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Keeps the exception so the caller can inspect it after getting ecException.
            ' Statements that completed before the throw are not undone here.
            exLastException = ex
            CreateRangeTable = enumErrorCode.ecException
        Finally
            If Not (oCommand Is Nothing) Then
                oCommand.Dispose()
                oCommand = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds the SequencePictures table the same way Ranges is built. A CREATE TABLE with only the
    ''' identity key is followed by one ALTER TABLE per column, and each result is tested with the
    ''' same zero-only rule. Columns cover a reference picture, the coordinates and pixel scale that
    ''' go with it, and its matching settings. Return codes and partial-build behaviour match
    ''' CreateRangeTable: exVDB4Connection, exVDB4Command at the first nonzero result, ecException
    ''' on a throw, ecSuccess after the last column.
    ''' </summary>
    Private Function CreateSequencePictureTable() As enumErrorCode

        Dim oCommand As VistaDBCommand = Nothing
        ' Same role as in CreateRangeTable: a nonzero value here ends the method at the following
        ' If.
        Dim m_retVal As Integer

        Try
            If Not (vdbConnection Is Nothing) Then

                ' One command is reused for all statements, with only CommandText changing between
                ' steps.
                oCommand = New VistaDBCommand

                If (oCommand Is Nothing) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.Connection = vdbConnection

                ' PictureId is numbered by the engine from 1, rising by 1 with each inserted
                ' picture row.
                oCommand.CommandText = "CREATE TABLE SequencePictures(PictureId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"

                m_retVal = oCommand.ExecuteNonQuery

                ' As in CreateRangeTable, 0 continues, and any nonzero result, such as 1 or -1,
                ' returns exVDB4Command.
                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' SeqId has to be added before the constraint below, which refers to it.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD SeqId INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Needs a Sequences table with a SeqId column to exist already, so Sequences must
                ' be created before this method runs. Deleting a sequence removes all of its
                ' pictures, and changing its SeqId rewrites the matching SeqId values here.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD CONSTRAINT PicSeqFK FOREIGN KEY (SeqId) " & _
                                       "REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Picture is an IMAGE column, which holds the picture as binary data inside the
                ' row.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD Picture IMAGE;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' BackRightX/Y, PixelSizeX/Y, LeftFrontX/Y and OffsetX/Y are added as FLOAT pairs,
                ' one X and one Y each. Unlike the integer crop and region settings later, they
                ' can hold fractional values.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD BackRightX FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD BackRightY FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD PixelSizeX FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD PixelSizeY FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD LeftFrontX FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD LeftFrontY FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD OffsetX FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD OffsetY FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' From here the matching settings use the same names and types as the image
                ' columns in Ranges: CropX, CropY, ROIX, ROIY, Score and MinimumContrast as
                ' INTEGER, and SubPixel as BIT.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD CropX INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD CropY INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ROIX INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ROIY INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD Score INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD MinimumContrast INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD SubPixel BIT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' PictureSide, MatchMode, ColorSensitivity, SearchStrategy and MatchFeatureMode
                ' are kept as text. Only ColorScoreWeight among these settings is numeric.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD PictureSide NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD MatchMode NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ColorSensitivity NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD SearchStrategy NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD MatchFeatureMode NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' ColorScoreWeight is FLOAT, so it can hold a fractional weight such as 0.5,
                ' unlike Score, which is INTEGER.
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ColorScoreWeight FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' The same four spare columns as Ranges: one BIT, one FLOAT, one INTEGER and one
                ' NVARCHAR(255).
                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ExtraBit Bit;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ExtraFloat FLOAT;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ExtraInteger INTEGER;"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                oCommand.CommandText = "ALTER TABLE SequencePictures ADD ExtraString NVARCHAR(255);"

                m_retVal = oCommand.ExecuteNonQuery

                If (m_retVal) Then
                    CreateSequencePictureTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Reached only when every statement in this method returned zero.
                oCommand.Dispose()
                oCommand = Nothing

                ' ecSuccess means SequencePictures exists with every column and the foreign key to
                ' Sequences.
                CreateSequencePictureTable = enumErrorCode.ecSuccess

            Else
                ' Without a connection, no command is created and nothing is sent to the database.
                CreateSequencePictureTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' The exception is kept for the caller, and any steps that finished before it stay
            ' applied.
            exLastException = ex
            CreateSequencePictureTable = enumErrorCode.ecException
        Finally
            If Not (oCommand Is Nothing) Then
                oCommand.Dispose()
                oCommand = Nothing
            End If
        End Try

    End Function

End Class
