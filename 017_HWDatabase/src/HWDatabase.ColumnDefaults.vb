Imports ADODB

Partial Public Class HWDatabase

    ''' <summary>
    ''' Opens the database file named by sFilename and runs a fixed series of ALTER TABLE statements
    ''' that set column defaults on the Board, Sequence, Component, Pin, Range and Scan tables. It
    ''' returns True only if every statement executes. Any exception returns False instead of
    ''' propagating. Every table and column named in the statements must already exist under exactly
    ''' that name. After this runs, new rows inserted without a value for one of these columns take
    ''' the default named here.
    ''' </summary>
    Private Function SetColumnDefaults(ByVal sFilename As String) As Boolean
        ' Both are declared outside the Try and start as Nothing so the Catch block can reach
        ' them, whichever step fails.
        Dim Command As ADODB.Command = Nothing
        Dim Connection As ADODB.Connection = Nothing

        Try
            Connection = New ADODB.Connection
            With Connection
                ' The provider is set before Open so the connection opens through Jet OLE DB.
                .Provider = "Microsoft.Jet.OLEDB.4.0"
                ' The path is passed as the connection string argument of Open. A missing or
                ' unopenable file throws here, so no statement runs and the method returns False.
                .Open(sFilename)
            End With

            ' A single Command bound to the open connection is reused for every statement. Each
            ' block below only swaps CommandText and calls Execute, with no parameters and no
            ' returned rows used.
            Command = New ADODB.Command
            Command.ActiveConnection = Connection

            With Command
                ' The eight Board statements give the top and bottom image geometry columns a
                ' default of 0. Those columns are the RightX and BackY positions and the
                ' PixelSizeX and PixelSizeY values.
                .CommandText = "ALTER TABLE Board ALTER COLUMN TopImageRightX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN TopImageBackY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN TopImagePixelSizeX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN TopImagePixelSizeY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN BottomImageRightX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN BottomImageBackY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN BottomImagePixelSizeX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Board ALTER COLUMN BottomImagePixelSizeY SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' BoardId is the only Sequence column given a non-zero default. A new Sequence row
                ' inserted without a BoardId gets 1.
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN BoardId SET DEFAULT 1"
                .Execute()
            End With
            With Command
                ' The two top alignment points and then the two bottom alignment points each get X
                ' and Y defaults of 0.
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTop1X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTop1Y SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTop2X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTop2Y SET DEFAULT 0"
                .Execute()
            End With

            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottom1X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottom1Y SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottom2X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottom2Y SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' The up and down Z heights for the top and bottom sides default to 0.
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN UpTopZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN DownTopZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN UpBottomZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN DownBottomZ SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' These Sequence image columns end in PixelX and PixelY, while the matching Board
                ' columns end in PixelSizeX and PixelSizeY. The text must match the real column
                ' names exactly, or Execute throws and every later statement is skipped.
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN TopImageRightX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN TopImageBackY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN TopImagePixelX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN TopImagePixelY SET DEFAULT 0"
                .Execute()
            End With

            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN BottomImageRightX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN BottomImageBackY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN BottomImagePixelX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN BottomImagePixelY SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' The eight AlignTopZ and AlignBottomZ X and Y columns default to 0. These are the
                ' last Sequence statements before Component.
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTopZ1X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTopZ1Y SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTopZ2X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignTopZ2Y SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottomZ1X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottomZ1Y SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottomZ2X SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Sequence ALTER COLUMN AlignBottomZ2Y SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' The Component top and bottom X, Y and Z positions default to 0.
                .CommandText = "ALTER TABLE Component ALTER COLUMN TopX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN TopY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN TopZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN BottomX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN BottomY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN BottomZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                ' PinSpacing is the one Component numeric column with a non-zero default, 100.
                ' Every other numeric default on Component is 0.
                .CommandText = "ALTER TABLE Component ALTER COLUMN PinSpacing SET DEFAULT 100"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN CorrectionSteps SET DEFAULT 0"
                .Execute()
            End With
            With Command
                ' The Jet literal True is used for the default of Grid. PixelSizeX, PixelSizeY,
                ' BackRightX and BackRightY after it default to 0.
                .CommandText = "ALTER TABLE Component ALTER COLUMN Grid SET DEFAULT True"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN PixelSizeX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN PixelSizeY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN BackRightX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Component ALTER COLUMN BackRightY SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' The test-probe and common-probe X, Y and Z columns of Pin, plus its
                ' CorrectionSteps, default to 0.
                .CommandText = "ALTER TABLE Pin ALTER COLUMN TestProbeX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN TestProbeY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN TestProbeZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN CommonProbeX SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN CommonProbeY SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN CommonProbeZ SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Pin ALTER COLUMN CorrectionSteps SET DEFAULT 0"
                .Execute()
            End With
            With Command
                ' The Range common pin, prober common and relay number columns all default to 0.
                .CommandText = "ALTER TABLE Range ALTER COLUMN CommonPin1 SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Range ALTER COLUMN CommonPin2 SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Range ALTER COLUMN ProberCommon1 SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Range ALTER COLUMN ProberCommon2 SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Range ALTER COLUMN Common1RelayNumber SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Range ALTER COLUMN Common2RelayNumber SET DEFAULT 0"
                .Execute()
            End With

            With Command
                ' The default here is the expression Now() rather than a constant. An inserted
                ' Scan row that omits ScanDateTime gets the date and time of its own insert, not
                ' the time this method ran.
                .CommandText = "ALTER TABLE Scan ALTER COLUMN ScanDateTime SET DEFAULT Now()"
                .Execute()
            End With
            With Command
                ' Passed defaults to True, while Removed and MinMax default to False. Area and
                ' Deviation default to 0.
                .CommandText = "ALTER TABLE Scan ALTER COLUMN Passed SET DEFAULT True"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Scan ALTER COLUMN Removed SET DEFAULT False"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Scan ALTER COLUMN Area SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Scan ALTER COLUMN Deviation SET DEFAULT 0"
                .Execute()
            End With
            With Command
                .CommandText = "ALTER TABLE Scan ALTER COLUMN MinMax SET DEFAULT False"
                .Execute()
            End With

            ' Reaching this line means every statement above executed without throwing.
            Command = Nothing

            ' On this success path the connection is closed after the last statement.
            Connection.Close()
            Connection = Nothing

            ' True tells the caller that the whole list of defaults was applied.
            Return True
        Catch ex As Exception
            ' Any failure ends up here, such as a missing file, an unavailable provider, a missing
            ' table or column, or a locked database. Statements after the failing one never run.
            ' Nothing in this method begins a transaction or reverses earlier statements, so
            ' defaults already set stay in place. For example, if Component has no PinSpacing
            ' column, the Board, Sequence and first six Component defaults remain set, the rest
            ' are skipped, and False is returned.
            Command = Nothing
            If Connection IsNot Nothing AndAlso (Connection.State And CInt(ADODB.ObjectStateEnum.adStateOpen)) <> 0 Then
                Connection.Close()
            End If
            Connection = Nothing

            ' The caller learns only that something failed. The exception's message and type are
            ' not passed on.
            Return False
        End Try
    End Function

End Class
