Option Compare Text

Imports System.Data
Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "Create Tables"

    ''' <summary>
    ''' Returns ecSuccess only after every statement has run with a zero result. Any earlier return
    ''' leaves Components with the key column and whatever columns were added before the failing
    ''' statement, because nothing here drops or undoes statements that already ran.
    ''' </summary>
    Private Function CreateComponentTable() As enumErrorCode
        Dim commandVDB As VistaDBCommand = Nothing
        Try
            ' Checked before the command is built, so an unset connection returns exVDB4Connection
            ' without running anything. Only whether the connection object is set is tested here;
            ' its open state is not examined.
            If vdbConnection Is Nothing Then Return enumErrorCode.exVDB4Connection
            Dim commandInt As Integer
            ' One command object is reused for every statement below, and only its CommandText
            ' changes between executions.
            commandVDB = New VistaDBCommand
            If commandVDB Is Nothing Then Return enumErrorCode.exVDB4Command
            commandVDB.Connection = vdbConnection
            ' IDENTITY(1,1) numbers new rows 1, 2, 3 and so on. The table begins with only this
            ' key, and every other column is added by its own ALTER TABLE, so the table's column
            ' order follows the order of these statements.
            commandVDB.CommandText = "CREATE TABLE Components(CompNetId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
            commandInt = commandVDB.ExecuteNonQuery()
            ' A non-zero result from any statement counts as a failure and ends the method at once
            ' with exVDB4Command; the same test follows every statement below.
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' SeqId must exist before the next statement can declare a constraint on it.
            commandVDB.CommandText = "ALTER TABLE Components ADD SeqId INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' Needs a Sequences table with a SeqId column to exist already. With both cascades,
            ' deleting the Sequences row with SeqId 5 deletes every Components row whose SeqId is
            ' 5, and changing that key to 6 carries the new value into those rows.
            commandVDB.CommandText = "ALTER TABLE Components ADD " & _
                                        "CONSTRAINT CompExtFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) " & _
                                        "ON DELETE CASCADE " & _
                                        "ON UPDATE CASCADE;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' Name and the other NVARCHAR(255) columns that follow hold at most 255 characters
            ' each.
            commandVDB.CommandText = "ALTER TABLE Components ADD Name NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Type NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Replacement NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Supplier NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Package NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD PartNumber NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD PartPackage NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD ShortCheck NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' NumberOfPins is stored as text, not as a number, so comparisons and sorting on it
            ' are textual: "10" sorts before "9".
            commandVDB.CommandText = "ALTER TABLE Components ADD NumberOfPins NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD ConnectionType NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD OpenCheckType NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD OpenReCheckDepth NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' BIT columns such as Pause and RangesThenPins hold a single 0 or 1 value.
            commandVDB.CommandText = "ALTER TABLE Components ADD Pause BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD RangesThenPins BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD PartValue NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD PartPosTol NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD PartNegTol NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' PinSpacing is FLOAT, unlike PartValue and the two tolerance columns above it, which
            ' are stored as text.
            commandVDB.CommandText = "ALTER TABLE Components ADD PinSpacing FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' Components.CorrectionSteps is NVARCHAR, while Pins.CorrectionSteps is INTEGER, so
            ' code that reads both columns must treat them as different types.
            commandVDB.CommandText = "ALTER TABLE Components ADD CorrectionSteps NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD X FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Y FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Z FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' OrderNumber is INTEGER and sorts numerically, unlike the text columns around it.
            commandVDB.CommandText = "ALTER TABLE Components ADD OrderNumber INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Component NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD TopPin NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD BottomPin NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Grid BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Rotation NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Side NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Height NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD Test BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' The four Extra columns cover one of each type used here (BIT, FLOAT, INTEGER,
            ' NVARCHAR). They appear with the same names and types at the end of Pins.
            commandVDB.CommandText = "ALTER TABLE Components ADD ExtraBit Bit;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD ExtraFloat FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD ExtraInteger INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Components ADD ExtraString NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            ' On success the command is disposed here; the early returns and the catch leave it
            ' to the Finally block below.
            commandVDB.Dispose()
            commandVDB = Nothing
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            ' Any exception from building or executing a statement lands here, so a statement that
            ' throws is reported as ecException, not exVDB4Command. The exception object itself is
            ' kept in exLastException, replacing any earlier one.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If commandVDB IsNot Nothing Then commandVDB.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Must run after CreateComponentTable has succeeded, because the constraint added below
    ''' references Components(CompNetId). As in that method, a failure part way through leaves Pins
    ''' with only the columns added so far.
    ''' </summary>
    Private Function CreatePinTable() As enumErrorCode
        Dim commandVDB As VistaDBCommand = Nothing
        Try
            If vdbConnection Is Nothing Then Return enumErrorCode.exVDB4Connection
            Dim commandInt As Integer
            commandVDB = New VistaDBCommand
            If commandVDB Is Nothing Then Return enumErrorCode.exVDB4Command
            commandVDB.Connection = vdbConnection
            ' PinId numbers pins 1, 2, 3 and so on, independently of the CompNetId numbering in
            ' Components.
            commandVDB.CommandText = "CREATE TABLE Pins(PinId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' CompNetId links each pin to its owning component, and it must be added before the
            ' constraint that uses it.
            commandVDB.CommandText = "ALTER TABLE Pins ADD CompNetId INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' Chains with CompExtFK. Deleting Sequences row 5 removes its Components rows, and
            ' removing the component with CompNetId 12 then removes every Pins row whose CompNetId
            ' is 12. An update to CompNetId is carried into those pins the same way.
            commandVDB.CommandText = "ALTER TABLE Pins ADD " & _
                "CONSTRAINT PinExtFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) " & _
                "ON DELETE CASCADE " & _
                "ON UPDATE CASCADE;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' NetName and the other text columns in Pins are NVARCHAR(255), the same limit as in
            ' Components.
            commandVDB.CommandText = "ALTER TABLE Pins ADD NetName NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' PinNumber is INTEGER and sorts numerically, while the Name column added next is
            ' text.
            commandVDB.CommandText = "ALTER TABLE Pins ADD PinNumber INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Name NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD DutyCycle NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' AutoRange, UniquePin and ScanPin are BIT columns holding 0 or 1.
            commandVDB.CommandText = "ALTER TABLE Pins ADD AutoRange BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD UniquePin BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD ScanPin BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD PulseType NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Pulse NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD PulseLevel NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Channel NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' OrderNumber and RelayNumber are INTEGER, so they compare numerically.
            commandVDB.CommandText = "ALTER TABLE Pins ADD OrderNumber INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD RelayNumber INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' Z1X through Z2Z are two triples of FLOAT columns kept per pin, separate from the X,
            ' Y and Z columns in Components.
            commandVDB.CommandText = "ALTER TABLE Pins ADD Z1X FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z1Y FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z1Z FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z2X FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z2Y FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z2Z FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' Shorts is limited to 255 characters; ShortsLong, added at the end, has no such
            ' limit.
            commandVDB.CommandText = "ALTER TABLE Pins ADD Shorts NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD CorrectionSteps INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z1Signal BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD GetImage BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Z1Image BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Pause BIT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD AccessSurface NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD NetPotential NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD PinFunction NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD PinDirection NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' XSize and YSize are FLOAT, while PadShape, Technology and DrillSize after them are
            ' stored as text.
            commandVDB.CommandText = "ALTER TABLE Pins ADD XSize FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD YSize FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD PadShape NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD Technology NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            commandVDB.CommandText = "ALTER TABLE Pins ADD DrillSize NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' These are the same four Extra columns as at the end of Components, with the same
            ' order and types.
            commandVDB.CommandText = "ALTER TABLE Pins ADD ExtraBit Bit;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Pins ADD ExtraFloat FLOAT;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Pins ADD ExtraInteger INTEGER;"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command
            commandVDB.CommandText = "ALTER TABLE Pins ADD ExtraString NVARCHAR(255);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' NVARCHAR(MAX) lets ShortsLong hold text longer than the 255 characters allowed in
            ' Shorts. As the last column added, it is the last column in Pins.
            commandVDB.CommandText = "ALTER TABLE Pins ADD ShortsLong NVARCHAR(MAX);"
            commandInt = commandVDB.ExecuteNonQuery()
            If commandInt <> 0 Then Return enumErrorCode.exVDB4Command

            ' As in CreateComponentTable, other exits leave disposal to the Finally block.
            commandVDB.Dispose()
            commandVDB = Nothing
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            ' This is the same handling as in CreateComponentTable: the exception goes into the
            ' shared exLastException and overwrites any earlier one.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If commandVDB IsNot Nothing Then commandVDB.Dispose()
        End Try
    End Function
#End Region

End Class
