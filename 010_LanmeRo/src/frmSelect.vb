Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Both lists are sorted and allow multiple selection. Items reach lbSelectItems either by matching
''' a text file against lbCADItems or by copying items selected in lbCADItems. Neither way checks
''' lbSelectItems for duplicates, so an item can be listed twice.
''' </summary>
Public Class frmSelect

    Private Sub btnLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click
        Dim sPath As String
        Dim sText() As String
        Dim strCAD As Object
        Dim strCADSelected As String
        Dim strLine As String

        Try
            'Get file path to import
            OpenFileDialog1.FileName = "*.txt"
            OpenFileDialog1.AutoUpgradeEnabled = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            ' The dialog opens in the CAD export folder. CheckFileExists means a confirmed dialog
            ' always returns an existing file.
            OpenFileDialog1.InitialDirectory = EvreniaFileClass.ExportCADPath
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.SupportMultiDottedExtensions = True
            OpenFileDialog1.Title = "Select File"
            OpenFileDialog1.ValidateNames = True

            If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                If Not OpenFileDialog1.FileName = "" Then
                    sPath = OpenFileDialog1.FileName

                    sText = System.IO.File.ReadAllLines(sPath)
                    If Not sText Is Nothing Then
                        ' Each trimmed line is compared with each trimmed CAD item by exact,
                        ' case-sensitive equality, so the work is lines times items. For example,
                        ' "  Pump 1 " adds "Pump 1", but "pump 1" adds nothing, and a line
                        ' repeated in the file is added once for each repeat.
                        For Each strText As String In sText
                            strLine = strText
                            strLine = strLine.Trim
                            For Each strCAD In lbCADItems.Items
                                strCADSelected = strCAD.ToString.Trim
                                If strCADSelected = strLine Then lbSelectItems.Items.Add(strLine)
                            Next
                        Next

                    End If
                    Exit Sub
                End If
            Else
                sPath = ""
            End If

        Catch ex As Exception
            ' Any failure while reading the file, such as a locked or unreadable file, is reported
            ' here with the exception message.
            DisplayError(ex.Message, "LanmeRo")
        End Try

    End Sub

    Private Sub btnAddSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSelected.Click
        Dim iIndex As Integer

        For iIndex = 0 To lbCADItems.SelectedItems.Count - 1
            ' The selected items are copied, not moved, so they stay in lbCADItems and can be
            ' added again.
            lbSelectItems.Items.Add(lbCADItems.SelectedItems(iIndex))
        Next

    End Sub

    Private Sub btnDeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSelected.Click
        Dim iIndex As Integer

        ' The loop bound is taken once, before any removal. Each pass then removes the item at
        ' SelectedIndex, which is the lowest selected index at that moment.
        For iIndex = 0 To lbSelectItems.SelectedIndices.Count - 1
            lbSelectItems.Items.RemoveAt(lbSelectItems.SelectedIndex)
        Next

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
