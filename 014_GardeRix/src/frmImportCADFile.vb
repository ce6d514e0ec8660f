Option Strict Off
Option Explicit On
Friend Class frmImportCADFile
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmImportCADFile
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmImportCADFile
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = CreateInstance()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmImportCADFile)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	Public Shared Function CreateInstance() As frmImportCADFile
		Dim theInstance As frmImportCADFile = New frmImportCADFile()
		Return theInstance
	End Function
#End Region
	
	''' <summary>
	''' Sets the board origin only when Tag is "OK", which happens after a file was brought in
	''' successfully. Errors from either call are reported, and the form is then hidden rather than
	''' closed, so the same instance can be shown again.
	''' </summary>
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Dim iRetVal As Integer
		Dim lAppID As Integer
		Dim sMsgTitle, sMsg As String
		
		Try
			
			If System.Convert.ToString(Me.Tag) = "OK" Then
				' AutoBoardOrigin needs the active file's id, so GetActiveFile fills lAppID first.
				' A nonzero return skips the origin step entirely.
				iRetVal = objCAMCAD.GetActiveFile(lAppID)
                If (iRetVal <> 0) Then
                    sMsgTitle = "Set Origin Get Active File"
                    sMsg = CAMCADAPI.CCGetAPIReturnString(iRetVal)
                    DisplayError(sMsgTitle, sMsg)
                Else
                    iRetVal = objCAMCAD.AutoBoardOrigin(lAppID, True, True)
                    If (iRetVal <> 0) Then
                        sMsgTitle = "Auto Board Origin"
                        sMsg = CAMCADAPI.CCGetAPIReturnString(iRetVal)
                        DisplayError(sMsgTitle, sMsg)
                    End If
                End If
			End If
			' Hide is still reached when an API call fails, because those failures are reported
			' through return codes and do not throw.
			Me.Hide()
			
		Catch eventArgs2 As System.Exception
			'  trap any errors
			sMsgTitle = "SOLRAZO Assist"
			sMsg = "Close Click"
			DisplayError(sMsgTitle, sMsg)
		End Try
	End Sub
	
	Private Sub cmdSOLRAZOInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSOLRAZOInfo.Click
		Try
			' Both help buttons use the shared IE object in the same way and differ only in which
			' entry of gsaRSIWebLinks they open.
			IE.Visible = True
			IE.Navigate(New System.Uri(gsaRSIWebLinks(14)))
		Catch eventArgs2 As System.Exception
			'  trap any errors
			Dim sMsgTitle As String = "SOLRAZO Assist"
			Dim sMsg As String = "Web Help Click"
            DisplayError(sMsgTitle, sMsg)
		End Try
	End Sub
	
	''' <summary>
	''' gbDeveloper chooses which command is issued. In both branches, Tag becomes "OK" only when
	''' the command returns zero and CheckForFileType(1) is true. A failed or rejected load leaves
	''' Tag as it was, so an earlier "OK" survives.
	''' </summary>
	Private Sub cmdImportCADFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImportCADFile.Click
		Dim iRetVal As Integer
		Dim sMsgTitle, sMsg As String

		Try

            If gbDeveloper Then
                iRetVal = objCAMCAD.IssueCommand(CC_ID_FILE_IMPORT)
                If iRetVal <> 0 Then
                    sMsgTitle = "Import CAD File"
                    sMsg = CAMCADAPI.CCGetAPIReturnString(iRetVal)
                    DisplayError(sMsgTitle, sMsg)
                Else
                    If CheckForFileType(1) Then Me.Tag = "OK"
                End If
            Else
                iRetVal = objCAMCAD.IssueCommand(CC_ID_LOAD_DATAFILE)
                If iRetVal <> 0 Then
                    sMsgTitle = "Load CC File"
                    sMsg = CAMCADAPI.CCGetAPIReturnString(iRetVal)
                    DisplayError(sMsgTitle, sMsg)
                Else
                    If CheckForFileType(1) Then Me.Tag = "OK"
                End If
            End If
			
		Catch eventArgs2 As System.Exception
			'  trap any errors
			sMsgTitle = "SOLRAZO Assist"
			sMsg = "Import CAD File"
            DisplayError(sMsgTitle, sMsg)
		End Try
	End Sub
	
	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
		Try
			IE.Visible = True
			IE.Navigate(New System.Uri(gsaRSIWebLinks(1)))
		Catch eventArgs2 As System.Exception
			'  trap any errors
			Dim sMsgTitle As String = "SOLRAZO Assist"
			Dim sMsg As String = "Web Help Click"
            DisplayError(sMsgTitle, sMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Clears Tag so a stale "OK" cannot trigger the origin step. Then it loads the instruction
    ''' document and button caption that match the gbDeveloper branch used by the import handler.
    ''' </summary>
    Private Sub frmImportCADFile_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Try
            'initialize tag
            Me.Tag = ""
            'load text from rtf files
            If gbDeveloper Then
                ' The path is built from the application's folder. If LoadFile throws, for example
                ' because the file is missing, the caption line after it is skipped and the
                ' designer caption stays.
                Me.rtbImportCADFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\ImportCADFile.rtf")
                Me.cmdImportCADFile.Text = "Import CAD File"
            Else
                Me.rtbImportCADFile.LoadFile(My.Application.Info.DirectoryPath & "\documents\LoadCCFile.rtf")
                Me.cmdImportCADFile.Text = "Load CC File"
            End If

        Catch
            'trap any errors
            Dim sMsgTitle As String = "SOLRAZO Assist"
            Dim sMsg As String = "Import CAD File Form Activate"
            DisplayError(sMsgTitle, sMsg)
        End Try
    End Sub

    Private Sub frmImportCADFile_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed

    End Sub
End Class
