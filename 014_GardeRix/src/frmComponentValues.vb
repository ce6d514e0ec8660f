Imports CAMCADAPI
Imports System.IO

''' <summary>
''' Drives a helper window over the running CAMCAD session through objCAMCAD commands and lists each
''' component's stored value in List1. On first display it loads instruction text, issues a command,
''' then calls UpdateValues, which the Refresh button also calls. UpdateValues reads the active
''' file's component records and turns each into a "name,value" entry. Every handler catches its own
''' exceptions and reports them through DisplayError. A nonzero API result is reported the same way
''' without stopping the steps that follow.
''' </summary>
Friend Class frmComponentValues

    ''' <summary>
    ''' Builds a new form on every call and caches nothing, so a caller that wants one shared window
    ''' must keep the returned instance.
    ''' </summary>
    Public Shared Function CreateInstance() As frmComponentValues
        Dim theInstance As frmComponentValues = New frmComponentValues()
        Return theInstance
    End Function

    '------------------------------------------------------------------------------------------'
    '   Name:       cmdClose_Click
    '------------------------------------------------------------------------------------------'
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Try
            ' Hiding keeps this instance and its list for reuse. Shown is raised only the first
            ' time a form is displayed, so showing it again neither reloads the instructions nor
            ' refreshes the list.
            Me.Hide()

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Close Click")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

    '------------------------------------------------------------------------------------------'
    '   Name:       cmdRefresh_Click
    '------------------------------------------------------------------------------------------'
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        Try
            UpdateValues()

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Refresh Click")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

    '------------------------------------------------------------------------------------------'
    '   Name:       cmdUpdateValues_Click
    '------------------------------------------------------------------------------------------'
    Private Sub cmdUpdateValues_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdateValues.Click
        Dim lResult As Integer
        Dim sRoutineName As String
        Dim sErrorMessage As String

        Try
            'Set the board view
            lResult = objCAMCAD.IssueCommand(CC_ID_VIEWS_BOARDVIEW)
            ' A failed command is only reported; the editor command below is still issued.
            If lResult <> 0 Then
                sRoutineName = "Component Value Set Board View"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

            'Show the key value map editor
            lResult = objCAMCAD.IssueCommand(CC_ID_KEYWORD_MAP_EDITOR)
            If lResult <> 0 Then
                sRoutineName = "Component Value Key Map Editor"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Update Values Click")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

    '------------------------------------------------------------------------------------------'
    '   Name:       cmdWebHelp_Click
    '------------------------------------------------------------------------------------------'
    Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
        Try
            IE.Visible = True
            ' Entry 7 of gsaRSIWebLinks must hold an absolute URI string, otherwise the Uri
            ' constructor throws and the catch reports the generic message.
            IE.Navigate(New Uri(gsaRSIWebLinks(7)))

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Web Help Click")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

    '------------------------------------------------------------------------------------------'
    '   Name:       frmComponentValues_Shown
    '------------------------------------------------------------------------------------------'
    Private Sub frmComponentValues_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        Dim sRoutineName As String
        Dim sErrorMessage As String
        Dim lResult As Integer

        Try
            ' The file is expected in a documents folder beside the executable; if loading throws,
            ' the command and the list fill below are skipped.
            rtbComponentValues.LoadFile(My.Application.Info.DirectoryPath & "\documents\ComponentValues.rtf")

            'Set the board view
            lResult = objCAMCAD.IssueCommand(CC_ID_VIEWS_BOARDVIEW)
            If lResult <> 0 Then
                sRoutineName = "Component Value Set Board View"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

            UpdateValues()

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Clean Display Form Active")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

    '------------------------------------------------------------------------------------------'
    '   Name:       UpdateValues
    '------------------------------------------------------------------------------------------'
    Private Sub UpdateValues()
        Dim sRoutineName As String
        Dim sErrorMessage As String

        Dim lResult As Integer
        Dim iFileID As Integer
        Dim asComponentData() As String = Nothing
        Dim sData As String
        Dim asTempArray() As String
        Dim i As Integer

        Try
            ' Clearing first keeps repeated refreshes from appending duplicate entries.
            List1.Items.Clear()

            'Set the board view
            lResult = objCAMCAD.IssueCommand(CC_ID_VIEWS_BOARDVIEW)
            If lResult <> 0 Then
                sRoutineName = "Set Board View"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

            'Get the current CAMCAD file
            lResult = objCAMCAD.GetActiveFile(iFileID)
            ' A failure is only reported, so GetComponentData is still called with iFileID as it
            ' stands.
            If lResult <> 0 Then
                sRoutineName = "Get Active File"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

            'Get the component data
            lResult = objCAMCAD.GetComponentData(iFileID, asComponentData)
            ' If the array is still Nothing after a failure, the For Each below throws and the
            ' catch reports only "Update Values".
            If lResult <> 0 Then
                sRoutineName = "Get Component Data"
                sErrorMessage = CCGetAPIReturnString(lResult)
                DisplayError(sRoutineName, sErrorMessage)
            End If

            'Read the PnPValue information from the CAMCAD Data
            For Each sData In asComponentData
                ' Each record is split on the character with code 5, and field 0 is taken as the
                ' component name; for example "R1", Chr(5), "VALUE", Chr(5), "10k" gives fields
                ' R1, VALUE, 10k and the entry "R1,10k".
                asTempArray = sData.Split(New String() {Chr(&H5).ToString}, StringSplitOptions.None)
                For i = 0 To asTempArray.GetUpperBound(0)
                    ' The match is on the exact field text. A record with several VALUE fields
                    ' yields several entries. A record whose last field is VALUE makes i + 1 run
                    ' past the array, and the exception ends the loop, so the remaining records
                    ' are not listed.
                    If asTempArray(i) = "VALUE" Then
                        List1.Items.Add(asTempArray(0) & "," & asTempArray(i + 1))
                    End If
                Next
            Next

        Catch ex As Exception
            DisplayError("SOLRAZO Assist", "Update Values")
        End Try

    End Sub
    '------------------------------------------------------------------------------------------'

End Class
