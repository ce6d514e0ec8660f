Imports System.Data
Imports System.Data.OleDb

Partial Public Class HWVDBConvert

    ''' <summary>
    ''' Holds the HWVDBDatabase instance whose own ErrorMessage turns ecLastHWVDBDatabaseError into
    ''' text when ErrorMessage here receives ecHWDError.
    ''' </summary>
    Private hwdVBDDatabase As HWVDBDatabase.HWDatabase
    ''' <summary>
    ''' The board handler opened on the file path. CreateMDBTables sets it up first and CloseMDB
    ''' releases it last.
    ''' </summary>
    Private g_Board As ClsBoard
    Private g_Sequence As ClsSequence
    Private g_SeqExternal As ClsSeqExternal
    Private g_Component As ClsComponent
    Private g_CompExternal As ClsCompExternal
    Private g_Pin As ClsPin
    Private g_PinExternal As ClsPinExternal
    Private g_Range As ClsRange
    Private g_Scan As ClsScan
    Private g_Signature As ClsSignature
    Private g_Button As ClsButton
    ''' <summary>
    ''' The last exception caught by any method here, kept so ErrorMessage can report its message
    ''' and stack trace for ecException.
    ''' </summary>
    Private exLastException As Exception
    ''' <summary>
    ''' The code that ErrorMessage passes to the database object's own ErrorMessage when it is asked
    ''' about ecHWDError.
    ''' </summary>
    Private ecLastHWVDBDatabaseError As HWVDBDatabase.HWDatabase.enumErrorCode

    ''' <summary>
    ''' Maps a result code from CreateMDBTables or CloseMDB to text. For ecException and ecHWDError
    ''' the text comes from state stored by an earlier call, so it should be called before another
    ''' failing call overwrites that state.
    ''' </summary>
    Public Function ErrorMessage(ByVal ecErrorCode As enumErrorCode) As String
        Try
            Select Case ecErrorCode
                Case enumErrorCode.ecSuccess
                    Return "Success, there was no error"
                Case enumErrorCode.ecException
                    ' When no exception has been stored yet, only a placeholder text is returned.
                    If exLastException Is Nothing Then
                        Return "Exception Error Message but no exception information"
                    Else
                        Return "Exception Error Message: " & exLastException.Message & ControlChars.NewLine & _
                               "Exception StackTrace: " & exLastException.StackTrace
                    End If
                Case enumErrorCode.ecFileDoesNotExist
                    Return "File does not exist"
                Case enumErrorCode.ecNoBoards
                    Return "There are no boards in the file"
                Case enumErrorCode.ecInvalidDatabase
                    Return "The database is not valid"
                Case enumErrorCode.ecHWDError
                    If hwdVBDDatabase Is Nothing Then
                        Return "HWVDBDatabase Error but no database information"
                    Else
                        Return ("HWVDBDatabase Error: " + hwdVBDDatabase.ErrorMessage(ecLastHWVDBDatabaseError))
                    End If
                Case enumErrorCode.ecHighRange
                    Return "The database contains component pins with High Range only"
                Case enumErrorCode.ecDelayNotZero
                    Return "The database contains Ranges with Non Zero Delay"
                Case enumErrorCode.ecHighRangeAndDelayNotZero
                    Return "The database contains component pins with High Range only and Ranges with Non Zero Delay"
                Case Else
                    Return "Unknown Convert Error"
            End Select
        Catch ex As Exception
            ' A failure while building the message is stored here, replacing the exception that
            ' was being reported.
            exLastException = ex
            Return "Error Exception"
        End Try

    End Function

    ''' <summary>
    ''' Releases every table handler and sets each field to Nothing so a later CreateMDBTables
    ''' starts clean. It returns ecSuccess even when nothing was open.
    ''' </summary>
    Private Function CloseMDB() As enumErrorCode
        Try

            ' The other handlers can remain from an earlier call after a board is rejected, so
            ' the release runs while any handler is set.
            If g_Board IsNot Nothing OrElse g_Button IsNot Nothing OrElse g_Signature IsNot Nothing OrElse _
               g_Scan IsNot Nothing OrElse g_Range IsNot Nothing OrElse g_Pin IsNot Nothing OrElse _
               g_PinExternal IsNot Nothing OrElse g_Component IsNot Nothing OrElse g_CompExternal IsNot Nothing OrElse _
               g_Sequence IsNot Nothing OrElse g_SeqExternal IsNot Nothing Then

                ' Handlers are released in the reverse of their creation order, buttons first, and
                ' the board handler last.
                If g_Button IsNot Nothing Then
                    g_Button.Dispose()
                    g_Button = Nothing
                End If

                If g_Signature IsNot Nothing Then
                    g_Signature.Dispose()
                    g_Signature = Nothing
                End If

                If g_Scan IsNot Nothing Then
                    g_Scan.Dispose()
                    g_Scan = Nothing
                End If

                If g_Range IsNot Nothing Then
                    g_Range.Dispose()
                    g_Range = Nothing
                End If

                If g_Pin IsNot Nothing Then
                    g_Pin.Dispose()
                    g_Pin = Nothing
                End If

                If g_PinExternal IsNot Nothing Then
                    g_PinExternal.Dispose()
                    g_PinExternal = Nothing
                End If

                If g_Component IsNot Nothing Then
                    g_Component.Dispose()
                    g_Component = Nothing
                End If

                If g_CompExternal IsNot Nothing Then
                    g_CompExternal.Dispose()
                    g_CompExternal = Nothing
                End If

                If g_Sequence IsNot Nothing Then
                    g_Sequence.Dispose()
                    g_Sequence = Nothing
                End If

                If g_SeqExternal IsNot Nothing Then
                    g_SeqExternal.Dispose()
                    g_SeqExternal = Nothing
                End If

                ' The board is both closed and disposed, the same way CreateMDBTables discards an
                ' earlier board before replacing it.
                If g_Board IsNot Nothing Then
                    g_Board.Close()
                    g_Board.Dispose()
                    g_Board = Nothing
                End If

            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            ' The caller sees only ecException; handlers disposed before the failure are already
            ' cleared, and the rest stay assigned.
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Opens the file at sMDBPath through ClsBoard and accepts it only when its first table is
    ''' named "Board". It then creates fresh handlers for the nine other tables, replacing any left
    ''' from a previous call.
    ''' </summary>
    Private Function CreateMDBTables(ByVal sMDBPath As String) As enumErrorCode
        Dim bBoard As Boolean
        Dim dsTemp As DataSet
        Try

            ' Stays False unless the first table of the data set passes the name check.
            bBoard = False

            ' Checked first, so a missing file gives ecFileDoesNotExist instead of an exception
            ' from the ClsBoard constructor.
            If IO.File.Exists(sMDBPath) = False Then
                Return enumErrorCode.ecFileDoesNotExist
            End If

            ' A board left from an earlier call is closed and disposed before the field is
            ' overwritten.
            If g_Board IsNot Nothing Then
                g_Board.Close()
                g_Board.Dispose()
            End If

            g_Board = New ClsBoard(sMDBPath)

            If g_Board IsNot Nothing Then

                dsTemp = g_Board.GetDataSet()

                ' The name match is exact and case-sensitive. A first table named "board", or a
                ' data set with no tables, leaves bBoard False.
                If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables IsNot Nothing AndAlso dsTemp.Tables(0).TableName = "Board" Then
                    bBoard = True
                End If

                ' On rejection the new board is closed, disposed and cleared; handlers from an
                ' earlier call stay assigned until CloseMDB runs.
                If bBoard = False Then
                    dsTemp = Nothing
                    g_Board.Close()
                    g_Board.Dispose()
                    g_Board = Nothing
                    Return enumErrorCode.ecInvalidDatabase
                End If

                'Table Sequence
                If g_Sequence IsNot Nothing Then
                    g_Sequence.Dispose()
                End If
                ' Each table handler is created without arguments and does not get the file path;
                ' any earlier instance of the same type is disposed first.
                g_Sequence = New ClsSequence

                'Table SeqExternal
                If g_SeqExternal IsNot Nothing Then
                    g_SeqExternal.Dispose()
                End If
                g_SeqExternal = New ClsSeqExternal

                'Table Component
                If g_Component IsNot Nothing Then
                    g_Component.Dispose()
                End If
                g_Component = New ClsComponent

                'Table CompExternal
                If g_CompExternal IsNot Nothing Then
                    g_CompExternal.Dispose()
                End If
                g_CompExternal = New ClsCompExternal

                'Table Pin
                If g_Pin IsNot Nothing Then
                    g_Pin.Dispose()
                End If
                g_Pin = New ClsPin

                'Table PinExternal
                If g_PinExternal IsNot Nothing Then
                    g_PinExternal.Dispose()
                End If
                g_PinExternal = New ClsPinExternal

                'Table Range
                If g_Range IsNot Nothing Then
                    g_Range.Dispose()
                End If
                g_Range = New ClsRange

                'Table Scan
                If g_Scan IsNot Nothing Then
                    g_Scan.Dispose()
                End If
                g_Scan = New ClsScan

                'Table Signature
                If g_Signature IsNot Nothing Then
                    g_Signature.Dispose()
                End If
                g_Signature = New ClsSignature

                'Table Button
                If g_Button IsNot Nothing Then
                    g_Button.Dispose()
                    g_Button = Nothing
                End If
                ' The button handler created here is the first one that CloseMDB disposes.
                g_Button = New ClsButton


                ' Success means the board table was found and all ten handler fields are set.
                Return enumErrorCode.ecSuccess

            Else
                Return enumErrorCode.ecNoBoards
            End If

        Catch ex As Exception
            ' The exception is stored for ErrorMessage. Handlers created before the failure stay
            ' assigned until CloseMDB runs.
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

End Class
