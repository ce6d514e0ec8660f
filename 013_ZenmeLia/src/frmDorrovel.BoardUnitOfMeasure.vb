Imports ZenmeLia.ModGlobal
Imports ZenmeLia.modConvertingDefs

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when all nine table updates succeed, and only then writes sNewUOM back
    ''' through the ByRef sCurrentUOM, so the caller's unit follows the database. Every other
    ''' outcome returns False, leaves sCurrentUOM unchanged, and shows a message with the last
    ''' failing statement, or "None". That includes equal or unrecognised unit names.
    ''' </summary>
    Private Function UpdateBoardUnitOfMeasure(ByRef sCurrentUOM As String, ByVal sNewUOM As String) As Boolean
        Dim objSequenceAlignment As ClsBase = Nothing
        Dim objComponentPicture As ClsBase = Nothing
        Dim objPinPicture As ClsBase = Nothing
        Dim objSequencePicture As ClsBase = Nothing
        ' Numeric copy of sConvert. It keeps the forward value, and each reverse step turns its
        ' reciprocal into text for the SQL.
        Dim dConvertFactor As Double
        Dim sConvert As String
        Dim sNewRoundoffDigits As String
        ' Holds the statement being built or run. The Catch handler copies it into sBadSql, so an
        ' exception reports the last statement that was reached.
        Dim sSql As String = ""
        ' Starts as "None" so the closing message always has text. For example, a mils-to-mils
        ' call issues no SQL and shows "None".
        Dim sBadSql As String = "None"
        ' Rounding digits of the old unit, used by every reverse statement so reversed values are
        ' rounded as the old unit stores them: inches 5, mils 2, mm 3, um 0.
        Dim sConvertPinPicture As String

        Try
            'Get conversion factors
            Select Case sCurrentUOM
                Case UnitOfMeasure(UnitOfMeasures.inches)
                    Select Case sNewUOM
                        Case UnitOfMeasure(UnitOfMeasures.inches)
                            sConvert = "0"
                            sNewRoundoffDigits = "5"
                        Case UnitOfMeasure(UnitOfMeasures.mils)
                            sConvert = "1000"
                            sNewRoundoffDigits = "2"
                        ' Example: inches to mm uses 25.4 with 3 digits, so an accuracy of 0.002
                        ' becomes Round(0.0508, 3) = 0.051.
                        Case UnitOfMeasure(UnitOfMeasures.mm)
                            sConvert = "25.4"
                            sNewRoundoffDigits = "3"
                        Case UnitOfMeasure(UnitOfMeasures.um)
                            sConvert = "25400"
                            sNewRoundoffDigits = "0"
                        Case Else
                            sConvert = "0"
                            sNewRoundoffDigits = "05"
                    End Select
                    ' Used only by the reverse statements. When leaving inches they round back to
                    ' 5 digits, the same count the forward table gives a conversion into inches.
                    sConvertPinPicture = "5"
                Case UnitOfMeasure(UnitOfMeasures.mils)
                    Select Case sNewUOM
                        Case UnitOfMeasure(UnitOfMeasures.inches)
                            ' Mils to inches divides by 1000. For example, 250 mils becomes
                            ' Round(0.25, 5) = 0.25.
                            sConvert = "0.001"
                            sNewRoundoffDigits = "5"
                        Case UnitOfMeasure(UnitOfMeasures.mils)
                            sConvert = "0"
                            sNewRoundoffDigits = "2"
                        Case UnitOfMeasure(UnitOfMeasures.mm)
                            sConvert = "0.0254"
                            sNewRoundoffDigits = "3"
                        Case UnitOfMeasure(UnitOfMeasures.um)
                            sConvert = "25.4"
                            sNewRoundoffDigits = "0"
                        Case Else
                            sConvert = "0"
                            sNewRoundoffDigits = "0"
                    End Select
                    sConvertPinPicture = "2"
                Case UnitOfMeasure(UnitOfMeasures.mm)
                    Select Case sNewUOM
                        Case UnitOfMeasure(UnitOfMeasures.inches)
                            ' The reciprocal of 25.4 is written out to many digits so the product
                            ' stays close to exact. For example, 25.4 mm times this factor rounds
                            ' to 1.00000 inch.
                            sConvert = "0.03937007874015748"
                            sNewRoundoffDigits = "5"
                        Case UnitOfMeasure(UnitOfMeasures.mils)
                            sConvert = "39.37007874015748"
                            sNewRoundoffDigits = "2"
                        Case UnitOfMeasure(UnitOfMeasures.mm)
                            sConvert = "0"
                            sNewRoundoffDigits = "3"
                        Case UnitOfMeasure(UnitOfMeasures.um)
                            sConvert = "1000"
                            sNewRoundoffDigits = "0"
                        Case Else
                            sConvert = "0"
                            sNewRoundoffDigits = "0"
                    End Select
                    sConvertPinPicture = "3"
                Case UnitOfMeasure(UnitOfMeasures.um)
                    Select Case sNewUOM
                        Case UnitOfMeasure(UnitOfMeasures.inches)
                            ' One micrometre in inches, 1/25400. For example, 2540 um becomes
                            ' Round(0.1, 5) = 0.1.
                            sConvert = "0.000039370078740157478"
                            sNewRoundoffDigits = "5"
                        Case UnitOfMeasure(UnitOfMeasures.mils)
                            sConvert = "0.03937007874015748"
                            sNewRoundoffDigits = "2"
                        Case UnitOfMeasure(UnitOfMeasures.mm)
                            sConvert = "0.001"
                            sNewRoundoffDigits = "3"
                        Case UnitOfMeasure(UnitOfMeasures.um)
                            sConvert = "0"
                            sNewRoundoffDigits = "0"
                        Case Else
                            sConvert = "0"
                            sNewRoundoffDigits = "0"
                    End Select
                    sConvertPinPicture = "0"
                ' Unrecognised old unit: the "0" factor skips every update, and control goes to
                ' the closing message.
                Case Else
                    sConvert = "0"
                    sNewRoundoffDigits = "0"
                    sConvertPinPicture = "0"
            End Select


            '... convert the values.
            If sConvert <> "0" Then
                ' Reached only with a real factor. The text form stays in sConvert because it is
                ' pasted straight into each statement, while the number is kept for the reciprocal
                ' steps.
                dConvertFactor = StringToDouble(sConvert)
                ' The unit name changes in the same statement as the two accuracy columns, so
                ' Boards switches unit in the first step. The name is inserted as a quoted SQL
                ' literal.
                sSql = "UPDATE Boards SET UnitOfMeasure = '" & sNewUOM & "', " & _
                "XYAccuracy = Round(XYAccuracy * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                "ZAccuracy = Round(ZAccuracy * " & sConvert & ", " & sNewRoundoffDigits & ")"

                ' Every nested If continues only on True. On False the Else branch copies the
                ' failed statement into sBadSql, and control drops to the reverse steps of the
                ' enclosing levels.
                If g_Board.ExecuteNonQuery(sSql, False) Then
                    ' The four Z heights of every sequence are scaled and rounded like the board
                    ' accuracies.
                    sSql = "UPDATE Sequences SET TopZUp = Round(TopZUp * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                    "TopZDown = Round(TopZDown * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                    "BottomZUp = Round(BottomZUp * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                    "BottomZDown = Round(BottomZDown * " & sConvert & ", " & sNewRoundoffDigits & ")"

                    If g_Sequence.ExecuteNonQuery(sSql, True) = True Then


                        ' These tables have no global object, so a ClsBase is built over
                        ' gDatabaseObject with the table name and key column. It is disposed at
                        ' the end of its own level or on success.
                        objSequenceAlignment = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")
                        If objSequenceAlignment IsNot Nothing Then
                            ' Alignment points hold only X and Y, and both are scaled.
                            sSql = "UPDATE SequenceAlignments SET X = Round(X * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                "Y = Round(Y * " & sConvert & ", " & sNewRoundoffDigits & ")"
                            If objSequenceAlignment.ExecuteNonQuery(sSql, True) = True Then
                                objSequencePicture = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
                                If objSequencePicture IsNot Nothing Then
                                    ' The same eight picture geometry columns are scaled in
                                    ' SequencePictures, ComponentPictures and PinPictures.
                                    sSql = "UPDATE SequencePictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "BackRightY = Round(BacKRightY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "OffsetX = Round(OffsetX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                        "OffsetY = Round(OffsetY * " & sConvert & ", " & sNewRoundoffDigits & ")"
                                    If objSequencePicture.ExecuteNonQuery(sSql, True) Then
                                        ' OpenReCheckDepth is text in the database. It is cast to
                                        ' FLOAT, multiplied, rounded and cast back to
                                        ' NVARCHAR(255). For example, "10" from mils to mm becomes
                                        ' 10 times 0.0254, which rounds to 0.254.
                                        sSql = "UPDATE Components SET X = Round(X * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Y = Round(Y * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z = Round(Z * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "OpenReCheckDepth = CAST(Round(CAST(OpenReCheckDepth AS FLOAT) * " & sConvert & ", " & sNewRoundoffDigits & ") AS NVARCHAR(255)), " & _
                                                    "PinSpacing = Round(PinSpacing * " & sConvert & ", " & sNewRoundoffDigits & ")"
                                        If g_Component.ExecuteNonQuery(sSql, True) = True Then
                                            ' Component pictures come after the Components update,
                                            ' so a failure here leaves Components converted until
                                            ' the reverse steps below run.
                                            objComponentPicture = New ClsBase(gDatabaseObject, "ComponentPictures", "PictureId")
                                            If objComponentPicture IsNot Nothing Then
                                                sSql = "UPDATE ComponentPictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "BackRightY = Round(BacKRightY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "OffsetX = Round(OffsetX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "OffsetY = Round(OffsetY * " & sConvert & ", " & sNewRoundoffDigits & ")"
                                                If objComponentPicture.ExecuteNonQuery(sSql, True) = True Then

                                                    ' Both probe points (Z1 and Z2, each with X, Y and
                                                    ' Z) and the pin size are scaled.
                                                    sSql = "UPDATE Pins SET Z1X = Round(Z1X * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z1Y = Round(Z1Y * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z1Z = Round(Z1Z * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z2X = Round(Z2X * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z2Y = Round(Z2Y * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "Z2Z = Round(Z2Z * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "XSize = Round(XSize * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                    "YSize = Round(YSize * " & sConvert & ", " & sNewRoundoffDigits & ")"

                                                    If g_Pin.ExecuteNonQuery(sSql, True) = True Then
                                                        ' The pin picture object is the last ClsBase
                                                        ' created. It is disposed either on success or after
                                                        ' its own level has unwound.
                                                        objPinPicture = New ClsBase(gDatabaseObject, "PinPictures", "PictureId")
                                                        If objPinPicture IsNot Nothing Then
                                                            sSql = "UPDATE PinPictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "BackRightY = Round(BacKRightY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "OffsetX = Round(OffsetX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "OffsetY = Round(OffsetY * " & sConvert & ", " & sNewRoundoffDigits & ")"

                                                            If objPinPicture.ExecuteNonQuery(sSql, True) = True Then

                                                                ' Last step: crop and ROI offsets are scaled, and
                                                                ' OpenReCheckDepth goes through the same text round
                                                                ' trip as in Components.
                                                                sSql = "UPDATE Ranges SET CropX = Round(CropX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "CropY = Round(CropY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "ROIX = Round(ROIX * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "ROIY = Round(ROIY * " & sConvert & ", " & sNewRoundoffDigits & "), " & _
                                                                "OpenReCheckDepth = CAST(Round(CAST(OpenReCheckDepth AS FLOAT) * " & sConvert & ", " & sNewRoundoffDigits & ") AS NVARCHAR(255))"
                                                                If g_Range.ExecuteNonQuery(sSql, True) = True Then

                                                                    ' This is the only place the caller's unit changes.
                                                                    ' All four ClsBase objects are disposed here because
                                                                    ' Return skips the Dispose calls that follow each
                                                                    ' level.
                                                                    sCurrentUOM = sNewUOM
                                                                    objPinPicture.Dispose(True, False)
                                                                    objPinPicture = Nothing
                                                                    objComponentPicture.Dispose(True, False)
                                                                    objComponentPicture = Nothing
                                                                    objSequencePicture.Dispose(True, False)
                                                                    objSequencePicture = Nothing
                                                                    objSequenceAlignment.Dispose(True, False)
                                                                    objSequenceAlignment = Nothing

                                                                    Return True

                                                                Else
                                                                    ' Ranges failed after PinPictures was converted. The
                                                                    ' factor is inverted and PinPictures is updated
                                                                    ' again at the old unit's digits. For example,
                                                                    ' inches to mils turns 1000 into 0.001 rounded to 5
                                                                    ' digits.
                                                                    sBadSql = sSql

                                                                    sConvert = DoubleToString(1 / dConvertFactor)
                                                                    sSql = "UPDATE PinPictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "BackRightY = Round(BacKRightY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "OffsetX = Round(OffsetX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                                    "OffsetY = Round(OffsetY * " & sConvert & ", " & sConvertPinPicture & ")"
                                                                    ' The result of the reverse update is ignored. The
                                                                    ' message shows sBadSql, the forward statement that
                                                                    ' failed, not this one.
                                                                    objPinPicture.ExecuteNonQuery(sSql, True)

                                                                End If
                                                            Else
                                                                ' The PinPictures update itself failed, so this
                                                                ' level issues no reverse statement of its own and
                                                                ' goes straight to disposal.
                                                                sBadSql = sSql
                                                            End If
                                                            objPinPicture.Dispose(True, False)
                                                            objPinPicture = Nothing
                                                        Else
                                                            ' Never having a pin picture object is handled like
                                                            ' a failed update: only the statement is recorded.
                                                            sBadSql = sSql
                                                        End If

                                                        ' Reached after any failure at or below Pins. The
                                                        ' reciprocal of the forward factor dConvertFactor
                                                        ' is taken, and a reverse Pins
                                                        ' statement is issued at the old unit's digits.
                                                        sConvert = DoubleToString(1 / dConvertFactor)
                                                        sSql = "UPDATE Pins SET Z1X = Round(Z1X * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "Z1Y = Round(Z1Y * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "Z1Z = Round(Z1Z * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "Z2X = Round(Z2X * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "Z2Y = Round(Z2Y * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "Z2Z = Round(Z2Z * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "XSize = Round(XSize * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                        "YSize = Round(YSize * " & sConvert & ", " & sConvertPinPicture & ")"
                                                        g_Pin.ExecuteNonQuery(sSql, True)
                                                    Else
                                                        ' The Pins update failed, so Pins is not reversed.
                                                        ' Only the levels above it issue reverse statements.
                                                        sBadSql = sSql
                                                    End If

                                                    ' Reverse step for ComponentPictures, reached after
                                                    ' any failure below it. It inverts the forward
                                                    ' factor and rounds to sConvertPinPicture.
                                                    sConvert = DoubleToString(1 / dConvertFactor)
                                                    sSql = "UPDATE ComponentPictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "BackRightY = Round(BacKRightY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "OffsetX = Round(OffsetX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "OffsetY = Round(OffsetY * " & sConvert & ", " & sConvertPinPicture & ")"
                                                    objComponentPicture.ExecuteNonQuery(sSql, True)
                                                Else
                                                    sBadSql = sSql
                                                End If
                                                ' Disposal happens on every non-success path through
                                                ' this level, before the Components reverse step.
                                                objComponentPicture.Dispose(True, False)
                                                objComponentPicture = Nothing
                                            Else
                                                sBadSql = sSql
                                            End If

                                            ' Reverse step for Components, reached after a failure
                                            ' anywhere below it. It builds a statement with the
                                            ' reciprocal of the forward factor.
                                            sConvert = DoubleToString(1 / dConvertFactor)
                                            sSql = "UPDATE Components SET X = Round(X * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "Y = Round(Y * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "Z = Round(Z * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                                    "OpenReCheckDepth = CAST(Round(CAST(OpenReCheckDepth AS FLOAT) * " & sConvert & ", " & sConvertPinPicture & ") AS NVARCHAR(255)), " & _
                                                    "PinSpacing = Round(PinSpacing * " & sConvert & ", " & sConvertPinPicture & ")"
                                                    g_Component.ExecuteNonQuery(sSql, True)


                                        Else
                                            ' The Components update failed, so only the
                                            ' SequencePictures level and the levels above it run
                                            ' their reverse statements.
                                            sBadSql = sSql
                                        End If
                                        ' Reverse step for SequencePictures, with the same eight
                                        ' columns and the old unit's rounding digits.
                                        sConvert = DoubleToString(1 / dConvertFactor)
                                        sSql = "UPDATE SequencePictures SET BackRightX = Round(BackRightX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "BackRightY = Round(BacKRightY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "LeftFrontX = Round(LeftFrontX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "LeftFrontY = Round(LeftFrontY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "PixelSizeX = Round(PixelSizeX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "PixelSizeY = Round(PixelSizeY * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "OffsetX = Round(OffsetX * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                                            "OffsetY = Round(OffsetY * " & sConvert & ", " & sConvertPinPicture & ")"
                                        objSequencePicture.ExecuteNonQuery(sSql, True)

                                    Else
                                        sBadSql = sSql
                                    End If
                                    ' The sequence picture object is released whether its update
                                    ' succeeded or not, before the alignment level unwinds.
                                    objSequencePicture.Dispose(True, False)
                                    objSequencePicture = Nothing
                                Else
                                    sBadSql = sSql
                                End If

                                ' Reverse step for SequenceAlignments X and Y, reached after any
                                ' failure further in.
                                sConvert = DoubleToString(1 / dConvertFactor)
                                sSql = "UPDATE SequenceAlignments SET X = Round(X * " & sConvert & ", " & sConvertPinPicture & "), " & _
                                    "Y = Round(Y * " & sConvert & ", " & sConvertPinPicture & ")"
                                objSequenceAlignment.ExecuteNonQuery(sSql, True)
                            Else
                                sBadSql = sSql
                            End If
                            ' The alignment object is disposed on every failing path, so all four
                            ' ClsBase objects are released once control reaches the closing
                            ' message.
                            objSequenceAlignment.Dispose(True, False)
                            objSequenceAlignment = Nothing
                        Else
                            sBadSql = sSql
                        End If

                        ' Reverse step for the four Sequences Z heights, rounded to the old unit's
                        ' digits.
                        sConvert = DoubleToString(1 / dConvertFactor)
                        sSql = "UPDATE Sequences SET TopZUp = Round(TopZUp * " & sConvert & ", " & sConvertPinPicture & "), " & _
                        "TopZDown = Round(TopZDown * " & sConvert & ", " & sConvertPinPicture & "), " & _
                        "BottomZUp = Round(BottomZUp * " & sConvert & ", " & sConvertPinPicture & "), " & _
                        "BottomZDown = Round(BottomZDown * " & sConvert & ", " & sConvertPinPicture & ")"
                        g_Sequence.ExecuteNonQuery(sSql, True)

                    Else
                        sBadSql = sSql
                    End If

                    ' The Boards reverse statement writes sCurrentUOM back as the unit name. That
                    ' still holds the old unit, because it is assigned only on full success.
                    sConvert = DoubleToString(1 / dConvertFactor)
                    sSql = "UPDATE Boards SET UnitOfMeasure = '" & sCurrentUOM & "', " & _
                    "XYAccuracy = Round(XYAccuracy * " & sConvert & ", " & sConvertPinPicture & "), " & _
                    "ZAccuracy = Round(ZAccuracy * " & sConvert & ", " & sConvertPinPicture & ")"
                    g_Board.ExecuteNonQuery(sSql, True)

                Else
                    ' The first update failed, so nothing was changed and nothing is reversed.
                    sBadSql = sSql
                End If

            End If
        Catch ex As Exception
            ' sSql is still empty only if the exception came before any statement was built, for
            ' example from StringToDouble. In that case the message keeps "None".
            If sSql <> "" Then
                sBadSql = sSql
            End If

            DisplayException(ex)
        End Try
        ' Reached on every path except full success, including when no conversion was needed. The
        ' caller always gets False here.
        DisplayMessage(sBadSql, MsgBoxStyle.OkOnly, "Update Board unit Of Measure", True)
        Return False
    End Function
    ''' <summary>
    ''' Closes the main form. Any exception raised while it closes is shown to the user rather than
    ''' passed up to the event loop.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the menu item's caption as the file name. It returns Nothing when m is Nothing or
    ''' reading the caption throws.
    ''' </summary>
    Private Function GetMRUFileName(ByVal m As MenuItem) As String
        Try
            If m IsNot Nothing Then
                Return m.Text
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Each pane command passes its own sender and a fixed number: 1 here, then 3, 2, 4 and 5 for
    ''' the probe, signal, image and tester items.
    ''' </summary>
    Private Sub mnuTreePane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTreePane.Click
        DoWindowMenuPane(sender, 1)
    End Sub
    Private Sub mnuProbePane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProbePane.Click
        DoWindowMenuPane(sender, 3)
    End Sub
    Private Sub mnuSigPane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSigPane.Click
        DoWindowMenuPane(sender, 2)
    End Sub
    Private Sub mnuImagePane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImagePane.Click
        DoWindowMenuPane(sender, 4)
    End Sub
    ''' <summary>
    ''' The tester pane opens only when a sequence object exists and GetId returns a value.
    ''' Otherwise the click does nothing and shows no message.
    ''' </summary>
    Private Sub mnuTesterPane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTesterPane.Click
        If g_Sequence IsNot Nothing Then
            If g_Sequence.GetId() Is Nothing Then Exit Sub
            DoWindowMenuPane(sender, 5)
        End If

    End Sub

End Class
