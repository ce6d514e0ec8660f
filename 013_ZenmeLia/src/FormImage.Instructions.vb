' The Instructions tab loads, shows and saves formatted instruction text for the board, sequence,
' component or net, or pin level that its radio buttons select. Loading fetches the text from
' g_Dorrovel and passes it to ShowInstructions. Saving reads the text back from the same editor
' and stores it through g_Dorrovel under the checked level. RichEditorInUse chooses between the
' rich-text editor and the plain box each time, so loading and saving agree as long as that option
' does not change in between.
Option Strict Off
Option Explicit On

Partial Public Class FormImage

    Public Delegate Sub CtrlKeyPressedEventHandler(ByVal k As Integer)

    ''' <summary>
    ''' Board corners picked on the image: the front-left and back-right points.
    ''' </summary>
    Private Structure BaseSize
        Dim FrontLeftX As Integer
        Dim FrontLeftY As Integer
        Dim BackRightX As Integer
        Dim BackRightY As Integer
    End Structure

    ''' <summary>
    ''' A pin of the CAD viewer's board file and the net it lies on.
    ''' </summary>
    Private Structure EvreniaPin
        Dim Name As String
        Dim NetName As String
    End Structure

#Region "Instructions Tab"
    Private Sub rbInstructionsCompNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbInstructionsCompNet.Click
        If rbInstructionsCompNet.Checked Then
            UpdateCompNetInstructions()
        End If
    End Sub

    ''' <summary>
    ''' As UpdateSequenceInstructions, for the current component or net.
    ''' </summary>
    Public Sub UpdateCompNetInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        Try
            Cursor = Cursors.WaitCursor
            ' Stored text is fetched only when no text is passed and bLoadTree is True. Text
            ' passed in is shown as given, the level label is cleared and this level's button is
            ' checked, so a caller can push text into the tab.
            If sInstructions = "" And bLoadTree Then
                lblLevelInfo.Text = "Component: " + g_Component.GetName()
                g_Dorrovel.GetComponentInstructions(g_Component.GetId, sInstructions)
            Else
                lblLevelInfo.Text = ""
                ' Setting Checked from code does not raise Click, so this line does not call back
                ' into the method.
                rbInstructionsCompNet.Checked = True
            End If
            ShowInstructions(sInstructions)

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' The cursor is reset after the Try block, so it is restored even after DisplayException
        ' has reported a failure.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Whether the general options (field 23) choose the rich-text editor over the plain box.
    ''' </summary>
    Private Function RichEditorInUse() As Boolean
        ' The defaults are a tab-separated record. A record with fewer than 24 fields counts as
        ' False, so it falls back to the plain box. For example, 20 fields gives False.
        Dim varRegister() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)
        Return varRegister.Length >= 24 AndAlso varRegister(23) = "True"
    End Function

    Private Sub ShowInstructions(ByVal sInstructions As String)
        ' Each load path shows its text through this method. The update button applies the same
        ' test, so the text it saves comes from the editor that was filled.
        If RichEditorInUse() Then
            recImageInstructions.Document.RtfText = sInstructions
        Else
            rtbInstructions.Rtf = sInstructions
        End If
    End Sub

    Private Sub rbInstructionsPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbInstructionsPin.Click
        If rbInstructionsPin.Checked Then
            UpdatePinInstructions()
        End If
    End Sub

    ''' <summary>
    ''' As UpdateSequenceInstructions, for the current pin.
    ''' </summary>
    Public Sub UpdatePinInstructions(Optional ByVal sInstructions As String = "", Optional ByVal bLoadTree As Boolean = True)
        Try
            Cursor = Cursors.WaitCursor
            ' Same rule as for components: only an empty text with bLoadTree True reads the stored
            ' pin instructions.
            If sInstructions = "" And bLoadTree Then
                lblLevelInfo.Text = "Pin: " + g_Pin.GetName()
                g_Dorrovel.GetPinInstructions(g_Pin.GetId, sInstructions)
            Else
                lblLevelInfo.Text = ""
                rbInstructionsPin.Checked = True
            End If
            ShowInstructions(sInstructions)

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub btnInstructionsLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstructionsLoadFile.Click
        LoadRTFFile(rtbInstructions, recImageInstructions, OpenFileDialog)
    End Sub

    ''' <summary>
    ''' Stores the editor's text as the instructions of the checked level.
    ''' </summary>
    Private Sub btnInstructionsUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstructionsUpdate.Click
        Try
            Dim sInstructions As String
            If RichEditorInUse() Then
                sInstructions = recImageInstructions.Document.RtfText
            Else
                sInstructions = rtbInstructions.Rtf
            End If
            ' The first checked level wins. With no level checked, nothing is saved and no message
            ' is shown.
            If rbInstructionsBoard.Checked Then
                g_Dorrovel.SaveBoardInstructions(sInstructions)
            ElseIf rbInstructionsSequence.Checked Then
                g_Dorrovel.SaveSequenceInstructions(sInstructions)
            ElseIf rbInstructionsCompNet.Checked Then
                g_Dorrovel.SaveComponentInstructions(sInstructions)
            ElseIf rbInstructionsPin.Checked Then
                g_Dorrovel.SavePinInstructions(sInstructions)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnInstructionsRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstructionsRefresh.Click
        ' Each branch reloads from storage with an empty text and True. Unsaved edits in the
        ' editor are therefore replaced.
        If rbInstructionsBoard.Checked Then
            UpdateBoardInstructions()
        ElseIf rbInstructionsSequence.Checked Then
            UpdateSequenceInstructions("", True)
        ElseIf rbInstructionsCompNet.Checked Then
            UpdateCompNetInstructions("", True)
        ElseIf rbInstructionsPin.Checked Then
            UpdatePinInstructions("", True)
        End If
    End Sub
#End Region

End Class
