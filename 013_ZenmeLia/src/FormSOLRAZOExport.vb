Public Class FormSOLRAZOExport

    ''' <summary>
    ''' Builds the starting folder from the user's Documents folder, so the dialog opens in the
    ''' Dorrovel CAD Files subfolder there.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim sMyDocuments As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' Adds a trailing backslash when missing, so "C:\Docs" becomes "C:\Docs\Dorrovel\CAD
            ' Files" and not "C:\DocsDorrovel\CAD Files".
            If (sMyDocuments.Substring(sMyDocuments.Length - 1) <> "\") Then
                sMyDocuments &= "\"
            End If
            SaveFileDialog1.InitialDirectory = sMyDocuments & "Dorrovel\CAD Files"
            SaveFileDialog1.Filter = "SOLRAZO files (*.solrazo)|*.solrazo|All files (*.*)|*.*"
            ' Seeds the dialog with whatever path is already typed, so browsing again starts from
            ' the earlier choice.
            SaveFileDialog1.FileName = txtSOLRAZOFilePath.Text()
            If (SaveFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK) Then
                txtSOLRAZOFilePath.Text() = SaveFileDialog1.FileName
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            ' The form closes only when the export finished; a cancelled prompt or a failed
            ' export keeps it open.
            If (ExportSOLRAZOFile(txtSOLRAZOFilePath.Text()) = 0) Then
                Me.Close()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns 1 when the user cancels a prompt or no file name is given, 0 once the write path
    ''' finishes and -1 when an exception occurs; exceptions are shown here and not rethrown.
    ''' </summary>
    Private Function ExportSOLRAZOFile(ByVal sFilePath As String) As Integer
        Dim oDBObject As ClsBase = Nothing
        Dim oExport As clsSOLRAZOExport = Nothing
        Dim oPinDBObject As ClsBase = Nothing
        Dim drBoard As DataRow = Nothing
        Dim drSequence As DataRow = Nothing
        Dim dtComponents As DataTable = Nothing
        Dim dtPins As DataTable = Nothing
        Dim sSQL As String
        Dim dCameraOffsetX As Double
        Dim dCameraOffsetY As Double
        Dim dCameraOffsetAngle As Double
        Dim dCameraScaling As Double

        oExport = New clsSOLRAZOExport()
        ' oDBObject fills a fresh table per query, while oPinDBObject is reloaded through
        ' SetDataTable and GetDataTable for each component.
        oDBObject = New ClsBase(gDatabaseObject, "Components", "CompNetId")
        oPinDBObject = New ClsBase(gDatabaseObject, "Pins", "PinId")

        Try

            ' Make sure everything is ok to proceed.
            If (sFilePath = "") Then
                ' The export stops whichever button is chosen, since there is no path to write to.
                DisplayMessage("Please enter a file name.", MsgBoxStyle.OkCancel, "SOLRAZOExport", False)
                Return 1
            End If

            ' The board and sequence rows come from the globally selected board and sequence, and
            ' the sequence id drives the component query.
            g_Board.GetCurrentDataRow(drBoard)
            g_Sequence.GetCurrentDataRow(drSequence)
            g_Dorrovel.GetCameraOffset(dCameraOffsetX, dCameraOffsetY, dCameraOffsetAngle, dCameraScaling)

            ' Only the X offset is tested, so an offset with X of 0 prompts whatever the Y, angle
            ' or scaling.
            If (dCameraOffsetX = 0) Then
                If (DisplayMessage("No Camera Offset available. Exported coordinates would not import back into Workstation correctly.", MsgBoxStyle.OkCancel, "SOLRAZOExport", False) = MsgBoxResult.Cancel) Then
                    Return 1
                End If
            End If

            ' Write the SOLRAZO file.
            If (oExport.CreateFile(sFilePath) = 0) Then
              Try
                oExport.CreateFileHeader()
                oExport.CreateFileRecord(drBoard, g_Dorrovel.GetDBName())
                oExport.CreateRecordHeader()
                oExport.CreateBoardRecord(drBoard, drSequence)

                ' Create a record for each component.
                sSQL = "SELECT * FROM Components WHERE SeqId = " & g_Sequence.GetId()
                dtComponents = New DataTable()
                oDBObject.ExecuteQuery(sSQL, dtComponents)
                For Each drComponent As DataRow In dtComponents.Rows
                    ' Components take only the X and Y offsets, while pins also take the angle and
                    ' scaling.
                    oExport.CreateComponentRecord(drBoard, drSequence, drComponent, dCameraOffsetX, dCameraOffsetY)

                    ' Create a record for each pin.
                    sSQL = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drComponent("CompNetId"))
                    ' dtPins is replaced for every component, so each inner loop sees only that
                    ' component's pins.
                    oPinDBObject.SetDataTable(sSQL)
                    oPinDBObject.GetDataTable(dtPins)
                    For Each drPin As DataRow In dtPins.Rows
                        oExport.CreatePinRecord(drBoard, drSequence, drComponent, drPin, dCameraOffsetX, dCameraOffsetY, dCameraOffsetAngle, dCameraScaling)
                    Next
                Next

                ' Clean up the components DataTable.
                dtComponents.Clear()
                dtComponents.Dispose()

                ' Export the fiducials.
                oExport.CreateFiducialRecord(drBoard, drSequence, 1)
                ' Fiducials 1 and 2 are always written after every component and pin record.
                oExport.CreateFiducialRecord(drBoard, drSequence, 2)

              Finally
                oExport.CloseFile()
              End Try
            Else
                Return -1
            End If

            ' Clean up global variables.
            drSequence = Nothing
            drBoard = Nothing

            Return 0
        Catch ex As Exception
            DisplayException(ex)
            Return -1
        End Try

    End Function
End Class
