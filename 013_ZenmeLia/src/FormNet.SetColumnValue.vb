Imports HWVDBConvert.HWVDBConvert

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carries the net's id and whether the net was newly created, so a handler can tell a new net
    ''' from an edited one.
    ''' </summary>
    Public Delegate Sub NetDataChangedEventHandler(ByVal NetId As Long, _
                                                   ByVal NewNet As Boolean)
    Public Delegate Sub NetDelSignatureEventHandler()

    ''' <summary>
    ''' Finds the index that g_Component reports for sColumnName and writes oValue into that slot of
    ''' oaRecord. If the name is not found, the record is left untouched and the user is told the
    ''' net was not saved.
    ''' </summary>
    Private Sub SetColumnValue(ByRef oaRecord As Object(), _
                               ByVal oValue As Object, _
                               ByVal sColumnName As String)
        Try
            Dim lColumnIndex As Integer
            If Not g_Component.GetColumnIndex(sColumnName, lColumnIndex) Then
                DisplayMessage(sColumnName & " Column Not Found. " & _
                               "Net Not Saved.", MsgBoxStyle.OkOnly, "Net", True)
                Exit Sub
            End If
            ' An index outside the array throws here; the Catch below shows the error instead of
            ' passing it to the caller.
            oaRecord(lColumnIndex) = oValue
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        ' Selecting any tab other than the first, for example index 2, hides the load button.
        If TabControl1.SelectedIndex = 0 Then
            btnInstructionsFileLoad.Visible = True
        Else
            btnInstructionsFileLoad.Visible = False
        End If
    End Sub

    Private Sub btnInstructionsFileLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstructionsFileLoad.Click
        ' Hands both instruction controls and the form's single file dialog to LoadRTFFile, which
        ' fills them from the chosen file.
        LoadRTFFile(Me.rtbInstructions, Me.recInstructions, Me.OpenFileDialog1)
    End Sub
End Class
